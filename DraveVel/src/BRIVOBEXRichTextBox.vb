' Keeps a rolling log in a RichTextBox. BRIVOBEXAppendText trims whole entries off the top while
' BRIVOBEXGetLineCount reports the limit reached, then appends the new entry in an optional colour
' and scrolls to it. Entries are counted by line-feed separators: one per entry, or two when
' BRIVOBEXDoubleLineSpacing is set. That setting also decides what the trim removes and what
' ending each append writes, so counts stay right only for text added through BRIVOBEXAppendText.
' The Enabled and Visible flags are plain stored values.
Imports System.ComponentModel

''' <summary>
''' Log box that appends coloured lines and drops the oldest ones so the count never passes
''' BRIVOBEXLineLimit.
''' </summary>
Public Class BRIVOBEXRichTextBox
    Inherits RichTextBox

    'Status Variables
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

    ''' <summary>
    ''' Category groups all twelve flags under one heading in the property grid.
    ''' </summary>
    <Category("Status Variables")>
    Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _EnabledIn_Ignore = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBlank = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal value As Boolean)
            _EnabledInCreating = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal value As Boolean)
            _EnabledInDisabled = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInEditing = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _VisibleIn_Ignore = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBlank = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBrowsing = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal value As Boolean)
            _VisibleInCreating = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal value As Boolean)
            _VisibleInDisabled = value
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInEditing = value
        End Set
    End Property


    ''' <summary>
    ''' Switching this while the box holds text changes how existing entries are counted, since the
    ''' separator sought changes from one Lf to two.
    ''' </summary>
    Private _DoubleLineSpacing As Boolean = False
    Public Property BRIVOBEXDoubleLineSpacing() As Boolean
        Get
            Return Me._DoubleLineSpacing
        End Get
        Set(ByVal value As Boolean)
            Me._DoubleLineSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Must be at least 1. At 0 or below the trimming loop in BRIVOBEXAppendText never ends. After
    ''' an append the box holds at most this many lines: with a limit of 3 and 3 lines present, one
    ''' is removed and one added.
    ''' </summary>
    Private _LineLimit As Integer = 1000
    ''' <summary>
    ''' The setter does no check, and lowering the limit trims the box only on the next append.
    ''' </summary>
    Public Property BRIVOBEXLineLimit() As Integer
        Get
            Return Me._LineLimit
        End Get
        Set(ByVal value As Integer)
            Me._LineLimit = value
        End Set
    End Property

    Public Sub BRIVOBEXAppendText(ByVal inFeedback As String, ByVal inColor As System.Drawing.Color)
        ' Each pass removes one entry and recounts. With the limit at 1000 and 1002 entries
        ' present, three passes run, then the append brings the count back to 1000.
        While BRIVOBEXGetLineCount() >= _LineLimit
            ' StartPoint is the offset just past the first separator, so the selection spans the
            ' first entry with its ending: for "abc" Lf "def" Lf it is 3 + 1 = 4. A separator
            ' exists whenever the loop runs, so IndexOf is not -1 here.
            Dim StartPoint As Integer = Me.Text.IndexOf(IIf(_DoubleLineSpacing, vbLf & vbLf, ControlChars.Lf), 0) + IIf(_DoubleLineSpacing, 2, 1)
            ' SelectedText cannot be replaced while the box is read-only. After any trim the box
            ' is left read-only, whatever it was before.
            Me.ReadOnly = False
            ' Mono moves a selection that already starts at 0 only once the old one is dropped.
            Me.DeselectAll()
            Me.Select(0, StartPoint)
            Me.SelectedText = ""
            Me.ReadOnly = True
        End While


        ' Comparing with Nothing tests for Color.Empty, so that value skips the colour handling.
        If Not inColor = Nothing Then
            ' With the caret at the end, SelectionColor applies to the text AppendText adds rather
            ' than to existing text.
            Me.SelectionStart = Me.Text.Length
            Dim OldColor As Color = Me.ForeColor
            Try
                OldColor = Me.SelectionColor
            Catch ex As NullReferenceException
                ' Mono's RichTextBox cannot read the colour at the very end just after text was
                ' removed above; the box's own colour stands in.
            End Try
            Me.SelectionColor = inColor
            ' The ending must match the separator that BRIVOBEXGetLineCount counts: one Lf, or two
            ' when double-spaced.
            Me.AppendText(inFeedback & vbCrLf & IIf(_DoubleLineSpacing, vbCrLf, ""))
            ' Restoring the colour keeps later typing and plain appends from taking inColor.
            Me.SelectionColor = OldColor
        Else
            Me.AppendText(inFeedback & vbCrLf & IIf(_DoubleLineSpacing, vbCrLf, ""))
        End If

        Me.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Counts separators, not visible lines, so text after the last Lf is ignored and empty text
    ''' gives 0. InStr is 1-based and each search resumes one character past the last match, so "a"
    ''' Lf "b" Lf matches at 2 and 4 and returns 2. In double-spaced mode, three Lf in a row count
    ''' as two separators.
    ''' </summary>
    Public Function BRIVOBEXGetLineCount() As Integer
        Dim i As Integer = 0
        Dim CurrentLoc As Integer = 0

        Do
            CurrentLoc = InStr(CurrentLoc + 1, Me.Text, IIf(_DoubleLineSpacing, vbLf & vbLf, ControlChars.Lf))
            If CurrentLoc = 0 Then Exit Do
            i = i + 1
        Loop
        Return i
    End Function

End Class
