Imports System.ComponentModel
''' <summary>
''' Masked text box that turns light goldenrod yellow while focused, turns Enter into Tab, trims its
''' text on read, can flash its background with a timer, and builds a sample string from its mask.
''' The focus handlers and the flashing code share _OriginalBackColor, so whichever runs first
''' decides the colour that the other restores.
''' </summary>
Public Class BRIVOBEXMaskedTextBox
    Inherits System.Windows.Forms.MaskedTextBox

    ''' <summary>
    ''' Colour restored when focus is lost and when flashing stops; it is only captured while no
    ''' flash is running, so it never holds the flash colour.
    ''' </summary>
    Public _OriginalBackColor As Color
    ''' <summary>
    ''' Flash colour and number of colour changes left in the current run; Timer_Tick decrements the
    ''' count, and StartFlashing overwrites both even while a run is going.
    ''' </summary>
    Private _FlashBackColor As Color
    Private _FlashCount As Integer

    ''' <summary>
    ''' Drives the flash: each Tick changes the background once, and its Enabled state is what
    ''' isFlashing reports.
    ''' </summary>
    Friend WithEvents Timer As New Timer

#Region "BRIVOBEX Properties..."

    Private _HighlightTextOnFocus As Boolean = False

#End Region

#Region "Public Properties..."

    ''' <summary>
    ''' Declared without a type, so it is an Object property; the setter converts the value to
    ''' Boolean, and a value that cannot be converted throws when assigned.
    ''' </summary>
    Public Property HighlightTextOnFocus()
        Get
            HighlightTextOnFocus = _HighlightTextOnFocus
        End Get
        Set(ByVal value)
            _HighlightTextOnFocus = value
        End Set
    End Property

#Region "Enabled/Visible Properties"
    ''' <summary>
    ''' Per-state enabled and visible flags shown in the designer under "Status Variables"; this
    ''' class only stores them and never reads them itself. By default the control is enabled only
    ''' in Creating and Editing and visible in every state except _Ignore.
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

    <Category("Status Variables")> _
    Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _EnabledIn_Ignore = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBlank = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInBrowsing = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInCreating = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInDisabled = Value
        End Set
    End Property
     <Category("Status Variables")> _
    Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal Value As Boolean)
            _EnabledInEditing = Value
        End Set
    End Property
     <Category("Status Variables")> _
    Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal Value As Boolean)
            _VisibleIn_Ignore = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBlank = Value
        End Set
    End Property
    <Category("Status Variables")> _
    Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInBrowsing = Value
        End Set
    End Property
      <Category("Status Variables")> _
    Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInCreating = Value
        End Set
    End Property
       <Category("Status Variables")> _
    Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInDisabled = Value
        End Set
    End Property
       <Category("Status Variables")> _
    Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal Value As Boolean)
            _VisibleInEditing = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' True from StartFlashing until the tick that stops the run or a call to StopFlashing.
    ''' </summary>
    Public ReadOnly Property isFlashing() As Boolean
        Get
            isFlashing = Timer.Enabled
        End Get
    End Property

    ''' <summary>
    ''' Return the text of the textbox (Trimed).
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Property Text() As String
        Get

            ' Only the value read is trimmed; the setter stores the string unchanged, so "  12 "
            ' written reads back as "12".
            Return MyBase.Text.Trim()
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Return the text of the textbox with "'" replaced by "`" and Trimmed.
    ''' </summary>
    Property BRIVOBEXText() As String
        Get
            ' Single quotes become backticks before trimming, so "O'Neil " reads back as "O`Neil";
            ' the setter stores the value as given.
            BRIVOBEXText = MyBase.Text.Replace("'", "`").Trim
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property


#End Region

#Region "Basic Event Handling Code"
    'basic event handling code

    'make sure that the enter key behaves like the tab key
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Enter and Ctrl+A return without calling MyBase.OnKeyDown, so the base class and KeyDown
        ' subscribers never see those keys.
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter moves focus to the next control as Tab would; marking it handled keeps the
                ' masked box from processing it.
                System.Windows.Forms.SendKeys.Send("{TAB}")
                e.Handled = True
                Exit Sub
            ' The Boolean is True (-1) while Ctrl is held, so Keys.A And -1 gives Keys.A and this
            ' case matches A; without Ctrl the expression is zero, so a plain A does not match and
            ' goes on to the base handler.
            Case Keys.A And My.Computer.Keyboard.CtrlKeyDown
                Me.SelectionStart = 0
                ' Uses the untrimmed base text so the selection also covers leading and trailing
                ' spaces.
                Me.SelectionLength = MyBase.Text.Length
                Exit Sub

        End Select

        MyBase.OnKeyDown(e)
    End Sub

#Region "Basic Flash Box to Provide Visual Feedback"
    ''' <summary>
    ''' inInterval is in milliseconds, and inFlashCount counts colour changes, not on/off cycles. A
    ''' count of 4 shows flash, original, flash, original, and the fifth tick stops. With an odd
    ''' count the run ends on the flash colour and StopFlashing then restores the original. Calling
    ''' again while flashing resets the count and colour but keeps the saved original colour.
    ''' </summary>
    Public Sub StartFlashing(ByVal inFlashColor As Color, ByVal inInterval As Integer, ByVal inFlashCount As Integer)
        Timer.Interval = inInterval
        _FlashBackColor = inFlashColor
        _FlashCount = inFlashCount

        ' Capturing the colour only when idle stops a restart mid-flash from saving the flash
        ' colour as the one to restore.
        If Not isFlashing Then
            _OriginalBackColor = Me.BackColor
            Timer.Start()
        End If
    End Sub

    Public Sub StopFlashing()
        If isFlashing Then
            Timer.Stop()
            ' Restores the saved colour even while the control has focus, which also removes the
            ' focus highlight until focus next arrives.
            Me.BackColor = _OriginalBackColor
        End If
    End Sub

#Region " Component Designer generated code "
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.ResumeLayout(False)

    End Sub


#End Region

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If _FlashCount > 0 Then
            ' The test is against the saved colour, so while the box is focused the highlight
            ' counts as not original, and the first tick sets the original colour rather than the
            ' flash colour.
            If Me.BackColor = _OriginalBackColor Then
                Me.BackColor = _FlashBackColor
            Else
                Me.BackColor = _OriginalBackColor
            End If
            _FlashCount -= 1
        Else
            ' Reached on the tick after the count hits zero, so stopping comes one interval after
            ' the last colour change.
            StopFlashing()
        End If
    End Sub
#End Region

    Private Sub BRIVOBEXTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' While flashing, BackColor may be the flash colour, so the colour saved by StartFlashing
        ' is kept instead.
        If Not isFlashing Then _OriginalBackColor = Me.BackColor
        Me.BackColor = System.Drawing.Color.LightGoldenrodYellow
        If _HighlightTextOnFocus = True Then Me.SelectAll()
    End Sub


    Private Sub BRIVOBEXTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Restores whatever was saved; a flash run still going keeps toggling from this colour.
        Me.BackColor = _OriginalBackColor
    End Sub

#End Region

#Region "Run-time Masked Editing"

    ''' <summary>
    ''' Shared, so it needs no instance; it shows a fixed table of mask characters in a modal
    ''' information box and returns when the user clicks OK.
    ''' </summary>
    Public Shared Sub ShowHelpText()
        'This function dumps a table to the screen as a "pop-up" using a message box.

        MessageBox.Show("0" + vbTab + "Digit, required. This element will accept any single digit between 0 and 9." + vbCrLf + vbCrLf +
                         "9" + vbTab + "Digit or space, optional." + vbCrLf + vbCrLf +
                         "#" + vbTab + "Digit or space, optional. If this position is blank in the mask, it will be " +
                        "rendered as a space. Plus (+) and minus (-) signs are allowed." + vbCrLf + vbCrLf +
                         "L" + vbTab + "Letter, required. Restricts input to letters a-z and A-Z." + vbCrLf + vbCrLf +
                         "?" + vbTab + "Letter, optional. Restricts input to letters a-z and A-Z." + vbCrLf + vbCrLf +
                         "&" + vbTab + "Character, required." + vbCrLf + vbCrLf +
                         "C" + vbTab + "Character, optional. Any non-control character." + vbCrLf + vbCrLf +
                         "A" + vbTab + "Alphanumeric, required." + vbCrLf + vbCrLf +
                         "a" + vbTab + "Alphanumeric, optional." + vbCrLf + vbCrLf +
                         "." + vbTab + "Decimal placeholder." + vbCrLf + vbCrLf +
                          "," + vbTab + "Thousands placeholder." + vbCrLf + vbCrLf +
                         ":" + vbTab + "Time separator." + vbCrLf + vbCrLf +
                         "/" + vbTab + "Date separator." + vbCrLf + vbCrLf +
                         "$" + vbTab + "Currency symbol." + vbCrLf + vbCrLf +
                         "<" + vbTab + "Shift down. Converts all characters that follow to lowercase." + vbCrLf + vbCrLf +
                         ">" + vbTab + "Shift up. Converts all characters that follow to uppercase." + vbCrLf + vbCrLf +
                         "|" + vbTab + "Disable a previous shift up or shift down." + vbCrLf + vbCrLf +
                         "\" + vbTab + "Escape. Escapes a mask character, turning it into a literal. '\\' is the " +
                         "escape sequence for a backslash." + vbCrLf + vbCrLf +
                         "All other characters (Literals) All non-mask elements will appear as themselves." +
                         " Literals always occupy a static position in the mask, and cannot be moved or deleted by " +
                         "the user.",
          "Policy Mask Help", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' This function returns a masked textbox ".Text" value that would represent a masked
    ''' value.  This is used in generating the XP formats files.
    ''' </summary>
    ''' <returns>Text string that is the masked equivalent of *.Text</returns>
    ''' <remarks>The algorithm:
    ''' 1. returns a mask equivalent of that value.  Note that you can't go from mask 
    ''' back to value as that information is lost.
    ''' </remarks>
    Public Function MaskExample() As String

        ' Builds the sample from Mask alone; Text is never read, and an empty mask gives an empty
        ' string. Example: "(000) \L>LL" becomes "(999) LAA": the escaped L is copied as a
        ' literal, ">" is dropped and each L becomes A.
        Dim sb As New System.Text.StringBuilder()
        Dim i As Integer = 0
        While i < Me.Mask.Length
            Dim ch As Char = Me.Mask(i)
            ' An escape copies the next character unchanged and skips both; a backslash at the
            ' very end fails the length test and is dropped by the Select below.
            If ch = "\"c AndAlso i + 1 < Me.Mask.Length Then
                sb.Append(Me.Mask(i + 1))
                i += 2
                Continue While
            End If
            Select Case ch
                ' Digit placeholders become 9 and letter or character placeholders become A; the 9
                ' and A placeholders themselves fall to Case Else and are copied unchanged.
                Case "0"c, "#"c
                    sb.Append("9"c)
                Case "L"c, "?"c, "&"c, "C"c, "a"c
                    sb.Append("A"c)
                ' Case markers and a trailing backslash produce no output character.
                Case "<"c, ">"c, "|"c, "\"c
                Case Else
                    sb.Append(ch)
            End Select
            i += 1
        End While
        Return sb.ToString()

    End Function

#End Region

End Class
