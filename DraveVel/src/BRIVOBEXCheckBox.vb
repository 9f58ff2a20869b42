''' <summary>
''' A check box with a read-only mode in which keys, left and middle mouse clicks, hover and focus
''' notifications are swallowed, and with a LostFocus_and_Changed event that fires once focus leaves
''' after a change. RdOnly swaps in cmnuEmpty as the context menu and ReadOnlyForeColor as the text
''' colour, saving the old colour so turning read-only off restores it. The Status Variables
''' properties only hold flags; nothing here reads them.
''' </summary>
Public Class BRIVOBEXCheckBox

    Dim bROnly As Boolean
    ''' <summary>
    ''' Fore colour saved on entering read-only mode and put back on leaving it.
    ''' </summary>
    Dim tForeColor As System.Drawing.Color
    Dim cmnuEmpty As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Applied only when RdOnly turns True, so changing ReadOnlyForeColor while already read-only
    ''' shows nothing until the mode is toggled again.
    ''' </summary>
    Dim colROFore As System.Drawing.Color = SystemColors.WindowText

    Public Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As EventArgs)

    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledIn_Ignore() As Boolean = False
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledInBlank() As Boolean = False
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledInBrowsing() As Boolean = False
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledInCreating() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledInDisabled() As Boolean = False
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property EnabledInEditing() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleIn_Ignore() As Boolean = False
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleInBlank() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleInBrowsing() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleInCreating() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleInDisabled() As Boolean = True
    <System.ComponentModel.CategoryAttribute("Status Variables")> _
    Public Property VisibleInEditing() As Boolean = True

    Public Property RdOnly() As Boolean
        Get
            RdOnly = bROnly
        End Get
        Set(ByVal Value As Boolean)

            ' Without this return a second True would save the read-only colour into tForeColor,
            ' and turning read-only off would then keep the read-only colour.
            If bROnly = Value Then Return

            bROnly = Value

            If bROnly = True Then
                ContextMenu = cmnuEmpty
                tForeColor = ForeColor
                ForeColor = colROFore
            Else
                ContextMenu = Nothing
                ForeColor = tForeColor
            End If
        End Set
    End Property

    Public Property ReadOnlyForeColor() As System.Drawing.Color
        Get
            Return colROFore
        End Get
        Set(ByVal Value As System.Drawing.Color)
            colROFore = Value
        End Set
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Skipping the base call keeps KeyDown handlers from seeing keys while read-only.
        If RdOnly = True Then
            e.Handled = True
        Else
            MyBase.OnKeyDown(e)
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If RdOnly = True Then
            e.Handled = True
        Else
            MyBase.OnKeyPress(e)
        End If
    End Sub

    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' These are the left and middle button down, up and double-click messages; dropping
            ' them keeps the native control from ever seeing a click while read-only.
            Case 513, 514, 515, 519, 520, 521  ' Mouse click
                If Not RdOnly Then
                    MyBase.DefWndProc(m)
                End If
            Case Else
                MyBase.DefWndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' These overrides skip the base call while read-only, so Click, MouseEnter, MouseDown,
    ''' MouseUp, MouseLeave and GotFocus handlers are not raised then.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        If RdOnly Then Exit Sub
        MyBase.OnGotFocus(e)
    End Sub

    ''' <summary>
    ''' Set by any CheckedChanged and cleared when LostFocus reports it, so checking and then
    ''' unchecking before leaving still counts as one change.
    ''' </summary>
    Private _Changed As Boolean = False
    Private Sub BRIVOBEXCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.CheckedChanged
        _Changed = True
    End Sub

    Private Sub BRIVOBEXCheckBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ' Resetting before raising means each change is reported on only one focus loss.
        If _Changed = True Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

End Class
