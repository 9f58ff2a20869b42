' Paints tool strips, menus and status strips in a flat white scheme: white backgrounds, silver
' behind selected items, and dark grey (51,51,51) for text, arrows and separator lines. The
' button, split-button, drop-down, menu-item and generic item background overrides all forward to
' RenderItem. The strip background goes to Render. The border override draws nothing and never
' calls the base method. While painting, RenderItem, Render and the horizontal separator path also
' set BackColor and ForeColor on the strip or item. As a result the colours an item holds can
' change from one paint to the next.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing

Public Class BRIVOBEXToolStripRenderer_White
    Inherits ToolStripProfessionalRenderer
    ''' <summary>
    ''' Method RenderMenuItemBackground
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Every item-background hook shares RenderItem, so all item kinds receive the same white
        ' or silver fill.
        RenderItem(e)
    End Sub
    ''' <summary>
    ''' Method RenderSplitButtonBackground
    ''' </summary>
    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        RenderItem(e)
    End Sub
    ''' <summary>
    ''' Method RenderButtonBackground
    ''' </summary>
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        RenderItem(e)
    End Sub
    ''' <summary>
    ''' Method RenderDropDownButtonBackground
    ''' </summary>
    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        RenderItem(e)
    End Sub
    ''' <summary>
    ''' Method RenderItemBackground
    ''' </summary>
    Protected Overrides Sub OnRenderItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        RenderItem(e)
    End Sub
    ''' <summary>
    ''' Method RenderToolStripBackground 
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
        ' The strip background is filled by Render rather than by the professional renderer's own
        ' colour table.
        Render(e)
    End Sub
    ''' <summary>
    ''' Method RenderToolStripBorder
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
    End Sub
    ''' <summary>
    ''' Method RenderArrow
    ''' </summary>
    Protected Overrides Sub OnRenderArrow(ByVal e As ToolStripArrowRenderEventArgs)
        ' Both branches choose the same dark grey, so arrows look the same whether or not the item
        ' is selected.
        If e.Item.Selected Then
            e.ArrowColor = Color.FromArgb(51, 51, 51)
        Else
            e.ArrowColor = Color.FromArgb(51, 51, 51)

        End If
        ' The base renderer still draws the arrow shape, using the colour set just above.
        MyBase.OnRenderArrow(e)
    End Sub
    ''' <summary>
    ''' Method RenderItem gradient background
    ''' </summary>
    Private Sub RenderItem(ByVal e As ToolStripItemRenderEventArgs)
        ' The first branch runs only for a selected item whose ForeColor is already dark grey. A
        ' selected item with any other ForeColor falls to the Else path, which paints it and then
        ' sets that ForeColor, so its next paint takes this branch.
        If e.Item.Selected And e.Item.ForeColor = Color.FromArgb(51, 51, 51) Then
            ' The fill area starts at the origin and spans the item's size, so the whole item face
            ' is covered.
            Dim p_itemRectangle As Rectangle = New Rectangle(Point.Empty, e.Item.Size)


            '###########################################################################
            '# MenuStrings
            '###########################################################################

            If e.Item.GetCurrentParent.GetType Is GetType(MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(StatusStrip) Then
                Dim p_gradientBegin As Color
                Dim p_gradientEnd As Color
                ' A selected item's background is silver whether or not it is pressed. An item
                ' whose text is exactly "|" stays white.
                If e.Item.Selected And Not e.Item.Text = "|" Then
                    If e.Item.Pressed Then
                        p_gradientBegin = Color.Silver
                        p_gradientEnd = Color.Silver
                    Else
                        p_gradientBegin = Color.Silver
                        p_gradientEnd = Color.Silver
                    End If

                Else
                    p_gradientBegin = Color.White
                    p_gradientEnd = Color.White
                End If
                ' Both gradient stops use p_gradientBegin, so this brush produces a uniform fill
                ' like the SolidBrush branch.
                Using p_backBrush As LinearGradientBrush = New LinearGradientBrush(p_itemRectangle, p_gradientBegin, p_gradientBegin, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(p_backBrush, p_itemRectangle)
                End Using


            Else
                '###########################################################################
                '# ToolBarStrings BackColour
                '###########################################################################
                Dim p_gradientBegin As Color
                ' Same choice as above for items on other parents: silver when selected and not
                ' "|", otherwise white.
                If e.Item.Selected And Not e.Item.Text = "|" Then
                    If e.Item.Pressed Then
                        p_gradientBegin = Color.Silver
                    Else
                        p_gradientBegin = Color.Silver
                    End If

                Else
                    p_gradientBegin = Color.White
                End If
                Using p_backBrush As SolidBrush = New SolidBrush(p_gradientBegin)
                    e.Graphics.FillRectangle(p_backBrush, p_itemRectangle)
                End Using
            End If
        Else
            ' For an unselected item, or a selected one without the dark grey ForeColor, this
            ' resets strip and item colours to white and dark grey before painting.
            e.ToolStrip.BackColor = Color.White
            e.Item.BackColor = Color.White
            e.ToolStrip.ForeColor = Color.FromArgb(51, 51, 51)
            e.Item.ForeColor = Color.FromArgb(51, 51, 51)
            Dim p_itemRectangle As Rectangle = New Rectangle(Point.Empty, e.Item.Size)


            '###########################################################################
            '# MenuStrings
            '###########################################################################

            If e.Item.GetCurrentParent.GetType Is GetType(MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(StatusStrip) Then
                Dim p_gradientBegin As Color
                Dim p_gradientEnd As Color
                ' The colour is chosen as in the first branch, so a selected item still gets
                ' silver here even though it failed the ForeColor test.
                If e.Item.Selected And Not e.Item.Text = "|" Then
                    If e.Item.Pressed Then
                        p_gradientBegin = Color.Silver
                        p_gradientEnd = Color.Silver
                    Else
                        p_gradientBegin = Color.Silver
                        p_gradientEnd = Color.Silver
                    End If

                Else
                    p_gradientBegin = Color.White
                    p_gradientEnd = Color.White
                End If
                ' Uniform fill again, because the begin colour is passed for both ends.
                Using p_backBrush As LinearGradientBrush = New LinearGradientBrush(p_itemRectangle, p_gradientBegin, p_gradientBegin, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(p_backBrush, p_itemRectangle)
                End Using


            Else
                '###########################################################################
                '# ToolBarStrings BackColour
                '###########################################################################
                Dim p_gradientBegin As Color
                ' Background for items whose parent is not one of the three exact strip types.
                If e.Item.Selected And Not e.Item.Text = "|" Then
                    If e.Item.Pressed Then
                        p_gradientBegin = Color.Silver
                    Else
                        p_gradientBegin = Color.Silver
                    End If

                Else
                    p_gradientBegin = Color.White
                End If
                Using p_backBrush As SolidBrush = New SolidBrush(p_gradientBegin)
                    e.Graphics.FillRectangle(p_backBrush, p_itemRectangle)
                End Using
            End If
            ' Setting the ForeColor here is what lets a selected item pass the ForeColor test at
            ' the top of RenderItem on its next paint.
            If e.Item.Selected Then
                e.Item.ForeColor = Color.FromArgb(51, 51, 51)
            End If
        End If
    End Sub
        ''' <summary>
        ''' Method Render
        ''' </summary>
        Private Sub Render(ByVal e As ToolStripRenderEventArgs)
            ' Strip-wide colours are set every time the background is painted, so other values for
            ' these properties do not persist.
            e.ToolStrip.BackColor = Color.White
            e.ToolStrip.ForeColor = Color.FromArgb(51, 51, 51)
            ' Only the size of AffectedBounds is used; the fill is anchored at the origin.
            Dim p_itemRectangle As Rectangle = New Rectangle(Point.Empty, e.AffectedBounds.Size)

            '###########################################################################
            '# ToolStrip BackColour
            '###########################################################################
            Dim p_gradientBegin As Color = Color.White
            Dim p_gradientEnd As Color = Color.White


            ' The begin colour is given for both gradient ends, so the strip background is plain
            ' white.
            Using p_backBrush As LinearGradientBrush = New LinearGradientBrush(p_itemRectangle, p_gradientBegin, p_gradientBegin, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(p_backBrush, p_itemRectangle)
            End Using
        End Sub
        ''' <summary>
        ''' Method RenderSeparator
        ''' </summary>
        Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
            ' Without an item there is no size or parent to work from, so the base renderer draws
            ' the separator.
            If e.Item Is Nothing Then
                MyBase.OnRenderSeparator(e)
                Return
            End If
            If e.Vertical Then
                Dim p_separatorRectangle As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
                ' Example: a 6 x 25 vertical separator gives Y 3 and Height 19, and the Inflate
                ' then gives Y 5 and Height 15.
                p_separatorRectangle.Y += 3
                p_separatorRectangle.Height = Math.Max(0, p_separatorRectangle.Height - 6)
                ' Rectangles shorter than 4 pixels are left as they are, so the Inflate cannot
                ' make the height negative.
                If p_separatorRectangle.Height >= 4 Then
                    p_separatorRectangle.Inflate(0, -2)
                End If
                Dim p_separatorPen As Pen = New Pen(Color.FromArgb(51, 51, 51))
                ' Midpoint of the full item width; for width 6 the line is at x 3.
                Dim p_separatorX As Integer = CInt((p_separatorRectangle.Width) / 2)



                '###########################################################################
                '# Create a Rectangular outline surrounding the highlighted item
                '###########################################################################

                Dim buttonRect As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)

                '###########################################################################
                '# MenuStrings Separators
                '###########################################################################

                If e.Item.GetCurrentParent.GetType Is GetType(MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(StatusStrip) Then
                    ' A selected separator is filled dark grey, otherwise white. The fill covers
                    ' the whole item before the line is drawn on top.
                    Dim p_gradientBegin As Color
                    Dim p_gradientEnd As Color
                    If e.Item.Selected Then
                        p_gradientBegin = Color.FromArgb(51, 51, 51)
                        p_gradientEnd = Color.FromArgb(51, 51, 51)

                    Else
                        p_gradientBegin = Color.White
                        p_gradientEnd = Color.White
                    End If
                    Using p_backBrush As LinearGradientBrush = New LinearGradientBrush(buttonRect, p_gradientBegin, p_gradientBegin, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(p_backBrush, buttonRect)
                    End Using


                Else
                    '###########################################################################
                    '# ToolBarStrings Separators
                    '###########################################################################

                    Dim p_gradientBegin As Color
                    If e.Item.Selected Then
                        p_gradientBegin = Color.FromArgb(51, 51, 51)

                    Else
                        p_gradientBegin = Color.White
                    End If
                    ' For parents other than the three exact strip types, the same fill colours
                    ' are applied with a solid brush.
                    Using p_backBrush As SolidBrush = New SolidBrush(p_gradientBegin)
                        e.Graphics.FillRectangle(p_backBrush, buttonRect)
                    End Using


                End If

                ' In the 6 x 25 example the line runs from y 5 to y 19.
                e.Graphics.DrawLine(p_separatorPen, p_separatorX, p_separatorRectangle.Top, p_separatorX, (p_separatorRectangle.Bottom - 1))
                ' The pen is created without Using, so it is disposed here by hand after drawing.
                p_separatorPen.Dispose()
            Else
                ' Horizontal separators also write white and dark grey into the item's own colour
                ' properties.
                e.Item.BackColor = Color.White
                e.Item.ForeColor = Color.FromArgb(51, 51, 51)

                Dim p_separatorRectangle As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
                ' For a 100 x 7 item: X 3 and Width 94, then Inflate gives Y 2 and Height 3, so
                ' the line sits at y = 2 + 3 \ 2 = 3, the centre row of the item.
                p_separatorRectangle.X += 3
                p_separatorRectangle.Width = Math.Max(0, p_separatorRectangle.Width - 6)
                ' The test uses the trimmed width, but the Inflate shrinks the height by 2 on each
                ' side.
                If p_separatorRectangle.Width >= 4 Then
                    p_separatorRectangle.Inflate(0, -2)
                End If
                Dim p_separatorPen As Pen = New Pen(Color.FromArgb(51, 51, 51))
                Dim p_separatorY As Integer = p_separatorRectangle.Y + (p_separatorRectangle.Height \ 2)


                '###########################################################################
                '# Create a Rectangular outline surrounding the highlighted item
                '###########################################################################

                Dim buttonRect As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)

                '###########################################################################
                '# StripStrings Separators
                '###########################################################################

                If e.Item.GetCurrentParent.GetType Is GetType(MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(StatusStrip) Then
                    ' Separators in menus and on these strips follow the same rule: dark grey fill
                    ' when selected, white otherwise.
                    Dim p_gradientBegin As Color
                    Dim p_gradientEnd As Color
                    If e.Item.Selected Then
                        p_gradientBegin = Color.FromArgb(51, 51, 51)
                        p_gradientEnd = Color.FromArgb(51, 51, 51)

                    Else
                        p_gradientBegin = Color.White
                        p_gradientEnd = Color.White
                    End If
                    Using p_backBrush As LinearGradientBrush = New LinearGradientBrush(buttonRect, p_gradientBegin, p_gradientBegin, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(p_backBrush, buttonRect)
                    End Using


                Else
                    '###########################################################################
                    '# ToolBarStrings Separators
                    '###########################################################################
                    Dim p_gradientBegin As Color
                    If e.Item.Selected Then
                        p_gradientBegin = Color.FromArgb(51, 51, 51)

                    Else
                        p_gradientBegin = Color.White
                    End If
                    ' Fill for separators whose parent is not one of the three exact strip types.
                    Using p_backBrush As SolidBrush = New SolidBrush(p_gradientBegin)
                        e.Graphics.FillRectangle(p_backBrush, buttonRect)
                    End Using


                End If

                ' The line ends at x = Right - 1, so in that example it spans 3 to
                ' 96.
                e.Graphics.DrawLine(p_separatorPen, p_separatorRectangle.X, p_separatorY, p_separatorRectangle.Right - 1, p_separatorY)
                ' The pen is disposed by hand, as in the vertical path.
                p_separatorPen.Dispose()
            End If
        End Sub
End Class
