''' <summary>
''' Date editor that treats 1/1/1900 as the blank date. BRIVOBEXValue reads and writes that
''' placeholder wherever the underlying Value is Nothing. Enter moves focus on, and the background
''' is highlighted while the box has focus.
''' </summary>
Public Class BRIVOBEXDateBox
    Inherits Infragistics.Win.UltraWinEditors.UltraDateTimeEditor

    Private oldFormat As DateFormat
    Private oldCustomFormat As String
    ''' <summary>
    ''' Last date set through BRIVOBEXValue, or 1/1/1900 when blank.
    ''' </summary>
    Private brivobexDate As Date

    ''' <summary>
    ''' Proxy for the inherited ReadOnly. The key, key-press and mouse-message overrides below all
    ''' test ReadOnly, so setting this blocks typing and left or middle clicks but still lets Enter
    ''' move focus.
    ''' </summary>
    Public Property RdOnly As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(value As Boolean)
            MyBase.ReadOnly = value
        End Set
    End Property
    Public Property ReadOnlyBackColor() As System.Drawing.Color
        Get
            Return colROBack
        End Get
        Set(ByVal value As System.Drawing.Color)
            colROBack = value
        End Set
    End Property
    Private colROBack As System.Drawing.Color = System.Drawing.SystemColors.Control
    Public Property ReadOnlyForeColor() As System.Drawing.Color
        Get
            Return colROFore
        End Get
        Set(ByVal value As System.Drawing.Color)
            colROFore = value
        End Set
    End Property
    Private colROFore As System.Drawing.Color = System.Drawing.SystemColors.WindowText

    ''' <summary>
    ''' Enter is tested before ReadOnly, so it moves focus even in a read-only box: SendKeys queues
    ''' a Tab and the Enter itself is marked handled. In read-only mode every other key is swallowed
    ''' before the base editor sees it.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            e.Handled = True
            Return
        ElseIf Me.ReadOnly Then
            e.Handled = True
            Return
        End If
        ' Delete and Backspace skip the Ctrl+A test. Every key that gets this far, Ctrl+A
        ' included, still goes on to the base handler.
        If e.KeyCode <> Keys.Delete And e.KeyCode <> Keys.Back Then
            If e.KeyCode = Keys.A And My.Computer.Keyboard.CtrlKeyDown Then SelectAll()
        End If
        MyBase.OnKeyDown(e)
    End Sub
    ''' <summary>
    ''' KeyPress arrives separately from KeyDown, so characters must also be swallowed here for a
    ''' read-only box to stay unchanged.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Me.ReadOnly Then
            e.Handled = True
            Return
        End If
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>
    ''' In read-only mode, left and middle button presses and double-clicks are dropped before
    ''' default window processing. Button releases, right clicks and all other messages pass
    ''' through.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg
            Case &H201 'WM_LBUTTONDOWN
                If Not Me.ReadOnly Then MyBase.DefWndProc(m)
            Case &H203 'WM_LBUTTONDBLCLK
                If Not Me.ReadOnly Then MyBase.DefWndProc(m)
            Case &H207 'WM_MBUTTONDOWN
                If Not Me.ReadOnly Then MyBase.DefWndProc(m)
            Case &H209 'WM_MBUTTONDBLCLK
                If Not Me.ReadOnly Then MyBase.DefWndProc(m)
            Case Else
                MyBase.DefWndProc(m)
        End Select

    End Sub


    ''' <summary>
    ''' Bridges the editor's Value, which is Nothing when empty, and a convention where 1/1/1900
    ''' means blank. The getter never returns Nothing. The setter normalises its input, keeps a copy
    ''' in brivobexDate and then sets Value.
    ''' </summary>
    Public Property BRIVOBEXValue() As Object
        Get
            If Me.Value Is Nothing Then
                Return #1/1/1900#
            Else
                Return Me.Value
            End If
        End Get
        Set(ByVal value As Object)
            ' DBNull, as read from a database field, is treated as blank.
            If value Is DBNull.Value Then
                value = #1/1/1900#
            End If
            ' Date.MinValue and 1/1/1900 are both taken as blank and stored as 1/1/1900.
            If value = Date.MinValue Or value = #1/1/1900# Then
                brivobexDate = #1/1/1900#
            Else
                ' Date.Parse works on the value's string form. A value on the same day as
                ' Date.MaxValue, such as 12/31/9999 23:59, is stored as 12/31/2999; any other
                ' value is stored as given.
                Me.brivobexDate = IIf(Date.Parse(value).Date = Date.MaxValue.Date, #12/31/2999#, value)
            End If
            ' A blank date empties the editor instead of showing 1900.
            If brivobexDate = #1/1/1900# Then
                Me.Value = Nothing
            Else
                ' If the editor rejects the date, Value keeps its previous content, brivobexDate is
                ' set back to match it, and the exception is passed on to the caller.
                Try
                    Me.Value = brivobexDate
                Catch ex As Exception
                    brivobexDate = BRIVOBEXValue
                    Throw
                End Try
            End If
        End Set
    End Property
    ''' <summary>
    ''' Formats BRIVOBEXValue as yyyy-MM-dd, plus HH:mm:ss when inIncludeTime is True. A blank box
    ''' gives "1900-01-01 00:00:00", or "1900-01-01" without the time.
    ''' </summary>
    Public ReadOnly Property BRIVOBEXValue_SQLFormat(Optional ByVal inIncludeTime As Boolean = True) As String
        Get
            ' Each part re-reads BRIVOBEXValue through Date.Parse. Every part except the year is
            ' zero-padded to two digits, so month 3 and day 5 give "03" and "05", and hour 9 gives
            ' "09". The year is not padded, so a year below 1000 has fewer than four digits.
            Return (Date.Parse(BRIVOBEXValue).Year.ToString & "-" & Date.Parse(BRIVOBEXValue).Month.ToString.PadLeft(2, "0"c) & "-" & Date.Parse(BRIVOBEXValue).Day.ToString.PadLeft(2, "0"c) & IIf(inIncludeTime, " " & Date.Parse(BRIVOBEXValue).Hour.ToString.PadLeft(2, "0"c) & ":" & Date.Parse(BRIVOBEXValue).Minute.ToString.PadLeft(2, "0"c) & ":" & Date.Parse(BRIVOBEXValue).Second.ToString.PadLeft(2, "0"c), ""))
        End Get
    End Property
    ''' <summary>
    ''' When the calendar opens on an empty box, Value is first set to the current date and time, so
    ''' the calendar starts on today. The box keeps that value even if the dropdown closes without a
    ''' pick.
    ''' </summary>
    Private Sub BRIVOBEXDateBox_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.BeforeDropDown
        If Me.Value Is Nothing Then
            Me.Value = DateTime.Now
        End If
    End Sub
    Private Sub BRIVOBEXDateBox_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AfterCloseUp
        ' Only the date part of brivobexDate is compared, which keeps it in step with a calendar
        ' pick.
        If Not brivobexDate.Date = Me.Value Then
            ' Going through BRIVOBEXValue applies the blank and Date.MaxValue rules to the picked
            ' date and updates brivobexDate.
            Me.BRIVOBEXValue = Me.Value
        End If
    End Sub
    Private Sub BRIVOBEXDateBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Passing the placeholder through the setter keeps the box blank and resets brivobexDate to
        ' 1/1/1900.
        If Me.Value Is Nothing Then
            Me.BRIVOBEXValue = #1/1/1900#
        End If
        ' Selecting everything on entry lets typing replace the whole date. A read-only box gets
        ' no selection.
        If Not Me.ReadOnly Then
            Me.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Only the field changes here, and no Invalidate is called. The new colour shows when the
    ''' background is next erased, through the WndProc handler below.
    ''' </summary>
    Private Sub BRIVOBEXDateBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        _BackColor = System.Drawing.Color.LightGoldenrodYellow
    End Sub
    ''' <summary>
    ''' Colour used to paint the background. The focus handlers write it directly, while
    ''' BRIVOBEXBackColor also repaints.
    ''' </summary>
    Private _BackColor As System.Drawing.Color = System.Drawing.SystemColors.Window
    Public Property BRIVOBEXBackColor() As System.Drawing.Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BackColor = value
            Me.Invalidate()
        End Set
    End Property
    Private tBackColor As System.Drawing.Color
    Private tForeColor As System.Drawing.Color

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' The base WndProc never sees this message, so the default erase cannot paint over the
        ' fill. The Graphics wraps the device context passed in WParam and is disposed after the
        ' fill, which leaves the context itself to its owner.
        If m.Msg = 20 Then
            ' WM_ERASEBKGND
            Dim g As Graphics = Graphics.FromHdc(m.WParam)
            Using br As New SolidBrush(_BackColor)
                g.FillRectangle(br, ClientRectangle)
            End Using
            g.Dispose()
        Else
            MyBase.WndProc(m)
        End If

    End Sub
    Private Sub BRIVOBEXDateBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub
    ''' <summary>
    ''' Resets the colour and turns a Nothing value back into the blank form through BRIVOBEXValue.
    ''' It then raises LostFocus_and_Changed if any ValueChanged came since the last raise. The
    ''' blank step runs before the flag test, so a change it causes is reported in this same raise.
    ''' </summary>
    Private Sub BRIVOBEXDateBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        _BackColor = System.Drawing.Color.White
        If Me.Value Is Nothing Then
            Me.BRIVOBEXValue = #1/1/1900#
        End If
        ' The flag is cleared before raising, so a handler that edits the value starts a fresh
        ' change for the next loss of focus.
        If _Changed Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

    Private Sub BRIVOBEXDateBox_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
        _Changed = True
    End Sub
    ''' <summary>
    ''' Set by each ValueChanged and cleared only in the LostFocus handler, so several edits during
    ''' one focus give a single LostFocus_and_Changed.
    ''' </summary>
    Private _Changed As Boolean = False
    Public Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Defaults match BRIVOBEXButton's: enabled only in Creating and Editing, and visible in every
    ''' mode except _Ignore. They are only stored and do not change Enabled or Visible here.
    ''' </summary>
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _EnabledIn_Ignore = value
        End Set
    End Property
    Private _EnabledIn_Ignore As Boolean = False

    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBlank = value
        End Set
    End Property
    Private _EnabledInBlank As Boolean = False

    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
        End Set
    End Property
    Private _EnabledInBrowsing As Boolean = False

    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal value As Boolean)
            _EnabledInCreating = value
        End Set
    End Property
    Private _EnabledInCreating As Boolean = True

    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal value As Boolean)
            _EnabledInDisabled = value
        End Set
    End Property
    Private _EnabledInDisabled As Boolean = False

    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInEditing = value
        End Set
    End Property
    Private _EnabledInEditing As Boolean = True

    ''' <summary>
    ''' VisibleIn_Ignore is the only Visible flag that starts False. These defaults match
    ''' BRIVOBEXButton, while BRIVOBEXToolStripButton starts this flag True.
    ''' </summary>
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _VisibleIn_Ignore = value
        End Set
    End Property
    Private _VisibleIn_Ignore As Boolean = False

    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBlank = value
        End Set
    End Property
    Private _VisibleInBlank As Boolean = True

    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBrowsing = value
        End Set
    End Property
    Private _VisibleInBrowsing As Boolean = True

    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal value As Boolean)
            _VisibleInCreating = value
        End Set
    End Property
    Private _VisibleInCreating As Boolean = True

    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal value As Boolean)
            _VisibleInDisabled = value
        End Set
    End Property
    Private _VisibleInDisabled As Boolean = True

    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInEditing = value
        End Set
    End Property
    Private _VisibleInEditing As Boolean = True

End Class
