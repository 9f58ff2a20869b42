' Gives tool strips a flat light look. The five item-background hooks all go to RenderItem, and
' the strip background goes to Render. Idle items are filled with RGB 241,241,241 and selected or
' pressed ones with Silver. Arrows and separator lines use RGB 51,51,51. An empty override
' suppresses the strip border. RenderItem, Render and the horizontal separator path also write
' BackColor and ForeColor onto the strip or item while painting, so those properties change as a
' side effect of a paint. Separators paint their own background before drawing a one-pixel line
' through their centre.
#Region "Imports"

Imports System.Drawing.Drawing2D

#End Region

Public Class BRIVOBEXToolStripRenderer_Light
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    ''' <summary>
    ''' Menu items, split buttons, buttons, drop-down buttons and plain items share one painter, so
    ''' a colour change in RenderItem reaches all of them.
    ''' </summary>
    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Call RenderItem(e)
    End Sub
    Protected Overrides Sub OnRenderSplitButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Call RenderItem(e)
    End Sub
    Protected Overrides Sub OnRenderButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Call RenderItem(e)
    End Sub
    Protected Overrides Sub OnRenderDropDownButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Call RenderItem(e)
    End Sub
    Protected Overrides Sub OnRenderItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Call RenderItem(e)
    End Sub
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        Call Render(e)
    End Sub
    ''' <summary>
    ''' Left empty so the base renderer's border is never drawn.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
    End Sub
    ''' <summary>
    ''' Both branches assign the same colour, so arrows are dark grey whether or not the item is
    ''' selected.
    ''' </summary>
    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        If e.Item.Selected Then
            e.ArrowColor = Color.FromArgb(51, 51, 51)
        Else
            e.ArrowColor = Color.FromArgb(51, 51, 51)
        End If
        ' The base draws the arrow shape using the ArrowColor set above.
        MyBase.OnRenderArrow(e)
    End Sub


    ''' <summary>
    ''' Fills the item's own rectangle, anchored at 0,0 in item coordinates, with Silver when
    ''' selected or the idle colour otherwise.
    ''' </summary>
    Private Sub RenderItem(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        ' An item laid out with no width or height has nothing to paint (a gradient brush refuses it).
        If e.Item.Width <= 0 OrElse e.Item.Height <= 0 Then Exit Sub
        ' This branch runs only for a selected item whose ForeColor is already 51,51,51. The other
        ' branch sets that ForeColor on every item it paints, so after one paint a selected item
        ' normally comes here instead.
        If e.Item.Selected And e.Item.ForeColor = Color.FromArgb(51, 51, 51) Then
            Dim Bounds As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
            ' "Is GetType(...)" matches the exact type only, so subclasses such as
            ' BRIVOBEXStatusStrip go to the Else branch. GetCurrentParent must not be Nothing here,
            ' or GetType throws. Both branches give the same result, because the gradient brush
            ' gets the same colour at both ends.
            If e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.StatusStrip) Then
                Dim colorBegin, colorEnd As Color
                ' An item whose text is exactly "|" keeps the idle colour even when selected.
                ' Pressed and merely hovered items both get Silver.
                If e.Item.Selected And e.Item.Text <> "|" Then
                    If e.Item.Pressed Then
                        colorBegin = Color.Silver

                        colorEnd = Color.Silver

                    Else
                        colorBegin = Color.Silver

                        colorEnd = Color.Silver
                    End If
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)

                    colorEnd = Color.FromArgb(241, 241, 241)
                End If

                'Main gradient
                Using GradBrush As New LinearGradientBrush(Bounds, colorBegin, colorBegin, LinearGradientMode.Vertical)

                    e.Graphics.FillRectangle(GradBrush, Bounds)

                End Using
            Else
                Dim colorBegin As Color
                If e.Item.Selected And e.Item.Text <> "|" Then
                    If e.Item.Pressed Then
                        colorBegin = Color.Silver

                    Else
                        colorBegin = Color.Silver
                    End If
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)

                End If
                ' Parents that are not exactly MenuStrip, ToolStrip or StatusStrip, such as
                ' drop-downs or subclasses, get a solid fill of the same colour.
                Using BackBrush As New SolidBrush(colorBegin)

                    e.Graphics.FillRectangle(BackBrush, Bounds)

                End Using
            End If

        Else
            ' These assignments outlive the paint: the strip and item keep these colours
            ' afterwards, which is what lets the first branch match on a later paint.
            e.ToolStrip.BackColor = Color.FromArgb(241, 241, 241)
            e.Item.BackColor = Color.FromArgb(241, 241, 241)
            e.ToolStrip.ForeColor = Color.FromArgb(51, 51, 51)
            e.Item.ForeColor = Color.FromArgb(51, 51, 51)

            Dim Bounds As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
            If e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.StatusStrip) Then
                Dim colorBegin, colorEnd As Color
                If e.Item.Selected And e.Item.Text <> "|" Then
                    If e.Item.Pressed Then
                        colorBegin = Color.Silver

                        colorEnd = Color.Silver

                    Else
                        colorBegin = Color.Silver

                        colorEnd = Color.Silver
                    End If
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)

                    colorEnd = Color.FromArgb(241, 241, 241)
                End If

                'Main gradient
                Using GradBrush As New LinearGradientBrush(Bounds, colorBegin, colorBegin, LinearGradientMode.Vertical)

                    e.Graphics.FillRectangle(GradBrush, Bounds)

                End Using
            Else
                Dim colorBegin As Color
                If e.Item.Selected And e.Item.Text <> "|" Then
                    If e.Item.Pressed Then
                        colorBegin = Color.Silver

                    Else
                        colorBegin = Color.Silver
                    End If
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)

                End If
                Using BackBrush As New SolidBrush(colorBegin)

                    e.Graphics.FillRectangle(BackBrush, Bounds)

                End Using
            End If
            If e.Item.Selected Then
                e.Item.ForeColor = Color.FromArgb(51, 51, 51)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Paints the strip background flat in the idle colour and resets the strip's BackColor and
    ''' ForeColor on each call.
    ''' </summary>
    Private Sub Render(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        e.ToolStrip.BackColor = Color.FromArgb(241, 241, 241)
        e.ToolStrip.ForeColor = Color.FromArgb(51, 51, 51)

        ' Only the size of AffectedBounds is used. Its location is dropped, so the fill always
        ' starts at the strip's top-left corner.
        Dim Bounds As Rectangle = New Rectangle(Point.Empty, e.AffectedBounds.Size)
        ' Same zero-size guard as in RenderItem, since the gradient brush cannot be built from an
        ' empty rectangle.
        If Bounds.Width <= 0 OrElse Bounds.Height <= 0 Then Exit Sub
        Dim colorBegin, colorEnd As Color
        colorBegin = Color.FromArgb(241, 241, 241)
                colorEnd = Color.FromArgb(241, 241, 241)

                Using gradientBrush As New LinearGradientBrush(Bounds, colorBegin, colorBegin, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(gradientBrush, Bounds)
                End Using
    End Sub


    ''' <summary>
    ''' Paints the separator's full background first, then draws a one-pixel line along its centre,
    ''' vertical or horizontal according to e.Vertical.
    ''' </summary>
    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        ' With no item there is no size to lay out from, so the base renderer handles it.
        If e.Item Is Nothing Then
            MyBase.OnRenderSeparator(e)
            Return
        End If
        If e.Vertical Then
            Dim bounds As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
            ' Trims 3 px from top and bottom. For example, a height of 20 gives Y 3 and height 14.
            ' Since 14 is at least 4, Inflate then gives Y 5 and height 10, so the line runs from
            ' y 5 to y 14.
            bounds.Y += 3
            bounds.Height = Math.Max(0, bounds.Height - 6)
            If bounds.Height >= 4 Then
                bounds.Inflate(0, -2)
            End If
            Dim pen As System.Drawing.Pen = New Pen(Color.FromArgb(51, 51, 51))
            ' Width / 2 is a floating division converted to Integer, which rounds half to even. A
            ' width of 5 gives x 2, and a width of 7 gives x 4.
            Dim centerVertical As Integer = bounds.Width / 2
            'Draw Backcolor of Separator
            Dim Bounds2 As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)
            ' A selected separator is filled with 51,51,51, and an unselected one with
            ' 241,241,241. Both fills cover the whole item, not the trimmed bounds.
            If e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.StatusStrip) Then
                Dim colorBegin, colorEnd As Color
                If e.Item.Selected Then
                    colorBegin = Color.FromArgb(51, 51, 51)
                    colorEnd = Color.FromArgb(51, 51, 51)
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)
                    colorEnd = Color.FromArgb(241, 241, 241)
                End If
                Using LgBrush As New LinearGradientBrush(Bounds2, colorBegin, colorBegin, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(LgBrush, Bounds2)
                End Using
            Else
                Dim colorBegin As Color
                If e.Item.Selected Then
                    colorBegin = Color.FromArgb(51, 51, 51)
                Else
                    colorBegin = Color.FromArgb(241, 241, 241)
                End If
                Using BackBrush As New SolidBrush(colorBegin)
                    e.Graphics.FillRectangle(BackBrush, Bounds2)
                End Using
            End If
            ' Ending at Bottom - 1 keeps the last pixel inside the trimmed rectangle.
            e.Graphics.DrawLine(pen, centerVertical, bounds.Top, centerVertical, (bounds.Bottom - 1))
            pen.Dispose()
        Else
            ' The horizontal branch, unlike the vertical one, also writes the item's colours
            ' during painting.
            e.Item.BackColor = Color.FromArgb(241, 241, 241)
            e.Item.ForeColor = Color.FromArgb(51, 51, 51)
                Dim bounds As Rectangle = New Rectangle(Point.Empty, e.Item.Size)
                ' Trims 3 px from left and right. For example, a width of 30 gives X 3 and width
                ' 24, so the line spans x 3 to x 26.
                bounds.X += 3
                bounds.Width = Math.Max(0, bounds.Width - 6)
                ' The width test decides a vertical shrink. Inflate(0, -2) moves Top down 2 and
                ' cuts Height by 4, which shifts where centerHorizontal lands.
                If bounds.Width >= 4 Then
                    bounds.Inflate(0, -2)
                End If
                Dim pen As Pen = New Pen(Color.FromArgb(51, 51, 51))
                ' This is the centre of the bounds after Inflate. An item height of 9 becomes
                ' Y 2 and height 5, so the line is drawn at y 4.
                Dim centerHorizontal As Integer = bounds.Top + bounds.Height \ 2
                'Draw Backcolor of Separator
                Dim Bounds2 As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)
                If e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.MenuStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.ToolStrip) Or e.Item.GetCurrentParent.GetType Is GetType(Windows.Forms.StatusStrip) Then
                    Dim colorBegin, colorEnd As Color
                    If e.Item.Selected Then
                        colorBegin = Color.FromArgb(51, 51, 51)
                        colorEnd = Color.FromArgb(51, 51, 51)
                    Else
                        colorBegin = Color.FromArgb(241, 241, 241)
                        colorEnd = Color.FromArgb(241, 241, 241)
                    End If
                    Using LgBrush As New LinearGradientBrush(Bounds2, colorBegin, colorBegin, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(LgBrush, Bounds2)
                    End Using
                Else
                    Dim colorBegin As Color
                    If e.Item.Selected Then
                        colorBegin = Color.FromArgb(51, 51, 51)
                    Else
                        colorBegin = Color.FromArgb(241, 241, 241)
                    End If
                    Using BackBrush As New SolidBrush(colorBegin)
                        e.Graphics.FillRectangle(BackBrush, Bounds2)
                    End Using
                End If
                ' Ending at Right - 1 keeps the line inside the trimmed rectangle, matching the
                ' vertical case.
                e.Graphics.DrawLine(pen, bounds.X, centerHorizontal, (bounds.Right - 1), centerHorizontal)
                pen.Dispose()
        End If
    End Sub

End Class
