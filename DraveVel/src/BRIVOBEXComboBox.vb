' A combo box with a read-only mode (swapped colours, swallowed keys and clicks, focus passed on
' by Tab), a timer-driven background flash, automatic drop-down widening and a
' LostFocus_and_Changed event. Enter is turned into Tab for every key press. On DropDown the list
' is widened to the widest item and, if it would pass the screen's right edge, the control itself
' is moved left and widened; DropDownClosed undoes that and puts back the last selected value.
' Focus handlers set a yellow background on entry and white or ReadOnlyBackColor on leaving, and
' WndProc redraws a thicker border once VisibleChanged forces Popup style.
Imports RalnoTor.BRIVOBEXBaseClass
Imports System.Windows.Forms

Public Class BRIVOBEXComboBox

    Dim bROnly As Boolean
    Dim tBackColor As System.Drawing.Color
    Dim tForeColor As System.Drawing.Color
    Dim cmnuEmpty As System.Windows.Forms.ContextMenu
    Dim colROBack As System.Drawing.Color = SystemColors.Control
    Dim colROFore As System.Drawing.Color = SystemColors.WindowText
    ''' <summary>
    ''' Captured only when a flash starts from idle, so calling StartFlashing again mid-flash keeps
    ''' the first colour.
    ''' </summary>
    Dim _OriginalBackColor As System.Drawing.Color
    Dim _FlashBackColor As System.Drawing.Color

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

    ''' <summary>
    ''' Saves both colours on entering read-only and restores them on leaving; the early return
    ''' stops a second True from saving the read-only colours as the originals.
    ''' </summary>
    Public Property RdOnly() As Boolean
        Get
            RdOnly = bROnly
        End Get
        Set(ByVal Value As Boolean)

            If bROnly = Value Then Return

            bROnly = Value

            If bROnly = True Then
                ContextMenu = cmnuEmpty
                tBackColor = BackColor
                tForeColor = ForeColor
                BackColor = colROBack
                ForeColor = colROFore
            Else
                ContextMenu = Nothing
                BackColor = tBackColor
                ForeColor = tForeColor
            End If
        End Set
    End Property

    Public Property ReadOnlyBackColor() As System.Drawing.Color
        Get
            Return colROBack
        End Get
        Set(ByVal Value As System.Drawing.Color)
            colROBack = Value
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

    ''' <summary>
    ''' Text with outer white space removed, so " Ab " gives "Ab".
    ''' </summary>
    Public ReadOnly Property BRIVOBEXText() As String
        Get
            Return Text.Trim()
        End Get
    End Property

    ''' <summary>
    ''' True from StartFlashing until StopFlashing stops the timer.
    ''' </summary>
    Public ReadOnly Property isFlashing() As Boolean
        Get
            Return Timer.Enabled
        End Get
    End Property


    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter is checked before RdOnly, so it moves focus on even when read-only. The Tab is
        ' queued for the message loop, which moves focus on.
        If e.KeyCode = Keys.Enter Then
            System.Windows.Forms.SendKeys.Send("{TAB}") : e.Handled = True
        ElseIf RdOnly = True Then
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
            ' Only down and double-click messages of the left and middle buttons are dropped here;
            ' the up messages 514 and 520 still reach the native control.
            Case 513, 515, 519, 521  ' Mouse click
                If Not RdOnly Then
                    MyBase.DefWndProc(m)
                End If
            Case Else
                MyBase.DefWndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Interval and flash colour change on every call, so a running flash takes the new speed and
    ''' colour at once; an interval of 500 swaps colour each half second.
    ''' </summary>
    Public Sub StartFlashing(ByVal inFlashColor As Color, ByVal inInterval As Integer)
        Timer.Interval = inInterval
        _FlashBackColor = inFlashColor
        If Timer.Enabled = False Then
            _OriginalBackColor = Me.BackColor
            Timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Restores the colour saved when the flash began, even if the last tick left the flash colour
    ''' showing.
    ''' </summary>
    Public Sub StopFlashing()
        Timer.Stop()
        Me.BackColor = _OriginalBackColor
    End Sub


    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Toggling by comparison with the saved colour means any other colour, such as the yellow
        ' set on GotFocus, is followed by the original colour on the next tick.
        If Me.BackColor = _OriginalBackColor Then
            Me.BackColor = _FlashBackColor
        Else
            Me.BackColor = _OriginalBackColor
        End If
    End Sub

    ''' <summary>
    ''' Once a DisplayMember is set, list-item autocomplete is turned on only if no source was
    ''' chosen, and Suggest only if no mode was chosen.
    ''' </summary>
    Private Sub BRIVOBEXComboBox_DisplayMemberChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DisplayMemberChanged
        If _DropDownWidth_AutoSize Then Me.AutoSizeDropDownWidth()
        If Me.AutoCompleteSource = AutoCompleteSource.None Then
            Me.AutoCompleteSource = AutoCompleteSource.ListItems
            If Me.AutoCompleteMode = AutoCompleteMode.None Then Me.AutoCompleteMode = AutoCompleteMode.Suggest
        End If
    End Sub

    ''' <summary>
    ''' When True, keyboard entry into the control opens the list; when False it closes it.
    ''' </summary>
    Private _DropDownOnFocus As Boolean = True
    Public Property DropDownOnFocus() As Boolean
        Get
            Return _DropDownOnFocus
        End Get
        Set(ByVal value As Boolean)
            _DropDownOnFocus = value
        End Set
    End Property

    Private _DropDownWidth_AutoSize As Boolean = True
    Public Property DropDownWidth_AutoSize() As Boolean
        Get
            Return _DropDownWidth_AutoSize
        End Get
        Set(ByVal value As Boolean)
            _DropDownWidth_AutoSize = value
        End Set
    End Property

    ''' <summary>
    ''' Last value selected, from SelectedValueChanged or a user pick; DropDownClosed reapplies it
    ''' if SelectedValue differs when the list closes.
    ''' </summary>
    Private _Tmp_SelectedValue As Object = Nothing
    Private Sub BRIVOBEXComboBox_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DropDown

        If _DropDownWidth_AutoSize Then Me.AutoSizeDropDownWidth()
        ' Zero on both marks that no move has happened, so DropDownClosed restores only what this
        ' handler changed.
        _Left_BeforeDropDown = 0
        _Width_BeforeDropDown = 0

        ' Make sure the dropdown box fits on screen
        Dim rectScreen As Rectangle = Screen.FromControl(CType(sender, System.Windows.Forms.Control)).WorkingArea
        Dim wScreen
        Dim locPoint

        wScreen = rectScreen.Width
        locPoint = sender.Parent.PointToScreen(sender.Location)  ' screen location of the combobox
        ' With a working area 1280 wide, the control at screen X 1100 and DropDownWidth 300, 1280
        ' - 1400 = -120 is below zero, so the control is moved and widened.
        If CInt(wScreen - (locPoint.X + DropDownWidth)) < 0 Then
            _Left_BeforeDropDown = sender.Left
            _Width_BeforeDropDown = sender.Width
            ' Shifting left by the extra width keeps the right edge in place: Left 1100 and Width
            ' 200 become Left 1000 and Width 300.
            sender.Left = sender.Left - (DropDownWidth - sender.Width)
            sender.Width = DropDownWidth
        End If
    End Sub

    Private Sub BRIVOBEXComboBox_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DropDownClosed
        If Not _Tmp_SelectedValue Is Nothing Then
            ' Values are compared by their string form through NVL and reassigned only when they
            ' differ.
            If NVL(Me.SelectedValue, "").ToString <> NVL(_Tmp_SelectedValue, "").ToString Then Me.SelectedValue = _Tmp_SelectedValue
        End If
        ' Either field nonzero triggers the restore, so a control that started at Left 0 is still
        ' restored, as its saved Width is nonzero.
        If _Left_BeforeDropDown <> 0 Or _Width_BeforeDropDown <> 0 Then
            sender.Left = _Left_BeforeDropDown
            sender.Width = _Width_BeforeDropDown
        End If
    End Sub

    Private Sub BRIVOBEXComboBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        ' DroppedDown is set only when entry happened with no mouse button held, so a mouse click
        ' into the control is left to the native handling.
        If MouseButtons = Windows.Forms.MouseButtons.None Then
            If Not RdOnly Then Me.DroppedDown = _DropDownOnFocus
        End If


        ' A read-only combo hands focus straight on to the next control.
        If RdOnly Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub BRIVOBEXComboBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        ' Replaces any read-only or flash colour until LostFocus sets white or ReadOnlyBackColor.
        BackColor = Color.LightGoldenrodYellow
    End Sub

    ''' <summary>
    ''' Set by SelectedValueChanged and cleared once LostFocus raises LostFocus_and_Changed.
    ''' </summary>
    Private _Changed As Boolean = False
    ' Left_BeforeDropDown and Width_BeforeDropDown keep track of the combobox's position and width when making it wider.
    Private _Left_BeforeDropDown As Integer = 0
    Private _Width_BeforeDropDown As Integer = 0

    Private Sub BRIVOBEXComboBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        If RdOnly Then
            BackColor = Me.ReadOnlyBackColor
        Else
            BackColor = Color.White
        End If
        If _Changed = True Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Starts from the current DropDownWidth, so the width only grows: at 120 with items measuring
    ''' 90 and 160 pixels it becomes 160.
    ''' </summary>
    Function AutoSizeDropDownWidth() As Boolean
        Dim i As Integer
        Dim graphText As System.Drawing.Graphics
        Dim liWidestTextWidth As Integer
        Dim lsWidestText As String
        Dim lbIsDataSource As Boolean

        graphText = CreateGraphics()
        ' Bound items are read as DataRowView rows through DisplayMember; otherwise each item's
        ' ToString is measured.
        lbIsDataSource = (Not DataSource Is Nothing) AndAlso (Not DisplayMember = "")
        liWidestTextWidth = DropDownWidth
        For i = 0 To Me.Items.Count() - 1 Step 1
            If lbIsDataSource = True Then
                lsWidestText = CType(Items.Item(i), System.Data.DataRowView).Item(DisplayMember).ToString
            Else
                lsWidestText = Items.Item(i).ToString
            End If
            If CInt(graphText.MeasureString(lsWidestText, Font).Width) > liWidestTextWidth Then liWidestTextWidth = CInt(graphText.MeasureString(lsWidestText, Font).Width)
        Next i

        DropDownWidth = liWidestTextWidth  ' Resize the drop down list to match the width of the longest item
        graphText.Dispose()
    End Function

    Private Sub BRIVOBEXComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedValueChanged
        ' Also marks the control changed for the next LostFocus.
        _Tmp_SelectedValue = Me.SelectedValue
        _Changed = True
    End Sub

    Private Sub BRIVOBEXComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectionChangeCommitted
        ' Records a user's pick so DropDownClosed can reapply it.
        _Tmp_SelectedValue = Me.SelectedValue
    End Sub

    Private Sub BRIVOBEXComboBox_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Forcing Popup here is what makes the WndProc border drawing apply.
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base paint runs first so the thicker rectangle lands over the native border.
        MyBase.WndProc(m)
        Select Case m.Msg
            Case &HF 'WM_PAINT is &HF
                ' With FlatStyle Popup the combo's border is drawn bolder.
                If Me.FlatStyle = FlatStyle.Popup Then
                    Dim g As Graphics = Me.CreateGraphics  ' Set up for drawing
                    Dim p As New Pen(Color.LightGray, 2)  ' Re-paint the outer rectangle with a thicker pen.
                    g.DrawRectangle(p, Me.ClientRectangle)
                    ' Pen and Graphics are made anew on each paint message, so both are disposed
                    ' each time.
                    p.Dispose()
                    g.Dispose()
                End If
        End Select
    End Sub
End Class
