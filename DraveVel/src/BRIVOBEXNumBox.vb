' A numeric input control wraps the text box txtNum. It reads and formats the text in one of eight
' modes, and exposes the value both as text and as a typed number. KeyPress filters keystrokes for
' the current mode. Validating and the brivobexText setter both run BRIVOBEXValidateValue, which
' parses the text, reformats it to the mode's decimal places and reports failures through
' ErrorProvider1. TextChanged clamps the value to the optional limits and sets a flag, and the
' next focus loss turns that flag into one LostFocus_and_Changed event. Background colors move
' between stored fields for focus, read-only and timer-driven flashing.
Imports System.ComponentModel

Public Class BRIVOBEXNumBox

#Region "Event Management"

    ''' <summary>
    ''' Raised from the Validated handler right after the error is cleared. It therefore fires only
    ''' when Validating was not cancelled.
    ''' </summary>
    Public Event AfterTextValidate()

    ''' <summary>
    ''' Raised when the control loses focus after at least one accepted text change. It fires at
    ''' most once per focus loss because _Changed is reset first.
    ''' </summary>
    Public Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Applied when brivobexReadOnly turns on, and on focus loss while read-only. Changing these
    ''' fields repaints nothing until one of those happens.
    ''' </summary>
    Private colROBack As Color = SystemColors.Control
    Private colROFore As Color = SystemColors.WindowText

    ''' <summary>
    ''' Raised from txtNum's TextChanged only for text that needed no clamping to the maximum or
    ''' minimum.
    ''' </summary>
    Public Event BRIVOBEXTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "MDA Variables"

    <Category("Status Variables")> Public Property EnabledIn_Ignore As Boolean = False
    <Category("Status Variables")> Public Property EnabledInBlank As Boolean = False
    <Category("Status Variables")> Public Property EnabledInBrowsing As Boolean = False
    <Category("Status Variables")> Public Property EnabledInCreating As Boolean = True
    <Category("Status Variables")> Public Property EnabledInDisabled As Boolean = False
    <Category("Status Variables")> Public Property EnabledInEditing As Boolean = True

    <Category("Status Variables")> Public Property VisibleIn_Ignore As Boolean = False
    <Category("Status Variables")> Public Property VisibleInBlank As Boolean = True
    <Category("Status Variables")> Public Property VisibleInBrowsing As Boolean = True
    <Category("Status Variables")> Public Property VisibleInCreating As Boolean = True
    <Category("Status Variables")> Public Property VisibleInDisabled As Boolean = True
    <Category("Status Variables")> Public Property VisibleInEditing As Boolean = True

#End Region

    ''' <summary>
    ''' Decimal places per mode are 2 for MONEY, 4 for RATE, 6 for RATE6, 10 for RATE10 and
    ''' CustomRate for RATECUSTOM. INT parses as Integer and INT64 as Long. YEAR holds an integer
    ''' checked against 1800 to 2100.
    ''' </summary>
    Public Enum NumberMode
        YEAR = 0
        MONEY = 1
        INT = 2
        INT64 = 3
        RATE = 4
        RATE6 = 5
        RATE10 = 6
        RATECUSTOM = 7
    End Enum

#Region "Property Declarations"

    ''' <summary>
    ''' The background restored on focus loss and when read-only is turned off. The constructor
    ''' overwrites this initial empty Color with the designer-set color, and the brivobexBackColor
    ''' setter replaces it after that.
    ''' </summary>
    Private OriginalBackColor As Color = New Color()

    ''' <summary>
    ''' Affects the rate modes only. It picks the default text ("0" versus "0.0000" and similar) and
    ''' enables DoRemoveTrailingZeroes. MONEY always keeps its two decimals.
    ''' </summary>
    Public Property RemoveTrailingZeroes As Boolean = False

    Private tBackColor As Color

    ''' <summary>
    ''' Foreground saved when read-only turns on, and put back when it turns off.
    ''' </summary>
    Private tForeColor As Color

    ''' <summary>
    ''' StartFlashing checks this so that restarting a running flash does not save the flash color
    ''' as the original.
    ''' </summary>
    Public ReadOnly Property isFlashing As Boolean
        Get
            Return Timer.Enabled
        End Get
    End Property

    ''' <summary>
    ''' The original color is captured when flashing starts and restored when it stops. The timer
    ''' toggles between it and the flash color.
    ''' </summary>
    Private _FlashOriginalBackColor, _FlashBackColor As Color
    ''' <summary>
    ''' Remaining color toggles. Each tick lowers it by one, and the first tick that finds it at
    ''' zero stops the timer.
    ''' </summary>
    Private _FlashCount As Integer

    ''' <summary>
    ''' Focus lives on the inner text box, not on the UserControl, so focus is reported from txtNum.
    ''' </summary>
    Public Overrides ReadOnly Property Focused() As Boolean
        Get
            Return txtNum.Focused
        End Get
    End Property

    ''' <summary>
    ''' Reading has a side effect: empty text is replaced in the box by the mode's zero, which
    ''' raises TextChanged, before it is returned. For example, RATECUSTOM with CustomRate 3 writes
    ''' "0.000", CustomRate 0 writes "0" with no point, and YEAR stays empty.
    ''' </summary>
    Public Property brivobexText As String
        Get
            If txtNum.Text = "" Then
                Select Case _brivobexMode
                    Case NumberMode.MONEY
                        txtNum.Text = "0.00"
                    Case NumberMode.YEAR
                        txtNum.Text = Nothing
                    Case NumberMode.INT
                        txtNum.Text = "0"
                    Case NumberMode.INT64
                        txtNum.Text = "0"
                    Case NumberMode.RATE
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.0000"
                        End If
                    Case NumberMode.RATE6
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.000000"
                        End If
                    Case NumberMode.RATE10
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.0000000000"
                        End If
                    Case NumberMode.RATECUSTOM
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            ' Builds CustomRate zeros. A value of 3 gives "000" and so "0.000". A
                            ' negative CustomRate makes the String constructor throw.
                            Dim oCustomString As String = New String(CType("0", Char), _CustomRate)
                            txtNum.Text = "0" & IIf(_CustomRate > 0, ".", "") & oCustomString
                        End If
                End Select
            End If
            Return txtNum.Text
        End Get
        Set(ByVal value As String)
            ' The assignment raises TextChanged, and so runs clamping, before any default is
            ' filled in. Empty text and "0" become the mode's zero. A lone "." becomes "0.", which
            ' KeyPress relies on when a point is typed over a full selection.
            txtNum.Text = value
            If txtNum.Text = "" Or txtNum.Text = "0" Then
                Select Case _brivobexMode
                    Case NumberMode.MONEY
                        txtNum.Text = "0.00"
                    Case NumberMode.YEAR
                        txtNum.Text = ""
                    Case NumberMode.INT
                        txtNum.Text = "0"
                    Case NumberMode.INT64
                        txtNum.Text = "0"
                    Case NumberMode.RATE
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.0000"
                        End If
                    Case NumberMode.RATE6
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.000000"
                        End If
                    Case NumberMode.RATE10
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            txtNum.Text = "0.0000000000"
                        End If
                    Case NumberMode.RATECUSTOM
                        If _RemoveTrailingZeroes Then
                            txtNum.Text = "0"
                        Else
                            Dim oCustomString As String = New String(CType("0", Char), _CustomRate)
                            txtNum.Text = "0" & IIf(_CustomRate > 0, ".", "") & oCustomString
                        End If
                End Select
            ElseIf txtNum.Text = "." Then
                Select Case _brivobexMode
                    Case NumberMode.MONEY
                        txtNum.Text = "0."
                    Case NumberMode.YEAR
                        txtNum.Text = ""
                    Case NumberMode.INT
                        txtNum.Text = "0"
                    Case NumberMode.INT64
                        txtNum.Text = "0"
                    Case NumberMode.RATE
                        txtNum.Text = "0."
                    Case NumberMode.RATE6
                        txtNum.Text = "0."
                    Case NumberMode.RATE10
                        txtNum.Text = "0."
                    Case NumberMode.RATECUSTOM
                        txtNum.Text = "0."
                End Select
            End If

            ' "0." skips validation so the partial entry is not formatted into "0.00" while the
            ' user is still typing. Validation here gets no CancelEventArgs, so a parse failure
            ' shows an error but blocks nothing.
            If txtNum.Text <> "0." Then
                BRIVOBEXValidateValue()
            End If

            ' MONEY keeps its two decimals. Every other mode goes through the trailing-zero trim
            ' after validation, except the partial entry "0.", which keeps its point.
            If _brivobexMode <> NumberMode.MONEY AndAlso txtNum.Text <> "0." Then
                txtNum.Text = DoRemoveTrailingZeroes(txtNum.Text)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Trims zeros only after a decimal point, then drops a bare trailing point. "1.2500" gives
    ''' "1.25", "3.0000" gives "3", and "100" stays "100". An empty input comes back unchanged.
    ''' </summary>
    Private Function DoRemoveTrailingZeroes(ByVal input As String) As String
        ' Each recursive call removes one trailing zero: "2.500" becomes "2.50", then "2.5", and
        ' recursion stops. Group separators are kept, so "1,000.00" becomes "1,000". Text without
        ' a point keeps its zeros, though a bare trailing point is still dropped.
        If _RemoveTrailingZeroes AndAlso input <> "" Then
            If input.Contains(".") And input.Substring(input.Length - 1) = "0" Then
                Return DoRemoveTrailingZeroes(input.Substring(0, input.Length - 1))
            Else
                If input.Substring(input.Length - 1) = "." Then
                    input = input.Substring(0, input.Length - 1)
                End If
            End If
        End If
        Return input
    End Function

    ''' <summary>
    ''' Commas, which the N formats insert as group separators, are removed before parsing. A lone
    ''' "-" returns 0. MONEY and the rate modes return Decimal, INT returns Integer and INT64
    ''' returns Long. YEAR returns its digits as a string. Text that does not parse throws
    ''' FormatException, which TextChanged catches. For example, MONEY "1,234.50" gives 1234.50.
    ''' </summary>
    Public ReadOnly Property brivobexTextValue As Object
        Get
            If txtNum.Text = "-" Then
                Return 0
            Else
                Select Case _brivobexMode
                    Case NumberMode.MONEY
                        Return Decimal.Parse(IIf(txtNum.Text.Replace(",", "") = "" Or txtNum.Text.Replace(",", "") = "0" Or txtNum.Text.Replace(",", "") = ".", "0.00", txtNum.Text.Replace(",", "")))
                    Case NumberMode.YEAR
                        ' An empty year is written back as Nothing, and an empty string is
                        ' returned rather than a number.
                        If txtNum.Text.Replace(",", "") = "" Then
                            txtNum.Text = Nothing
                        End If
                        Return txtNum.Text.Replace(",", "")
                    Case NumberMode.INT
                        Return Integer.Parse(IIf(txtNum.Text.Replace(",", "") = "", "0", txtNum.Text.Replace(",", "")))
                    Case NumberMode.INT64
                        Return Long.Parse(IIf(txtNum.Text.Replace(",", "") = "", "0", txtNum.Text.Replace(",", "")))
                    Case NumberMode.RATE
                        Return Decimal.Parse(IIf(txtNum.Text.Replace(",", "") = "" Or txtNum.Text.Replace(",", "") = "0" Or txtNum.Text.Replace(",", "") = ".", "0.0000", txtNum.Text.Replace(",", "")))
                    Case NumberMode.RATE6
                        Return Decimal.Parse(IIf(txtNum.Text.Replace(",", "") = "" Or txtNum.Text.Replace(",", "") = "0" Or txtNum.Text.Replace(",", "") = ".", "0.000000", txtNum.Text.Replace(",", "")))
                    Case NumberMode.RATE10
                        Return Decimal.Parse(IIf(txtNum.Text.Replace(",", "") = "" Or txtNum.Text.Replace(",", "") = "0" Or txtNum.Text.Replace(",", "") = ".", "0.0000000000", txtNum.Text.Replace(",", "")))
                    Case NumberMode.RATECUSTOM
                        ' The fallback zero is built the same way as in the brivobexText getter,
                        ' with CustomRate digits after the point.
                        Return Decimal.Parse(IIf(txtNum.Text.Replace(",", "") = "" Or txtNum.Text.Replace(",", "") = "0" Or txtNum.Text.Replace(",", "") = ".", "0" & IIf(_CustomRate > 0, ".", "") & New String(CType("0", Char), _CustomRate), txtNum.Text.Replace(",", "")))
                    Case Else
                        Return txtNum.Text.Replace(",", "")
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' The tooltip is attached to txtNum because the pointer hovers over the inner box, not over
    ''' the UserControl.
    ''' </summary>
    Public Property brivobexToolTip As String
        Get
            Return BaseTextBoxToolTip.GetToolTip(txtNum)
        End Get
        Set(ByVal value As String)
            BaseTextBoxToolTip.SetToolTip(txtNum, value)
        End Set
    End Property

    ''' <summary>
    ''' Acts only on an actual change, so assigning the same value twice cannot overwrite the saved
    ''' colors with the read-only ones.
    ''' </summary>
    Public Property brivobexReadOnly As Boolean
        Get
            Return txtNum.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            If txtNum.ReadOnly <> value Then
                txtNum.ReadOnly = value
                If txtNum.ReadOnly Then
                    tBackColor = txtNum.BackColor
                    tForeColor = txtNum.ForeColor
                    txtNum.BackColor = colROBack
                    txtNum.ForeColor = colROFore
                Else
                    ' If the stored background equals the read-only color, it is reset to the
                    ' system Window color first, so the box does not keep looking read-only once
                    ' it becomes editable.
                    If brivobexBackColor = colROBack Then brivobexBackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window)
                    txtNum.BackColor = OriginalBackColor
                    txtNum.ForeColor = tForeColor
                End If
            End If
        End Set
    End Property

    Public Property ReadOnlyBackColor As Color
        Get
            Return colROBack
        End Get
        Set(ByVal value As Color)
            colROBack = value
        End Set
    End Property

    Public Property ReadOnlyForeColor As Color
        Get
            Return colROFore
        End Get
        Set(ByVal value As Color)
            colROFore = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored color, not txtNum's current background. That background may be the focus
    ''' yellow, the read-only color or a flash color.
    ''' </summary>
    Public Property brivobexBackColor As Color
        Get
            Return OriginalBackColor
        End Get
        Set(ByVal value As Color)
            OriginalBackColor = value
            txtNum.BackColor = value
        End Set
    End Property

    Public Property brivobexForeColor As Color
        Get
            Return txtNum.ForeColor
        End Get
        Set(ByVal value As Color)
            txtNum.ForeColor = value
        End Set
    End Property

    Private _brivobexMode As NumberMode = NumberMode.MONEY
    ''' <summary>
    ''' Only stores the mode. Existing text is not reformatted until it is next set or validated.
    ''' </summary>
    Public Property brivobexMode As BRIVOBEXNumBox.NumberMode
        Get
            Return _brivobexMode
        End Get
        Set(ByVal value As BRIVOBEXNumBox.NumberMode)
            _brivobexMode = value
        End Set
    End Property

    ''' <summary>
    ''' MaxLength limits what the user types. Text set through code, including separators added by
    ''' formatting, is not cut to this length.
    ''' </summary>
    Public Property brivobexMaxChars As Integer
        Get
            Return txtNum.MaxLength
        End Get
        Set(ByVal value As Integer)
            txtNum.MaxLength = value
        End Set
    End Property

    ''' <summary>
    ''' A maximum of 0 disables the upper clamp. When brivobexAbsoluteValue is on, validation turns
    ''' a negative value positive. CustomRate is both the zero count and the N format precision for
    ''' RATECUSTOM.
    ''' </summary>
    Public Property brivobexMaximumValue As Decimal = 0
    Public Property brivobexAbsoluteValue As Boolean = False
    Public Property CustomRate As Integer = 10

    ''' <summary>
    ''' Nothing disables the lower clamp. A set value is enforced on every text change.
    ''' </summary>
    Public Property BrivobexMinimumValue As Decimal?

    ''' <summary>
    ''' Set by TextChanged for accepted text and cleared by the LostFocus handler. Several edits
    ''' during one focus period therefore raise LostFocus_and_Changed only once.
    ''' </summary>
    Private _Changed As Boolean = False

#End Region

    ''' <summary>
    ''' txtNum exists only after InitializeComponent, so its designer background can be captured
    ''' only at this point.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        OriginalBackColor = txtNum.BackColor

    End Sub

    ''' <summary>
    ''' Forwarding makes the control's own GotFocus handler apply the focus color. Selecting all
    ''' text lets typing replace the whole value, and the "." handling in KeyPress compares the
    ''' selection to the full text.
    ''' </summary>
    Private Sub txtNum_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNum.GotFocus
        Me.OnGotFocus(e)
        txtNum.SelectAll()
    End Sub

    ''' <summary>
    ''' Forwarded so the control's LostFocus handler restores the background and raises
    ''' LostFocus_and_Changed.
    ''' </summary>
    Private Sub txtNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNum.LostFocus
        Me.OnLostFocus(e)
    End Sub

    Private Sub txtNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNum.KeyPress
        ' Shift+C opens the calculator instead of typing the letter. The current text is parsed as
        ' its starting value, and the result on OK is written through brivobexText, so it gets
        ' formatted and validated.
        If (e.KeyChar = "C"c And My.Computer.Keyboard.ShiftKeyDown) Or (e.KeyChar = "c"c And My.Computer.Keyboard.ShiftKeyDown) Then
            e.Handled = True
            Dim CalcFrm As BRIVOBEXCalculator = New BRIVOBEXCalculator(Decimal.Parse(IIf(brivobexText = "", 0, brivobexText)))
            If CalcFrm.ShowDialog = DialogResult.OK Then
                Me.brivobexText = CalcFrm.BRIVOBEXResult.ToString
            End If
        Else
            Select Case _brivobexMode
                Case NumberMode.MONEY
                    ' MONEY accepts digits, the point, backspace and the minus sign. Any other key
                    ' is swallowed by setting Handled.
                    If ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = "."c Or e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = "-"c) Then
                        e.Handled = False
                        If e.KeyChar = "."c Then
                            ' A point typed over a full selection sets "0." and puts the caret at
                            ' its end, so a following "5" gives "0.5".
                            If Me.txtNum.SelectedText = brivobexText Then
                                Me.brivobexText = "0."
                                Me.txtNum.SelectionLength = 0
                                Me.txtNum.SelectionStart = Me.brivobexText.Length
                                e.Handled = True
                            ElseIf brivobexText.Contains(".") Then
                                Me.txtNum.SelectionStart = brivobexText.IndexOf(".") + 1
                                Me.txtNum.SelectionLength = brivobexText.Length - txtNum.SelectionStart
                                e.Handled = True
                            End If
                        End If
                        ' A minus is accepted only when the text has none. Where it lands depends
                        ' on the caret.
                        If e.KeyChar = "-"c And brivobexText.Contains("-") Then
                            e.Handled = True
                            Exit Sub
                        End If
                    Else
                        e.Handled = True
                    End If
                Case NumberMode.YEAR
                    ' YEAR, INT and INT64 accept only digits and backspace. Negative integers
                    ' cannot be typed, though they can still be assigned through brivobexText.
                    If ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ChrW(Keys.Back)) Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                Case NumberMode.INT
                    If ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ChrW(Keys.Back)) Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                Case NumberMode.INT64
                    If ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ChrW(Keys.Back)) Then
                        e.Handled = False
                    Else
                        e.Handled = True
                    End If
                ' The rate modes share MONEY's key rules for the point and the minus sign.
                Case NumberMode.RATE, NumberMode.RATE6, NumberMode.RATE10, NumberMode.RATECUSTOM
                    If ((e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = "."c Or e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = "-"c) Then
                        e.Handled = False
                        If e.KeyChar = "."c Then
                            If Me.txtNum.SelectedText = brivobexText Then
                                Me.brivobexText = "0."
                                Me.txtNum.SelectionLength = 0
                                Me.txtNum.SelectionStart = Me.brivobexText.Length
                                e.Handled = True
                            ElseIf brivobexText.Contains(".") Then
                                Me.txtNum.SelectionStart = brivobexText.IndexOf(".") + 1
                                Me.txtNum.SelectionLength = brivobexText.Length - txtNum.SelectionStart
                                e.Handled = True
                            End If
                        End If
                        If e.KeyChar = "-"c And brivobexText.Contains("-") Then
                            e.Handled = True
                            Exit Sub
                        End If
                    Else
                        e.Handled = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' WinForms raises Validated only when Validating was not cancelled, so the error cleared here
    ''' is one from an earlier attempt.
    ''' </summary>
    Private Sub txtNum_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNum.Validated
        ErrorProvider1.SetError(txtNum, "")
        RaiseEvent AfterTextValidate()
    End Sub

    ''' <summary>
    ''' Passing e lets a parse failure cancel validation and keep focus in the box.
    ''' </summary>
    Private Sub txtNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNum.Validating
        BRIVOBEXValidateValue(e)
    End Sub

    ''' <summary>
    ''' Each numeric mode parses with NumberStyles.Currency, which accepts currency symbols, group
    ''' separators and signs, and then rewrites the text with an N format that rounds and adds group
    ''' separators. For example, MONEY "1234.5" becomes "1,234.50" where the culture uses comma
    ''' groups. On failure the text is left as it was, the error is shown and the text is selected.
    ''' </summary>
    Sub BRIVOBEXValidateValue(Optional ByRef e As CancelEventArgs = Nothing)
        Select Case _brivobexMode
            Case NumberMode.MONEY
                Try
                    ' Empty text and "0" are normalized before parsing, so they format as "0.00".
                    If txtNum.Text = "" Or txtNum.Text = "0" Then txtNum.Text = "0.00"
                    txtNum.Text = Double.Parse(txtNum.Text, Globalization.NumberStyles.Currency).ToString("N2")
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.YEAR
                Try
                    ' YEAR is only checked, never reformatted, and empty text is allowed.
                    If Not txtNum.Text = "" Then
                        Integer.Parse(txtNum.Text, Globalization.NumberStyles.Integer)
                    End If
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Year format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
                ' The range is inclusive, so 1800 and 2100 pass while 1799 is rejected. Empty text
                ' skips the check.
                If (Not txtNum.Text = "" AndAlso IsNumeric(txtNum.Text) AndAlso (CType(txtNum.Text, Double) < 1800 Or CType(txtNum.Text, Double) > 2100)) _
                    Then
                    ErrorProvider1.SetError(txtNum, "Incorrect Year range. Range is between 1800 and 2100.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End If
            Case NumberMode.INT
                Try
                    ' Truncates instead of rounding: "12.9" becomes "12", and ".5" becomes empty
                    ' and then "0". The parse only checks the text, so a value beyond the Integer
                    ' range shows an error.
                    If txtNum.Text.Contains(".") Then txtNum.Text = txtNum.Text.Substring(0, txtNum.Text.IndexOf("."))
                    If txtNum.text = "" Or txtNum.text.StartsWith("0.") then txtNum.text ="0"
                    Integer.Parse(txtNum.Text, Globalization.NumberStyles.Integer)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.INT64
                Try
                    ' INT64 is only checked against the Long range. Its text gets no group
                    ' separators.
                    If txtNum.Text = "" Then txtNum.Text = "0"
                    Long.Parse(txtNum.Text, Globalization.NumberStyles.Integer)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.RATE
                Try
                    If txtNum.Text = "" Or txtNum.Text = "0" Then txtNum.Text = "0.0000"
                    ' N4 rounds, so "1.23456" becomes "1.2346", and with trimming on "2.5000"
                    ' becomes "2.5".
                    txtNum.Text = Double.Parse(txtNum.Text, Globalization.NumberStyles.Currency).ToString("N4")
                    txtNum.Text = DoRemoveTrailingZeroes(txtNum.Text)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.RATE6
                Try
                    If txtNum.Text = "" Or txtNum.Text = "0" Then txtNum.Text = "0.000000"
                    txtNum.Text = Double.Parse(txtNum.Text, Globalization.NumberStyles.Currency).ToString("N6")
                    txtNum.Text = DoRemoveTrailingZeroes(txtNum.Text)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.RATE10
                Try
                    If txtNum.Text = "" Or txtNum.Text = "0" Then txtNum.Text = "0.0000000000"
                    txtNum.Text = Double.Parse(txtNum.Text, Globalization.NumberStyles.Currency).ToString("N10")
                    txtNum.Text = DoRemoveTrailingZeroes(txtNum.Text)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
            Case NumberMode.RATECUSTOM
                Try
                    If txtNum.text = "" Or txtNum.text = "0" Then
                        Dim oCustomString As String = New String(CType("0", Char), _CustomRate)
                        txtNum.text = "0" & IIf(_CustomRate > 0, ".", "") & oCustomString
                    End If
                    ' The precision comes from CustomRate: a value of 3 gives format "N3".
                    txtNum.Text = Double.Parse(txtNum.Text, Globalization.NumberStyles.Currency).ToString("N" & _CustomRate)
                    txtNum.Text = DoRemoveTrailingZeroes(txtNum.Text)
                Catch ex As Exception
                    ErrorProvider1.SetError(txtNum, "Incorrect Numeric format.")
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    txtNum.SelectAll()
                End Try
        End Select
        ' With brivobexAbsoluteValue on, a negative value is negated and written back through
        ' brivobexText, which validates again. For example, -12.50 becomes 12.50.
        If Me.brivobexAbsoluteValue AndAlso brivobexTextValue < 0 Then
            Me.brivobexText = -brivobexTextValue
        End If
    End Sub

    ''' <summary>
    ''' The count is the number of color toggles, so an even count ends on the original color. A
    ''' count of 6 gives three flashes, and the seventh tick stops the timer. Calling this while
    ''' flashing updates the color, interval and count but keeps the saved original.
    ''' </summary>
    Public Sub StartFlashing(ByVal inFlashColor As Color, ByVal inInterval As Integer, ByVal inFlashCount As Integer)
        Timer.Interval = inInterval
        _FlashBackColor = inFlashColor
        _FlashCount = inFlashCount
        If Not isFlashing Then
            _FlashOriginalBackColor = txtNum.BackColor
            Timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the timer is not running. Otherwise it restores the background saved at
    ''' start.
    ''' </summary>
    Sub StopFlashing()
        If isFlashing Then
            Timer.Stop()
            txtNum.BackColor = _FlashOriginalBackColor
        End If
    End Sub

    ''' <summary>
    ''' Alternates by comparing with the saved original, so any other color present at the first
    ''' tick is treated as the flash state.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If _FlashCount > 0 Then
            If txtNum.BackColor = _FlashOriginalBackColor Then
                txtNum.BackColor = _FlashBackColor
            Else
                txtNum.BackColor = _FlashOriginalBackColor
            End If
            _FlashCount -= 1
        Else
            StopFlashing()
        End If
    End Sub

    Private Sub txtNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNum.TextChanged
        Dim SOK As Boolean = True
        ' A maximum of 0 means no upper limit. A value over the limit is replaced through the
        ' setter, which raises TextChanged again. The nested call sees an in-range value and
        ' raises BRIVOBEXTextChanged, and this outer call stays silent, so the event fires once.
        ' Text that does not read as a number yet, such as "1-2", is not compared.
        Try
            If brivobexMaximumValue > 0 Then
                If brivobexTextValue > CDec(brivobexMaximumValue) Then
                    SOK = False
                    Me.brivobexText = brivobexMaximumValue
                End If
            End If
            If BrivobexMinimumValue.HasValue Then
                ' Nullable comparison against the minimum. With a minimum of 10 in MONEY, typing
                ' "5" is at once replaced by "10.00", so a smaller first digit cannot begin a
                ' larger number.
                If (brivobexTextValue < BrivobexMinimumValue) Then
                    SOK = False
                    Me.brivobexText = BrivobexMinimumValue.Value
                End If
            End If
        Catch ex As FormatException
        End Try

        ' Only accepted text marks the control changed and raises BRIVOBEXTextChanged.
        If SOK Then
            _Changed = True
            RaiseEvent BRIVOBEXTextChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The focus color overwrites any read-only color. It is undone on focus loss.
    ''' </summary>
    Private Sub BRIVOBEXNumBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        txtNum.BackColor = System.Drawing.Color.LightGoldenrodYellow
    End Sub

    ''' <summary>
    ''' Picks the read-only color or the stored background, whichever matches the current state,
    ''' then reports a pending change.
    ''' </summary>
    Private Sub BRIVOBEXNumBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If txtNum.ReadOnly Then
            txtNum.BackColor = colROBack
        Else
            txtNum.BackColor = OriginalBackColor
        End If
        If _Changed Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Runs after designer properties are applied, so the mode, RemoveTrailingZeroes and CustomRate
    ''' set in the designer decide the initial zero text.
    ''' </summary>
    Private Sub BRIVOBEXNumBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If txtNum.Text = "" Or txtNum.Text = "0" Then
            Select Case _brivobexMode
                Case NumberMode.MONEY
                    txtNum.Text = "0.00"
                Case NumberMode.YEAR
                    txtNum.Text = ""
                Case NumberMode.INT
                    txtNum.Text = "0"
                Case NumberMode.INT64
                    txtNum.Text = "0"
                Case NumberMode.RATE
                    If _RemoveTrailingZeroes Then
                        txtNum.Text = "0"
                    Else
                        txtNum.Text = "0.0000"
                    End If
                Case NumberMode.RATE6
                    If _RemoveTrailingZeroes Then
                        txtNum.Text = "0"
                    Else
                        txtNum.Text = "0.000000"
                    End If
                Case NumberMode.RATE10
                    If _RemoveTrailingZeroes Then
                        txtNum.Text = "0"
                    Else
                        txtNum.Text = "0.0000000000"
                    End If
                Case NumberMode.RATECUSTOM
                    If _RemoveTrailingZeroes Then
                        txtNum.Text = "0"
                    Else
                        Dim oCustomString As String = New String(CType("0", Char), _CustomRate)
                        txtNum.Text = "0" & IIf(_CustomRate > 0, ".", "") & oCustomString
                    End If
            End Select
        End If
    End Sub

    Public Sub SelectAll()
        txtNum.SelectAll()
    End Sub


    ''' <summary>
    ''' Shows a caller's message on the inner box. The next successful validation clears it in the
    ''' Validated handler.
    ''' </summary>
    Public Sub SetError(ByVal inErrorMessage As String)
        ErrorProvider1.SetError(txtNum, inErrorMessage)
    End Sub

    ''' <summary>
    ''' Focuses the UserControl first, then moves focus into txtNum so the GotFocus forwarding and
    ''' select-all run.
    ''' </summary>
    Public Sub txtNum_Focus()
        Me.Focus()
        txtNum.Focus()
    End Sub

    Public Sub txtNum_SelectAll()
        txtNum.SelectAll()
    End Sub

End Class
