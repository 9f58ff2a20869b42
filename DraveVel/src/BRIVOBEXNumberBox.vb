' Numeric text box whose keystrokes, display format and range depend on brivobexMode. KeyPress
' filters keys per mode, the brivobexText setter and BRIVOBEXValidateValue rewrite Text into the
' mode's format, and brivobexTextValue parses the shown text back into a number. Validating runs
' the same validation with its CancelEventArgs, so unparsable text or a year outside 1800 to 2100
' keeps focus in the box. Every Text change passes through Me_TextChanged, which clamps to the
' limits by writing back through brivobexText, raises BRIVOBEXTextChanged and sets _Changed, which
' LostFocus turns into one LostFocus_and_Changed event. Focus highlighting, read-only colouring
' and flashing all write BackColor; focus loss and leaving read-only return to OriginalBackColor,
' while StopFlashing restores the colour found when flashing began.
Imports System.ComponentModel

''' <summary>
''' A subclass of the textbox control that only accepts and formats one number at a time
''' </summary>
Public Class BRIVOBEXNumberBox
    ''' <summary>
    ''' Raised from the Validated handler, which WinForms runs only when Validating was not
    ''' cancelled, so listeners see text that has already passed BRIVOBEXValidateValue.
    ''' </summary>
    Public Event AfterTextValidate()

    ''' <summary>
    ''' Mode picks the key filter, the parse type and the decimal places: MONEY 2, RATE 4, RATE6 6,
    ''' RATE10 10, RATECUSTOM uses CustomRate, INT and INT64 are whole numbers, and YEAR is a whole
    ''' number that may stay blank.
    ''' </summary>
    Enum NumberMode
        YEAR
        MONEY
        INT
        INT64
        RATE
        RATE6
        RATE10
        RATECUSTOM
    End Enum

    'Base Textbox Color Variables
    Private colROBack As Color = SystemColors.Control
    ''' <summary>
    ''' Read-only pair applied by brivobexReadOnly when it turns read-only on, and reapplied by the
    ''' LostFocus handler while ReadOnly is set.
    ''' </summary>
    Private colROFore As Color = SystemColors.WindowText

    Private tBackColor As Color
    ''' <summary>
    ''' Starts as an empty Color and is replaced in the constructor. It is the back colour that
    ''' leaving read-only and losing focus return to, since focus highlighting overwrites BackColor
    ''' directly.
    ''' </summary>
    Private OriginalBackColor As New Color
    ''' <summary>
    ''' Fore colour saved on entering read-only and put back on leaving it.
    ''' </summary>
    Private tForeColor As Color

    'Flash Variables
    Private _FlashOriginalBackColor As Color
    ''' <summary>
    ''' Colour and count handed to StartFlashing; the colour above is captured at the first start so
    ''' StopFlashing can put it back.
    ''' </summary>
    Private _FlashBackColor As Color
    Private _FlashCount As Integer

    'Validator variables
    Private _brivobexMaximumValue As Decimal = 0
    Private _brivobexMinimumValue As Decimal = 0
    ''' <summary>
    ''' When set, the end of BRIVOBEXValidateValue turns a negative value positive.
    ''' </summary>
    Private _brivobexAbsoluteValue As Boolean = False

    'Enabling options
    Private _EnabledIn_Ignore As Boolean = False
    Private _EnabledInBlank As Boolean = False
    Private _EnabledInBrowsing As Boolean = False
    ''' <summary>
    ''' By default the box is flagged as enabled only in the Creating and Editing states.
    ''' </summary>
    Private _EnabledInCreating As Boolean = True
    Private _EnabledInDisabled As Boolean = False
    Private _EnabledInEditing As Boolean = True

    'Visibility options
    Private _VisibleIn_Ignore As Boolean = False
    ''' <summary>
    ''' By default the box is flagged as visible in every state.
    ''' </summary>
    Private _VisibleInBlank As Boolean = True
    Private _VisibleInBrowsing As Boolean = True
    Private _VisibleInCreating As Boolean = True
    Private _VisibleInDisabled As Boolean = True
    Private _VisibleInEditing As Boolean = True

    ''' <summary>
    ''' Gates DoRemoveTrailingZeroes and makes the empty value of the RATE modes a bare "0" instead
    ''' of a padded zero.
    ''' </summary>
    Private _RemoveTrailingZeroes As Boolean = False

#Region " BRIVOBEX Normal Properties "
    ''' <summary>
    ''' The current mode, MONEY unless brivobexMode is set.
    ''' </summary>
    Private _brivobexMode As NumberMode = NumberMode.MONEY
    ''' <summary>
    ''' Decimal places for RATECUSTOM: it sets the "N" format precision and the number of zeroes in
    ''' the empty value, so 3 gives "0.000" and 0 gives "0" with no point.
    ''' </summary>
    Private _CustomRate As Integer = 10

    ''' <summary>
    ''' Raised once per focus loss when any accepted text change happened since the previous loss;
    ''' _Changed below carries that flag between TextChanged and LostFocus.
    ''' </summary>
    Public Event LostFocus_and_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
    Private _Changed As Boolean = False

#End Region

#Region " BRIVOBEX Original Properties "
    ''' <summary>
    ''' Raised from Me_TextChanged once for each change that did not trigger clamping.
    ''' </summary>
    Public Event BRIVOBEXTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#Region "EnabledIn Properties"

    <CategoryAttribute("Status Variables")> Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _EnabledIn_Ignore = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBlank = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBrowsing = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInCreating = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInDisabled = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInEditing = Value
        End Set
    End Property

#End Region

#Region "VisibleIn Properties"

    <CategoryAttribute("Status Variables")> Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _VisibleIn_Ignore = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBlank = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBrowsing = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInCreating = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInDisabled = Value
        End Set
    End Property

    <CategoryAttribute("Status Variables")> Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInEditing = Value
        End Set
    End Property

#End Region

    Public Shadows Property RemoveTrailingZeroes() As Boolean
        Get
            Return _RemoveTrailingZeroes
        End Get
        Set(ByVal Value As Boolean)
            _RemoveTrailingZeroes = Value
        End Set
    End Property

    ''' <summary>
    ''' Flashing state is the timer's own Enabled flag, which StartFlashing and StopFlashing switch
    ''' through Start and Stop.
    ''' </summary>
    Public ReadOnly Property isFlashing() As Boolean
        Get
            Return Timer.Enabled
        End Get
    End Property

    ''' <summary>
    ''' Reading has a side effect: an empty box is filled with the mode's zero before returning,
    ''' which raises TextChanged. MONEY becomes "0.00", RATE becomes "0.0000" or "0" with
    ''' RemoveTrailingZeroes, and YEAR stays blank.
    ''' </summary>
    Public Shadows Property brivobexText() As String
        Get
            If Me.Text = "" Then
                Select Case Me._brivobexMode
                    Case NumberMode.INT
                        Me.Text = "0"
                    Case NumberMode.INT64
                        Me.Text = "0"
                    Case NumberMode.MONEY
                        Me.Text = "0.00"
                    Case NumberMode.RATE
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.0000"
                        End If
                    Case NumberMode.RATE6
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.000000"
                        End If
                    Case NumberMode.RATE10
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.0000000000"
                        End If
                    Case NumberMode.RATECUSTOM
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Dim tstring As String
                            ' The one-character string converts to the Char overload, giving
                            ' _CustomRate zeroes; the IIf drops the point when there are no
                            ' places.
                            tstring = New String("0", _CustomRate)
                            Me.Text = "0" & IIf(_CustomRate > 0, ".", "") & tstring
                        End If
                    Case NumberMode.YEAR
                        Me.Text = Nothing
                End Select
            End If

            Return Me.Text
        End Get
        Set(ByVal Value As String)
            ' Assigning Text raises TextChanged at once, so clamping can already have rewritten
            ' Text before the normalisation below runs.
            Me.Text = Value

            ' Empty text or a plain "0" becomes the mode's zero, the same values the getter fills
            ' in, so MONEY "0" is shown as "0.00".
            If Me.Text = "" Or Me.Text = "0" Then
                Select Case Me._brivobexMode
                    Case NumberMode.INT
                        Me.Text = "0"
                    Case NumberMode.INT64
                        Me.Text = "0"
                    Case NumberMode.MONEY
                        Me.Text = "0.00"
                    Case NumberMode.RATE
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.0000"
                        End If
                    Case NumberMode.RATE6
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.000000"
                        End If
                    Case NumberMode.RATE10
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Me.Text = "0.0000000000"
                        End If
                    Case NumberMode.RATECUSTOM
                        If _RemoveTrailingZeroes Then
                            Me.Text = "0"
                        Else
                            Dim tstring As String
                            tstring = New String("0", _CustomRate)
                            Me.Text = "0" & IIf(_CustomRate > 0, ".", "") & tstring
                        End If

                    Case NumberMode.YEAR
                        Me.Text = ""
                End Select
            End If

            ' A lone point becomes "0." in the decimal modes. Validation is skipped for "0." so it
            ' is not formatted to "0.00" while the user is still typing the fraction after
            ' KeyPress put the caret at its end.
            If Me.Text = "." Then
                Select Case Me._brivobexMode
                    Case NumberMode.INT
                        Me.Text = "0"
                    Case NumberMode.INT64
                        Me.Text = "0"
                    Case NumberMode.MONEY
                        Me.Text = "0."
                    Case NumberMode.RATE
                        Me.Text = "0."
                    Case NumberMode.RATE6
                        Me.Text = "0."
                    Case NumberMode.RATE10
                        Me.Text = "0."
                    Case NumberMode.RATECUSTOM
                        Me.Text = "0."
                    Case NumberMode.YEAR
                        Me.Text = ""
                End Select
            End If

            ' Called without CancelEventArgs, so a parse failure here only selects the text and
            ' does not block anything.
            If Me.Text <> "0." Then BRIVOBEXValidateValue()

            ' MONEY always keeps its two decimals. Other modes lose trailing zeroes only when
            ' RemoveTrailingZeroes is set, and "0." keeps its point.
            If _brivobexMode <> NumberMode.MONEY AndAlso Me.Text <> "0." Then
                Me.Text = DoRemoveTrailingZeroes(Me.Text)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes commas and parses by mode, treating "", "0" and "." as zero. "1,234.50" in MONEY
    ''' gives 1234.50D. A lone "-" gives 0 so a minus typed first does not throw, but other
    ''' unparsable text such as "1-2" throws FormatException. The result is an Object, so callers
    ''' compare and negate it late bound.
    ''' </summary>
    Public ReadOnly Property brivobexTextValue() As Object
        Get
            If Me.Text = "-" Then
                Return 0
            End If

            Select Case Me._brivobexMode
                Case NumberMode.INT
                    Return Integer.Parse(IIf(Me.Text.Replace(",", "") = "", "0", Me.Text.Replace(",", "")))
                Case NumberMode.INT64
                    Return Long.Parse(IIf(Me.Text.Replace(",", "") = "", "0", Me.Text.Replace(",", "")))
                Case NumberMode.MONEY
                    Return Decimal.Parse(IIf(Me.Text.Replace(",", "") = "" Or Me.Text.Replace(",", "") = "0" Or Me.Text.Replace(",", "") = ".", "0.00", Me.Text.Replace(",", "")))
                Case NumberMode.RATE
                    Return Decimal.Parse(IIf(Me.Text.Replace(",", "") = "" Or Me.Text.Replace(",", "") = "0" Or Me.Text.Replace(",", "") = ".", "0.0000", Me.Text.Replace(",", "")))
                Case NumberMode.RATE6
                    Return Decimal.Parse(IIf(Me.Text.Replace(",", "") = "" Or Me.Text.Replace(",", "") = "0" Or Me.Text.Replace(",", "") = ".", "0.000000", Me.Text.Replace(",", "")))
                Case NumberMode.RATE10
                    Return Decimal.Parse(IIf(Me.Text.Replace(",", "") = "" Or Me.Text.Replace(",", "") = "0" Or Me.Text.Replace(",", "") = ".", "0.0000000000", Me.Text.Replace(",", "")))
                Case NumberMode.RATECUSTOM
                    Return Decimal.Parse(IIf(Me.Text.Replace(",", "") = "" Or Me.Text.Replace(",", "") = "0" Or Me.Text.Replace(",", "") = ".", "0" & IIf(_CustomRate > 0, ".", "") & New String("0", _CustomRate), Me.Text.Replace(",", "")))
                Case NumberMode.YEAR
                    If Me.Text.Replace(",", "") = "" Then Me.Text = Nothing
                    ' YEAR returns the cleaned text as a string rather than a number.
                    Return Me.Text.Replace(",", "")
                Case Else
                    Return Me.Text.Replace(",", "")
            End Select
        End Get
    End Property

    Property brivobexToolTip() As String
        Get
            ' Stored on the BaseTextBoxToolTip component rather than on the box itself.
            Return BaseTextBoxToolTip.GetToolTip(Me)
        End Get
        Set(ByVal Value As String)
            BaseTextBoxToolTip.SetToolTip(Me, Value)
        End Set
    End Property

    Shadows Property brivobexReadOnly() As Boolean
        Get
            Return Me.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Acting only on a real change stops a repeated set from saving the read-only colours
            ' as the colours to restore.
            If Me.ReadOnly <> Value Then
                Me.ReadOnly = Value

                ' Entering read-only saves the current colours before applying the read-only pair.
                ' Leaving restores the back colour from brivobexBackColor, which is first reset to
                ' the window colour if it equals the read-only back colour, so the box does not
                ' keep the read-only colour.
                If Me.ReadOnly Then
                    tBackColor = Me.BackColor
                    tForeColor = Me.ForeColor

                    Me.BackColor = colROBack
                    Me.ForeColor = colROFore
                Else
                    If Me.brivobexBackColor = colROBack Then Me.brivobexBackColor = SystemColors.Window

                    Me.BackColor = OriginalBackColor
                    Me.ForeColor = tForeColor
                End If
            End If
        End Set
    End Property

    Property ReadOnlyBackColor() As Color
        Get
            Return colROBack
        End Get
        Set(ByVal Value As Color)
            colROBack = Value
        End Set
    End Property

    Property ReadOnlyForeColor() As Color
        Get
            Return colROFore
        End Get
        Set(ByVal Value As Color)
            colROFore = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes OriginalBackColor as well as BackColor. Direct BackColor writes from focus
    ''' highlighting or flashing leave it alone, so this stays the colour to return to.
    ''' </summary>
    Shadows Property brivobexBackColor() As Color
        Get
            Return OriginalBackColor
        End Get
        Set(ByVal Value As Color)
            OriginalBackColor = Value
            Me.BackColor = Value
        End Set
    End Property

    Shadows Property brivobexForeColor() As Color
        Get
            Return Me.ForeColor
        End Get
        Set(ByVal Value As Color)
            Me.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the mode does not reformat the current text; the new mode applies from the next
    ''' key, set or validation.
    ''' </summary>
    Property brivobexMode() As NumberMode
        Get
            Return _brivobexMode
        End Get
        Set(ByVal Value As NumberMode)
            _brivobexMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps onto the base MaxLength limit on typed characters.
    ''' </summary>
    Shadows Property brivobexMaxChars() As Integer
        Get
            Return Me.MaxLength
        End Get
        Set(ByVal Value As Integer)
            Me.MaxLength = Value
        End Set
    End Property

    Property brivobexMinimumValue() As Decimal
        Get
            Return _brivobexMinimumValue
        End Get
        Set(ByVal Value As Decimal)
            _brivobexMinimumValue = Value
        End Set
    End Property

    Property brivobexMaximumValue() As Decimal
        Get
            Return _brivobexMaximumValue
        End Get
        Set(ByVal Value As Decimal)
            _brivobexMaximumValue = Value
        End Set
    End Property

    Property brivobexAbsoluteValue() As Boolean
        Get
            Return _brivobexAbsoluteValue
        End Get
        Set(ByVal Value As Boolean)
            _brivobexAbsoluteValue = Value
        End Set
    End Property

    Public Property CustomRate() As Integer
        Get
            Return _CustomRate
        End Get
        Set(ByVal Value As Integer)
            _CustomRate = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Captured after InitializeComponent so that a designer-set back colour, not the empty Color,
    ''' becomes the colour to restore.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.OriginalBackColor = Me.BackColor
    End Sub

    Private Sub Me_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Whole-text selection lets the first keystroke replace the value, and the "." handling in
        ' KeyPress checks for exactly this selection.
        Me.SelectAll()
    End Sub

    Private Sub Me_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Shift with C in either case, so Caps Lock does not matter. The key is swallowed so no
        ' letter is typed, a BRIVOBEXCalculator is built from the current value, and an OK result
        ' goes back through brivobexText so it is formatted and clamped like typed input.
        If (e.KeyChar = "C"c And My.Computer.Keyboard.ShiftKeyDown) Or (e.KeyChar = "c"c And My.Computer.Keyboard.ShiftKeyDown) Then 'shift c
            e.Handled = True
            Dim calc As New BRIVOBEXCalculator(Decimal.Parse(IIf(Me.brivobexText = "", 0, Me.brivobexText)))
            If calc.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.brivobexText = calc.BRIVOBEXResult.ToString
            End If

            Return
        End If

        ' Integer and YEAR modes reject by default and let through only digits and Backspace; the
        ' decimal modes accept by default and reject anything outside digits, point, minus and
        ' Backspace.
        Select Case Me._brivobexMode
            Case NumberMode.INT
                e.Handled = True
                If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ControlChars.Back Then
                    e.Handled = False
                End If
            Case NumberMode.INT64
                e.Handled = True
                If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ControlChars.Back Then
                    e.Handled = False
                End If
            Case NumberMode.MONEY
                If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = "."c Or e.KeyChar = ControlChars.Back Or e.KeyChar = "-"c Then
                    e.Handled = False
                    ' With all text selected, "." replaces it with "0." and puts the caret at the
                    ' end. If the text already has a point, the key is swallowed and the fraction
                    ' is selected, so "12.50" with the caret anywhere selects "50" for the next
                    ' digits to overwrite.
                    If e.KeyChar = "."c Then
                        If Me.SelectedText = Me.brivobexText Then
                            Me.brivobexText = "0."
                            Me.SelectionLength = 0
                            Me.SelectionStart = Me.brivobexText.Length
                            e.Handled = True
                        ElseIf Me.brivobexText.Contains(".") Then
                            Me.SelectionStart = Me.brivobexText.IndexOf(".") + 1
                            Me.SelectionLength = Me.brivobexText.Length - Me.SelectionStart
                            e.Handled = True
                        End If
                    End If

                    ' A second minus is refused, but its position is not checked, so the first one
                    ' can land anywhere in the text.
                    If e.KeyChar = "-"c And Me.brivobexText.Contains("-") Then
                        e.Handled = True
                        Return
                    End If
                Else
                    e.Handled = True
                End If
            Case NumberMode.YEAR
                e.Handled = True
                If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = ControlChars.Back Then
                    e.Handled = False
                End If
            ' The RATE modes share the MONEY key rules; they differ only in the places used when
            ' the text is validated.
            Case NumberMode.RATE, NumberMode.RATE6, NumberMode.RATE10, NumberMode.RATECUSTOM
                If (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or e.KeyChar = "."c Or e.KeyChar = ControlChars.Back Or e.KeyChar = "-"c Then
                    e.Handled = False
                    If e.KeyChar = "."c Then
                        If Me.SelectedText = Me.brivobexText Then
                            Me.brivobexText = "0."
                            Me.SelectionLength = 0
                            Me.SelectionStart = Me.brivobexText.Length
                            e.Handled = True
                        ElseIf Me.brivobexText.Contains(".") Then
                            Me.SelectionStart = Me.brivobexText.IndexOf(".") + 1
                            Me.SelectionLength = Me.brivobexText.Length - Me.SelectionStart
                            e.Handled = True
                        End If
                    End If
                    If e.KeyChar = "-"c And Me.brivobexText.Contains("-") Then
                        e.Handled = True
                        Return
                    End If
                Else
                    e.Handled = True
                End If
        End Select

    End Sub

    Private Sub Me_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
        RaiseEvent AfterTextValidate()
    End Sub

    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        ' Passing e lets a parse failure or out-of-range year cancel the focus change.
        Me.BRIVOBEXValidateValue(e)
    End Sub

    ''' <summary>
    ''' When called with e from Validating, a parse failure or an out-of-range year cancels
    ''' validation and keeps focus. When called without e, as from the brivobexText setter, it only
    ''' selects the text.
    ''' </summary>
    Public Sub BRIVOBEXValidateValue(Optional ByRef e As System.ComponentModel.CancelEventArgs = Nothing)
        ' Each branch rewrites Text, and each write raises TextChanged, so clamping can act
        ' between the steps of a branch.
        Select Case Me._brivobexMode
            Case NumberMode.INT
                Try
                    ' Cuts at the point, so "12.9" becomes "12" and ".5" becomes empty and then
                    ' "0". NumberStyles.Integer allows a sign and whitespace but not group
                    ' separators.
                    If Me.Text.Contains(".") Then
                        Me.Text = Me.Text.Substring(0, Me.Text.IndexOf("."))
                    End If
                    If Me.Text = "" Or Me.Text.StartsWith("0.") Then
                        Me.Text = "0"
                    End If
                    Me.Text = Integer.Parse(Me.Text, System.Globalization.NumberStyles.Integer)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.INT64
                Try
                    If Me.Text = "" Then
                        Me.Text = "0"
                    End If
                    ' Unlike INT, a point is not cut away, so text such as "12.5" fails to parse
                    ' and is rejected.
                    Me.Text = Int64.Parse(Me.Text, System.Globalization.NumberStyles.Integer)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.MONEY
                Try
                    If Me.Text = "" Or Me.Text = "0" Then
                        Me.Text = "0.00"
                    End If
                    ' Currency style accepts group separators and a currency symbol, and "N2"
                    ' writes them back, so "1234.5" shows as "1,234.50" under a culture that
                    ' groups with commas.
                    Me.Text = Double.Parse(Me.Text, System.Globalization.NumberStyles.Currency).ToString("N2")
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.RATE
                Try
                    If Me.Text = "" Or Me.Text = "0" Then
                        Me.Text = "0.0000"
                    End If
                    ' "2.5" becomes "2.5000", and with RemoveTrailingZeroes set it goes back to
                    ' "2.5".
                    Me.Text = Double.Parse(Me.Text, System.Globalization.NumberStyles.Currency).ToString("N4")
                    Me.Text = DoRemoveTrailingZeroes(Me.Text)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.RATE6
                Try
                    If Me.Text = "" Or Me.Text = "0" Then
                        Me.Text = "0.000000"
                    End If
                    Me.Text = Double.Parse(Me.Text, System.Globalization.NumberStyles.Currency).ToString("N6")
                    Me.Text = DoRemoveTrailingZeroes(Me.Text)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.RATE10
                Try
                    If Me.Text = "" Or Me.Text = "0" Then
                        Me.Text = "0.0000000000"
                    End If
                    Me.Text = Double.Parse(Me.Text, System.Globalization.NumberStyles.Currency).ToString("N10")
                    Me.Text = DoRemoveTrailingZeroes(Me.Text)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.RATECUSTOM
                Try
                    If Me.Text = "" Or Me.Text = "0" Then
                        Dim tstring As String
                        tstring = New String("0", _CustomRate)
                        Me.Text = "0" & IIf(_CustomRate > 0, ".", "") & tstring
                    End If

                    ' The format string is built from CustomRate, so 3 gives "N3" and "2.5"
                    ' becomes "2.500".
                    Me.Text = Double.Parse(Me.Text, System.Globalization.NumberStyles.Currency).ToString("N" & _CustomRate)
                    Me.Text = DoRemoveTrailingZeroes(Me.Text)
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
            Case NumberMode.YEAR
                Try
                    If Me.Text <> "" Then
                        ' Blank stays blank; otherwise the text is normalised through Integer, so
                        ' "0099" becomes "99" and then fails the range check below.
                        Me.Text = Integer.Parse(Me.Text, System.Globalization.NumberStyles.Integer)
                    End If
                    'If textbox is not empty and the value typed is less the 1800 or greater then 2100
                Catch ex As Exception
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End Try
                ' Runs even after a failed parse; IsNumeric guards the late-bound comparison, and
                ' the allowed range is 1800 to 2100 inclusive.
                If Me.Text <> "" AndAlso IsNumeric(Me.Text) AndAlso (Me.Text < 1800 Or Me.Text > 2100) Then
                    If Not e Is Nothing Then
                        e.Cancel = True
                    End If
                    Me.SelectAll()
                End If
        End Select

        ' Runs after formatting. A negative value is written back negated through brivobexText,
        ' which formats it again.
        If brivobexAbsoluteValue Then
            ' The Object value is compared and negated late bound; MONEY "-5.00" reads as -5.00,
            ' and writing 5.00 through brivobexText formats it back to "5.00".
            If brivobexTextValue < 0 Then
                brivobexText = -brivobexTextValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Interval, colour and count are updated even while flashing, but the colour to restore is
    ''' captured only on the first start, so a restart does not save a flash colour as the original.
    ''' </summary>
    Public Sub StartFlashing(ByVal inFlashColor As Color, ByVal inInterval As Integer, ByVal inFlashCount As Integer)
        Timer.Interval = inInterval
        _FlashBackColor = inFlashColor
        _FlashCount = inFlashCount

        If Not isFlashing Then
            _FlashOriginalBackColor = BackColor
            Timer.Start()
        End If
    End Sub

    Public Sub StopFlashing()
        ' Does nothing when not flashing, so the saved colour is never applied twice.
        If isFlashing Then
            Timer.Stop()

            BackColor = _FlashOriginalBackColor
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
    End Sub

    Private Sub Me_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Dim numvalid As Boolean = True
        ' A limit of zero means no limit, so a maximum applies only when above zero and a minimum
        ' only when nonzero. Clamping goes through brivobexText, which re-enters this handler with
        ' the clamped value. That inner pass raises BRIVOBEXTextChanged, so the outer pass must not
        ' raise it again. Text that does not read as a number yet, such as "1-2", is not compared.
        Try
            ' A limit is written back as a number turned into text and then formatted by the
            ' setter, so with a maximum of 100 in MONEY, typing "150" leaves "100.00".
            If _brivobexMaximumValue > 0 AndAlso brivobexTextValue > _brivobexMaximumValue Then numvalid = False : brivobexText = Me.brivobexMaximumValue
            If _brivobexMinimumValue <> 0 AndAlso brivobexTextValue < _brivobexMinimumValue Then numvalid = False : brivobexText = Me.brivobexMinimumValue
        Catch ex As FormatException
        End Try

        ' Only the outer pass that clamped has numvalid False; any other change marks the box
        ' changed and notifies listeners.
        If numvalid Then
            _Changed = True
            RaiseEvent BRIVOBEXTextChanged(sender, e)
        End If
    End Sub

    Private Sub BRIVOBEXNumBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Highlight that overwrites BackColor directly; LostFocus puts back the read-only or
        ' original colour.
        BackColor = Color.LightGoldenrodYellow
    End Sub

    Private Sub BRIVOBEXNumBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        If Me.ReadOnly Then
            BackColor = colROBack
        Else
            BackColor = OriginalBackColor
        End If

        ' The flag is cleared before raising, so each run of edits produces one event on the next
        ' focus loss.
        If _Changed Then
            _Changed = False
            RaiseEvent LostFocus_and_Changed(sender, e)
        End If
    End Sub

    Public Sub Me_Focus()
        Me.Focus()
        Me.Focus()
    End Sub

    Public Sub Me_SelectAll()
        Me.SelectAll()
    End Sub

    ''' <summary>
    ''' Drops trailing zeroes one by one while the text has a point, then drops a bare trailing
    ''' point, so "3.0000" becomes "3" and "1,250.5000" becomes "1,250.5". Text without a point,
    ''' such as "100", is left whole. Callers skip "0." because it would come back as "0".
    ''' </summary>
    Private Function DoRemoveTrailingZeroes(ByVal input As String) As String
        If _RemoveTrailingZeroes AndAlso input <> "" Then
            'Removing trailing zeo implementation
            If input.Contains(".") And input.Substring(input.Length - 1) = "0" Then
                Return DoRemoveTrailingZeroes(input.Substring(0, input.Length - 1))
            ElseIf input.Substring(input.Length - 1) = "." Then
                input = input.Substring(0, input.Length - 1)
            End If
        End If

        Return input
    End Function
End Class
