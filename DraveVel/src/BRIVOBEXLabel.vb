' A Label that can draw its text turned sideways, and can take its text from a resx file. Rotation
' 0, the default, or any negative value uses normal Label painting. Rotation 1 reads bottom to
' top, and Rotation 2 reads top to bottom. Any higher value fills the background but draws no
' text. After every paint, a non-empty FieldNameKey is looked up in the resource file, and a match
' replaces Text.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class BRIVOBEXLabel
    Inherits Windows.Forms.Label
#Region "Properties"

	Public Property Rotation As Integer = 0
	Public Property FieldNameKey As String = ""

#End Region
#Region "Overridden Methods"
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

		If Rotation > 0 Then
			Dim myBorderWidth As Single = 0
			Dim myBackColor As New Color
			Dim myBorderColor As New Color
			Dim myTextColor As New Color
			Dim myPen As Pen
			Dim myBackBrush As SolidBrush
			Dim myTextBrush As SolidBrush
			Dim panelWidth As Decimal
			Dim panelHeight As Decimal
			Dim xPos As Decimal
			Dim yPos As Decimal

			myBackColor = Me.BackColor
			myBorderColor = myBackColor
			myTextColor = MyBase.ForeColor

			myPen = New Pen(myBorderColor, myBorderWidth)
			myBackBrush = New SolidBrush(myBackColor)
			myTextBrush = New SolidBrush(myTextColor)

			panelWidth = Me.Size.Width
			panelHeight = Me.Size.Height

			' The border pen uses the back colour, so the outline blends into the fill.
			e.Graphics.DrawRectangle(myPen, 0, 0, panelWidth, panelHeight)
			e.Graphics.FillRectangle(myBackBrush, 0, 0, panelWidth, panelHeight)
			If Rotation = 1 Then
				xPos = 0
				yPos = panelHeight
				' Moving the origin to the bottom-left corner and then turning 270 degrees makes
				' the text run upward from the bottom edge.
				e.Graphics.TranslateTransform(xPos, yPos)
				e.Graphics.RotateTransform(270)
				e.Graphics.DrawString(Text, Me.Font, myTextBrush, 0, 0)
			ElseIf Rotation = 2 Then
				xPos = panelWidth
				yPos = panelHeight
				' Moving the origin to the top-right corner and then turning 90 degrees makes the
				' text run downward along the right edge.
				e.Graphics.TranslateTransform(panelWidth, 0)
				e.Graphics.RotateTransform(90)
				e.Graphics.DrawString(Text, Me.Font, myTextBrush, 0, 0, StringFormat.GenericTypographic)
			End If
			myPen.Dispose()
			myBackBrush.Dispose()
			myTextBrush.Dispose()
		Else
			MyBase.OnPaint(e)
		End If
		Try
			If FieldNameKey <> "" Then
				' The relative path is resolved against the current working directory, and the
				' file is read again on every paint.
				Using reader As New System.Resources.ResXResourceReader("BRIVOBEXResource.resx")
					Dim res As System.Collections.IDictionaryEnumerator = reader.GetEnumerator()
					While res.MoveNext()
						If res.Key = FieldNameKey Then
							Me.Text = res.Value.ToString()
							Exit While
						End If
					End While
				End Using
			End If
		Catch ex As Exception
			' If reading fails, an empty Text falls back to the key itself. Otherwise the existing
			' Text is kept.
			Me.Text = IIf(Me.Text = "", Me.FieldNameKey, Me.Text)
		End Try

	End Sub

#End Region
End Class
