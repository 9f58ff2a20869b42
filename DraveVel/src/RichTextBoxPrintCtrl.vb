Imports System.Drawing.Printing

Namespace ExtendedRichTextBox

    ''' <summary>
    ''' The editor box of RTFComponent: a RichTextBox that can print its own text page by page.
    ''' The text is drawn in the control's font with Graphics.DrawString, so character formatting
    ''' is not carried onto paper.
    ''' </summary>
    Public Class RichTextBoxPrintCtrl
        Inherits RichTextBox

        ''' <summary>
        ''' Draws the characters from charFrom up to charTo that fit in the page's margins and
        ''' returns the index of the first character left over. A PrintPage handler calls it once
        ''' per page until the returned index reaches charTo.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
            Dim strText As String = Me.Text
            Dim lastChar As Integer = Math.Min(charTo, strText.Length)
            If charFrom < 0 Then charFrom = 0
            ' Nothing left to draw: report the caller's own end so its loop stops.
            If charFrom >= lastChar Then Return charTo

            Dim strPage As String = strText.Substring(charFrom, lastChar - charFrom)
            ' The margins are in hundredths of an inch; a page drawn in points (RTFComponent's printed
            ' pages) takes them in points.
            Dim k As Single = If(e.Graphics.PageUnit = GraphicsUnit.Point, 0.72F, 1.0F)
            Dim rectPage As New RectangleF(e.MarginBounds.Left * k, e.MarginBounds.Top * k, e.MarginBounds.Width * k, e.MarginBounds.Height * k)
            Dim charsFitted As Integer
            Dim linesFilled As Integer

            ' LineLimit keeps a line that would be cut by the bottom margin for the next page.
            Using fmtPage As New StringFormat(StringFormatFlags.LineLimit)
                e.Graphics.MeasureString(strPage, Me.Font, rectPage.Size, fmtPage, charsFitted, linesFilled)
                ' A line taller than the page would never fit: draw what there is and end.
                If charsFitted <= 0 Then charsFitted = strPage.Length
                Using brText As New SolidBrush(Me.ForeColor)
                    e.Graphics.DrawString(strPage.Substring(0, charsFitted), Me.Font, brText, rectPage, fmtPage)
                End Using
            End Using

            If charFrom + charsFitted >= lastChar Then Return charTo
            Return charFrom + charsFitted
        End Function

    End Class

End Namespace
