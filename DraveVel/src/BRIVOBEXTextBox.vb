' Extends the WinForms TextBox with optional trimming of its text, a highlight colour while
' focused, timed background flashing, per-key character filtering, a line limit for multiline
' boxes, and a hint string that fades out once text is entered. Typed characters pass through
' OnKeyPress, which can reject them. Accepted edits reach OnTextChanged, which starts or resets
' the fade and enforces the line limit, and then the TextChanged handler, which marks the box as
' changed. LostFocus later raises LostFocus_and_Changed once for those edits. Flashing and focus
' colouring share _OriginalBackColor, so the focus handlers rewrite it while a flash is running.
' After each native paint message, Repaint calls OnPaint, which draws the hint.
Imports System.ComponentModel
Imports RalnoTor

Public Class BRIVOBEXTextBox
    Inherits TextBox

#Region " Variables "
    Private _ChangeColorsOnFocus As Boolean = True
    ''' <summary>
    ''' Holds the colour that flash ticks toggle back to and that StopFlashing restores; while
    ''' focused and flashing it holds the focus colour instead.
    ''' </summary>
    Public _OriginalBackColor As Color
    ''' <summary>
    ''' Holds the colour to restore on LostFocus, captured in GotFocus.
    ''' </summary>
    Private _UnfocusedBackColor As Color

    Private _FlashBackColor As Color
    ''' <summary>
    ''' Counts the background toggles still to run; each Timer tick uses up one, and a tick that
    ''' finds it at zero stops the flash.
    ''' </summary>
    Private _FlashCount As Integer
    Private _HighlightTextOnFocus As Boolean = False

    ''' <summary>
    ''' Per-status flags: by default the box is enabled only in Creating and Editing and visible in
    ''' every named status.
    ''' </summary>
    Private _EnabledIn_Ignore As Boolean = False
    Private _EnabledInBlank As Boolean = False
    Private _EnabledInBrowsing As Boolean = False
    Private _EnabledInCreating As Boolean = True
    Private _EnabledInDisabled As Boolean = False
    Private _EnabledInEditing As Boolean = True

    Private _VisibleIn_Ignore As Boolean = False
    Private _VisibleInBlank As Boolean = True
    Private _VisibleInBrowsing As Boolean = True
    Private _VisibleInCreating As Boolean = True
    Private _VisibleInDisabled As Boolean = True
    Private _VisibleInEditing As Boolean = True

    Private _MaxLines As Integer = 0

    ''' <summary>
    ''' Set by every text change, including ones made in code, and cleared when LostFocus raises
    ''' LostFocus_and_Changed.
    ''' </summary>
    Private _Changed As Boolean = False
    Private _AlwaysTrimTextboxValue As Boolean = True

    ''' <summary>
    ''' Raised on losing focus, but only if the text changed since the last time it was raised.
    ''' </summary>
    Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region " Private Properties and Variables "
    ''' <summary>
    ''' Alpha value, from 0 to 255, used for the hint brush; 255 draws the hint fully opaque.
    ''' </summary>
    Private _AlphaLevel As Integer = 255
    Private _HasFaded As Boolean = False

    Private _HintDetails As New TextBoxHintDetails()
    Private _CharFilter As CharFilterting

    Private _CharFilterSpecial As String = ""

    Private FadeTimer As System.Windows.Forms.Timer
#End Region
#Region " Public Properties "
    Public Property ChangeColorsOnFocus()
        Get
            Return _ChangeColorsOnFocus
        End Get
        Set(ByVal Value)
            _ChangeColorsOnFocus = Value
        End Set
    End Property
    Public Property HighlightTextOnFocus()
        Get
            Return _HighlightTextOnFocus
        End Get
        Set(ByVal Value)
            _HighlightTextOnFocus = Value
        End Set
    End Property


#Region " Status Permissions "

    <CategoryAttribute("Status Variables")> Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _EnabledIn_Ignore = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBlank = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal value As Boolean)
            _EnabledInCreating = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal value As Boolean)
            _EnabledInDisabled = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInEditing = value
        End Set
    End Property


    <CategoryAttribute("Status Variables")> Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _VisibleIn_Ignore = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBlank = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBrowsing = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal value As Boolean)
            _VisibleInCreating = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal value As Boolean)
            _VisibleInDisabled = value
        End Set
    End Property
    <CategoryAttribute("Status Variables")> Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInEditing = value
        End Set
    End Property
#End Region

    Public Property MaxLines() As Integer
        Get
            Return _MaxLines
        End Get
        Set(ByVal value As Integer)
            _MaxLines = value
        End Set
    End Property

#End Region
#Region " Public Read-only Properties "
    ''' <summary>
    ''' Reports whether the flash timer is running; StartFlashing, StopFlashing and both focus
    ''' handlers branch on this value.
    ''' </summary>
    Public ReadOnly Property isFlashing() As Boolean
        Get
            Return Timer.Enabled
        End Get
    End Property
#End Region
#Region " Functions "
    ''' <summary>
    ''' With trimming on, both directions trim, so leading and trailing spaces are neither returned
    ''' nor stored. A Nothing value is stored as an empty string.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Dim retVal As String = MyBase.Text
            If AlwaysTrimTextboxValue = True Then
                retVal = retVal.Trim
            End If
            Return retVal
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                MyBase.Text = ""
            Else
                If AlwaysTrimTextboxValue = True Then
                    MyBase.Text = Value.Trim
                Else
                    MyBase.Text = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the base text directly and doubles each apostrophe before any trimming, so
    ''' O'Brien comes back as O''Brien. The setter stores the value as given, with no trimming and
    ''' no escaping.
    ''' </summary>
    Public Property BRIVOBEXText() As String
        Get
            Dim retVal As String = MyBase.Text
            retVal = retVal.Replace("'", "''")
            If _AlwaysTrimTextboxValue = True Then
                retVal = retVal.Trim
            End If
            Return retVal
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
        End Set
    End Property

    Public Property AlwaysTrimTextboxValue() As Boolean
        Get
            Return _AlwaysTrimTextboxValue
        End Get
        Set(ByVal Value As Boolean)
            _AlwaysTrimTextboxValue = Value
        End Set
    End Property

#Region " OnKeyDown (Return) "
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            'When Enter Key is pressed, unless AcceptsReturn or Multiline is true, treat it like a tab.
            Case Windows.Forms.Keys.Enter
                If AcceptsReturn = True Or Multiline = True Then
                    MyBase.OnKeyDown(e)
                Else
                    ' Send queues a Tab for the message loop, which moves focus to the next control
                    ' in tab order (as the other controls here do; Mono's SendWait hands the Tab
                    ' to DoEvents, which does not move focus). Setting Handled keeps the Enter
                    ' from reaching the base control.
                    Windows.Forms.SendKeys.Send("{TAB}")
                    e.Handled = True ' Set Handled to true for the tab key press
                End If
            ' This case value is worked out on each key press: with Ctrl held it is Asc("A") And
            ' True, which is 65 (the A key code), and without Ctrl it is 0. So Ctrl+A selects all
            ' the text and skips the base handler.
            Case Asc("A") And My.Computer.Keyboard.CtrlKeyDown
                SelectionStart = 0
                SelectionLength = MyBase.Text.Length
            Case Else
                MyBase.OnKeyDown(e)
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Interval, colour and count are updated before the running check, so a call during a flash
    ''' changes the running flash without recapturing the original colour. With inFlashCount = 6,
    ''' six ticks toggle the colour, which is three flashes, and the seventh tick stops the timer.
    ''' </summary>
    Public Sub StartFlashing(ByVal inFlashColor As Color, ByVal inInterval As Integer, ByVal inFlashCount As Integer)
        Timer.Interval = inInterval
        _FlashBackColor = inFlashColor
        _FlashCount = inFlashCount
        If isFlashing = True Then
            Exit Sub
        Else
            _OriginalBackColor = Me.BackColor
            Timer.Start()
        End If
    End Sub
    ''' <summary>
    ''' Restoring _OriginalBackColor leaves the box in its resting colour even when an odd count
    ''' stopped the flash on the flash colour.
    ''' </summary>
    Public Sub StopFlashing()
        If isFlashing = False Then
            Exit Sub
        Else
            Timer.Stop()
            Me.BackColor = _OriginalBackColor
        End If
    End Sub
#End Region

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If _FlashCount > 0 Then

            ' The toggle compares against _OriginalBackColor, so any colour other than the
            ' original is treated as the flash state and the next tick returns it to the original.
            If Me.BackColor = _OriginalBackColor Then
                Me.BackColor = _FlashBackColor
            Else
                Me.BackColor = _OriginalBackColor
            End If

            _FlashCount -= 1
        Else
            StopFlashing()
        End If
    End Sub
    ''' <summary>
    ''' During a flash the tick would toggle back to _OriginalBackColor, so that value is saved as
    ''' the unfocused colour and replaced by the focus colour. Otherwise the flash would keep
    ''' restoring the unfocused colour while the box has focus.
    ''' </summary>
    Private Sub BRIVOBEXTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        If _ChangeColorsOnFocus = True Then
            If isFlashing = True Then
                _UnfocusedBackColor = _OriginalBackColor
                _OriginalBackColor = Color.LightGoldenrodYellow
            Else
                _UnfocusedBackColor = Me.BackColor
            End If
            Me.BackColor = Color.LightGoldenrodYellow
        End If
        If _HighlightTextOnFocus = True Then
            Me.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' The restore mirrors GotFocus: during a flash, _OriginalBackColor gets the unfocused colour
    ''' back, so later ticks and StopFlashing go back to it.
    ''' </summary>
    Private Sub BRIVOBEXTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus

        If _ChangeColorsOnFocus = True Then
            If isFlashing = True Then
                _OriginalBackColor = _UnfocusedBackColor
            End If
            Me.BackColor = _UnfocusedBackColor
        End If

        If _Changed = True Then
            ' The flag is cleared before the event is raised, so a handler that edits the text
            ' marks the box as changed again for the next loss of focus.
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If

    End Sub

    Private Sub BRIVOBEXTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        _Changed = True
    End Sub

    'HINT STUFF

    Public Sub New()
        InitializeComponent()

        'Added 'Hint' Code
        FadeTimer = New System.Windows.Forms.Timer()
        ' Each tick of this 50 ms timer lowers the hint alpha in FadeTimer_Tick. OnTextChanged
        ' starts and stops the timer.
        FadeTimer.Interval = 50
        FadeTimer.Enabled = False
        AddHandler FadeTimer.Tick, AddressOf FadeTimer_Tick


        ' Any change to the hint settings repaints the control, so edits made in the designer show
        ' up at once.
        AddHandler _HintDetails.HintChanged, AddressOf HintChanged

    End Sub

    Private Sub HintChanged()
        Invalidate()
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
       <TypeConverter(GetType(HintDetailConverter))> _
    Public Property HintDetails() As TextBoxHintDetails
        Get
            Return _HintDetails
        End Get
        Set(ByVal value As TextBoxHintDetails)
            ' The handler moves from the old hint object to the new one, so only the current
            ' object can trigger repaints.
            RemoveHandler _HintDetails.HintChanged, AddressOf HintChanged
            _HintDetails = value
            AddHandler _HintDetails.HintChanged, AddressOf HintChanged
            Refresh()
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(BRIVOBEXTextBox.CharFilterting), "All")> _
<Category("Char Filter"), Description("Select allowable characters")> _
    Public Property CharFilter() As CharFilterting
        Get
            Return _CharFilter
        End Get
        Set(ByVal Value As CharFilterting)
            _CharFilter = Value
        End Set
    End Property

    <DefaultValue(GetType(String), "")> _
<Category("Char Filter"), Description("Any special characters ALSO allowed")> _
    Public Property CharFilterSpecial() As String
        Get
            Return _CharFilterSpecial
        End Get
        Set(ByVal Value As String)
            _CharFilterSpecial = Value
        End Set
    End Property

    ''' <summary>
    ''' Paints through the control's own Graphics after the native paint, so the hint is drawn over
    ''' what the base control has just drawn.
    ''' </summary>
    Private Sub Repaint()

        Dim graph As Graphics
        graph = CreateGraphics()
        OnPaint(New System.Windows.Forms.PaintEventArgs(graph, Me.ClientRectangle))
        graph.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps the RGB channels and replaces the alpha; Color.FromArgb accepts only 0 to 255 for
    ''' AlphaLevel.
    ''' </summary>
    Private Function MakeAlpha(ByVal AlphaLevel As Integer, ByVal SolidColor As Color) As Color
        Dim r As Integer = SolidColor.R
        Dim g As Integer = SolidColor.G
        Dim b As Integer = SolidColor.B

        Return Color.FromArgb(AlphaLevel, r, g, b)

    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As SolidBrush
        Dim sf As StringFormat
        Dim r As Rectangle

        ' The hint is drawn whenever HintText is not empty, even over typed text; only the fading
        ' alpha hides it once text exists.
        If _HintDetails.HintText.Length > 0 Then

            ' Draw text messages
            br = New SolidBrush(MakeAlpha(_AlphaLevel, _HintDetails.HintColor))
            sf = New StringFormat()

            Select Case _HintDetails.HintTextAlign
                Case HorizontalAlignment.Left
                    sf.Alignment = StringAlignment.Near
                Case HorizontalAlignment.Center
                    sf.Alignment = StringAlignment.Center
                Case Else
                    sf.Alignment = StringAlignment.Far
            End Select

            r.X = 0
            ' The result of the division is stored in an integer field, so a 20-pixel-high box
            ' puts the hint 2 pixels down.
            r.Y = Me.Height / 10
            r.Height = Me.Height
            r.Width = Me.Width

            ' The width is reduced by the border thickness, so far- and center-aligned hints sit
            ' inside the border.
            Select Case Me.BorderStyle
                Case BorderStyle.None
                Case BorderStyle.FixedSingle
                    r.Width -= 1
                Case BorderStyle.Fixed3D
                    r.Width -= 2
            End Select

            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            e.Graphics.DrawString(_HintDetails.HintText, Me.Font, br, r, sf)
            br.Dispose()
            br = Nothing
            sf.Dispose()

        End If

        MyBase.OnPaint(e)
    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Message 15 is the Windows paint message. The base paint runs first and Repaint then
        ' draws the hint on top.
        If m.Msg = 15 Then
            MyBase.WndProc(m)
            Repaint()
            Return
        End If

        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)

        'Char Filter
        If _CharFilter <> CharFilterting.All Then

            Dim inString As String
            Dim specialFound As Boolean

            inString = e.KeyChar
            specialFound = False

            ' Backspace (character 8) and Ctrl+C, Ctrl+V and Ctrl+X (3, 22 and 24) always pass, so
            ' the user can delete, copy, paste and cut under any filter.
            If Asc(inString) <> 8 AndAlso Asc(inString) <> 3 AndAlso Asc(inString) <> 22 AndAlso Asc(inString) <> 24 Then
                ' The filter tests only the first character of a one-character string. A character
                ' that matches sets specialFound so the special-character check below is skipped.
                If _CharFilter = CharFilterting.AlphaOnly Then
                    If System.Text.RegularExpressions.Regex.IsMatch(inString, "^[A-Za-z]") = False Then
                        e.Handled = True
                    Else
                        specialFound = True
                    End If
                End If

                If _CharFilter = CharFilterting.NumericOnly Then
                    If System.Text.RegularExpressions.Regex.IsMatch(inString, "^[0-9]") = False Then
                        e.Handled = True
                    Else
                        specialFound = True
                    End If
                End If

                ' A character rejected by the filter above can be accepted again here. For
                ' example, NumericOnly with "-." lets '-' through, because InStr finds it (returns
                ' a non-zero position) and Handled is reset to False. With no special characters,
                ' a rejected key stays rejected.
                If specialFound = False AndAlso _CharFilterSpecial.Length > 0 Then
                    If InStr(_CharFilterSpecial, inString) = 0 Then
                        e.Handled = True
                    Else
                        e.Handled = False
                    End If

                End If
            End If

        End If
        'End of Char Filter

        'this section to restrict max lines of multiline textboxes
        If e.Handled = False AndAlso _MaxLines > 0 And Multiline = True Then
            ' With MaxLines = 3 and three lines already present, Enter is swallowed, so no fourth
            ' line can be started by typing. Pasted text is caught in OnTextChanged instead.
            If (Lines.Length >= _MaxLines And e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter)) Then
                e.Handled = True 'disable <enter> key, when at max lines
            End If
        End If
        '-------------------------------------------------------------------

        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)

        ' This reads the overridden Text, so with trimming on, text made only of spaces counts as
        ' empty and the hint goes back to full opacity.
        If Text.Length > 0 Then
            ' The Nothing check covers text changes during InitializeComponent, which runs before
            ' the constructor creates FadeTimer.
            If Not IsNothing(FadeTimer) AndAlso Not FadeTimer.Enabled Then
                FadeTimer.Enabled = True
            End If
        Else
            If Not IsNothing(FadeTimer) Then
                FadeTimer.Enabled = False
                _HasFaded = False
                _AlphaLevel = 255
            End If
        End If

        Me.Invalidate()

        'this section to restrict max lines of multiline textboxes-------
        If _MaxLines > 0 And Multiline = True Then
            ' Catches edits that the key filter cannot, such as a paste. Undo reverts that edit
            ' and ClearUndo stops the user from redoing it back over the limit.
            If Lines.Length > _MaxLines Then
                Undo()
                ClearUndo()
                MessageBox.Show("Only " & _MaxLines & " lines are allowed.", "Max Lines Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        '------------------------------------------------------------------

        MyBase.OnTextChanged(e)

    End Sub

    Private Sub FadeTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' A fade speed of 0 hides the hint on the first tick. With speed 2, alpha falls 10 per
        ' tick from 255 and passes 5 after 25 ticks, which is about 1.25 seconds at 50 ms.
        If _HintDetails.HintFadeSpeed = 0 Then
            _AlphaLevel = 0
        Else
            _AlphaLevel -= 5 * _HintDetails.HintFadeSpeed
        End If

        ' The alpha is clamped to 0 and the timer stopped, so the hint stays hidden until the text
        ' is cleared again.
        If _AlphaLevel <= 5 Then
            _HasFaded = True
            FadeTimer.Enabled = False
            _AlphaLevel = 0
        End If
        Me.Invalidate()
    End Sub

    Private Sub TextBoxHint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    Private Sub TextBoxHint_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    Private Sub TextBoxHint_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp

    End Sub

    Public Sub TextBox_Focus()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' All = 0 turns off character filtering in OnKeyPress; 2 and 3 select the letter and digit
    ''' patterns.
    ''' </summary>
    Public Enum CharFilterting
        All = 0
        AlphaOnly = 2
        NumericOnly = 3
    End Enum

End Class
