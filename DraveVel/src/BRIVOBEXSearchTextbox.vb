' Pairs a text box with a find button to choose one record through a separate lookup form, holding
' the choice as _SysRef (-1 for none) and _SelectedRow. UpdateControl supplies the caption and the
' lookup form; without a form, DoSearch returns at once. Typing marks the choice stale through
' SelectedItem. When the text box then loses focus, it either clears the choice for blank text or
' clicks btnFind, whose handler runs DoSearch. A change of choice raises
' SelectedItem_BeforeChanged with the old SysRef, then SelectedItem_Changed, and the Enabled and
' Visible flags are copied onto both inner controls.
Imports System.ComponentModel

Public Class BRIVOBEXSearchTextbox
    ''' <summary>
    ''' -1 means no choice. In this class, only DoSearch and the blank-text branch of
    ''' txtTextBox_LostFocus assign it.
    ''' </summary>
    Public _SysRef As Integer = -1
    ''' <summary>
    ''' Holds the underlying DataRow of the lookup form's returned row, or Nothing when that form
    ''' returned none.
    ''' </summary>
    Public _SelectedRow As DataRow

    Public _Caption As String = ""
    Public _SearchMode As Object
    Public _SearchForm As Form = Nothing
    Public _Accept_If_One_Record_Found As Boolean = True
    Public _MultipleSelect As Boolean = True
    Public _OptionalParameter1 As Object = Nothing
    Public _OptionalParameter2 As Object = Nothing
    Public _Textbox_Left_StartingPoint As Integer = -1

    ''' <summary>
    ''' True once the current text has been resolved or cleared. Every text change resets it, which
    ''' makes txtTextBox_LostFocus search again.
    ''' </summary>
    Public SelectedItem As Boolean = False
    ''' <summary>
    ''' Raised before _SysRef is overwritten and passed the old value; each change is followed by
    ''' SelectedItem_Changed.
    ''' </summary>
    Public Event SelectedItem_BeforeChanged(ByVal OldSysRef As Integer)
    Public Event SelectedItem_Changed()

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
    ''' Each setter stores the flag and copies it onto txtTextBox and btnFind. The getter reads only
    ''' the stored copy, so a flag set directly on an inner control is not seen here.
    ''' </summary>
    <Category("Status Variables")>
    Public Property EnabledIn_Ignore() As Boolean
        Get
            Return _EnabledIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _EnabledIn_Ignore = value
            Me.txtTextBox.EnabledIn_Ignore = _EnabledIn_Ignore
            Me.btnFind.EnabledIn_Ignore = _EnabledIn_Ignore
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInBlank() As Boolean
        Get
            Return _EnabledInBlank
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBlank = value
            Me.txtTextBox.EnabledInBlank = _EnabledInBlank
            Me.btnFind.EnabledInBlank = _EnabledInBlank
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInBrowsing() As Boolean
        Get
            Return _EnabledInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInBrowsing = value
            Me.txtTextBox.EnabledInBrowsing = _EnabledInBrowsing
            Me.btnFind.EnabledInBrowsing = _EnabledInBrowsing
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInCreating() As Boolean
        Get
            Return _EnabledInCreating
        End Get
        Set(ByVal value As Boolean)
            _EnabledInCreating = value
            Me.txtTextBox.EnabledInCreating = _EnabledInCreating
            Me.btnFind.EnabledInCreating = _EnabledInCreating
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInDisabled() As Boolean
        Get
            Return _EnabledInDisabled
        End Get
        Set(ByVal value As Boolean)
            _EnabledInDisabled = value
            Me.txtTextBox.EnabledInDisabled = _EnabledInDisabled
            Me.btnFind.EnabledInDisabled = _EnabledInDisabled
        End Set
    End Property

    <Category("Status Variables")>
    Public Property EnabledInEditing() As Boolean
        Get
            Return _EnabledInEditing
        End Get
        Set(ByVal value As Boolean)
            _EnabledInEditing = value
            Me.txtTextBox.EnabledInEditing = _EnabledInEditing
            Me.btnFind.EnabledInEditing = _EnabledInEditing
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleIn_Ignore() As Boolean
        Get
            Return _VisibleIn_Ignore
        End Get
        Set(ByVal value As Boolean)
            _VisibleIn_Ignore = value
            Me.txtTextBox.VisibleIn_Ignore = _VisibleIn_Ignore
            Me.btnFind.VisibleIn_Ignore = _VisibleIn_Ignore
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInBlank() As Boolean
        Get
            Return _VisibleInBlank
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBlank = value
            Me.txtTextBox.VisibleInBlank = _VisibleInBlank
            Me.btnFind.VisibleInBlank = _VisibleInBlank
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInBrowsing() As Boolean
        Get
            Return _VisibleInBrowsing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInBrowsing = value
            Me.txtTextBox.VisibleInBrowsing = _VisibleInBrowsing
            Me.btnFind.VisibleInBrowsing = _VisibleInBrowsing
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInCreating() As Boolean
        Get
            Return _VisibleInCreating
        End Get
        Set(ByVal value As Boolean)
            _VisibleInCreating = value
            Me.txtTextBox.VisibleInCreating = _VisibleInCreating
            Me.btnFind.VisibleInCreating = _VisibleInCreating
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInDisabled() As Boolean
        Get
            Return _VisibleInDisabled
        End Get
        Set(ByVal value As Boolean)
            _VisibleInDisabled = value
            Me.txtTextBox.VisibleInDisabled = _VisibleInDisabled
            Me.btnFind.VisibleInDisabled = _VisibleInDisabled
        End Set
    End Property

    <Category("Status Variables")>
    Public Property VisibleInEditing() As Boolean
        Get
            Return _VisibleInEditing
        End Get
        Set(ByVal value As Boolean)
            _VisibleInEditing = value
            Me.txtTextBox.VisibleInEditing = _VisibleInEditing
            Me.btnFind.VisibleInEditing = _VisibleInEditing
        End Set
    End Property


    ''' <summary>
    ''' Supplies _SearchForm, so it must run before any search. MultipleSelect defaults to False
    ''' although the field starts True, so a call that omits it turns the field off.
    ''' _Textbox_Left_StartingPoint is stored before the caption so that Label1_TextChanged, fired
    ''' by a changed caption, uses the new width.
    ''' </summary>
    Public Sub UpdateControl(ByVal inCaption As String, ByVal inSearchMode As Object,
                             ByVal inSearchForm As Form, Optional ByVal inAccept_If_One_Record_Found As Boolean = True,
                             Optional ByVal inTextbox_Left_StartingPoint As Integer = -1,
                             Optional ByVal inLabelVisible As Boolean = True, Optional ByVal MultipleSelect As Boolean = False)
        Me._Caption = inCaption
        Me._SearchMode = inSearchMode
        Me._SearchForm = inSearchForm
        Me._Accept_If_One_Record_Found = inAccept_If_One_Record_Found
        Me._Textbox_Left_StartingPoint = inTextbox_Left_StartingPoint
        Me._MultipleSelect = MultipleSelect

        Me.Label1.Text = Me._Caption
        Me.Label1.Visible = inLabelVisible
    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        DoSearch(False, False)
    End Sub

    Private Sub txtTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTextBox.KeyDown
        ' Enter does not search directly: moving focus to btnFind makes the text box lose focus,
        ' and txtTextBox_LostFocus starts the search.
        If e.KeyCode = Keys.Enter Then
            btnFind.Focus()
        End If
    End Sub

    Private Sub txtTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.LostFocus
        ' Acts only when the text changed since the last choice, so leaving the box unedited does
        ' nothing.
        If Me.SelectedItem = False Then
            If txtTextBox.Text.Trim = "" Then
                ' Blank text clears the choice without opening the lookup form.
                RaiseEvent SelectedItem_BeforeChanged(Me._SysRef)
                Me._SysRef = -1
                RaiseEvent SelectedItem_Changed()
                Me.SelectedItem = True
            ElseIf btnFind.Enabled = True Then
                ' The text box takes focus back before btnFind is clicked, so the search starts
                ' from this field instead of from where focus was moving.
                txtTextBox.Focus()
                btnFind.PerformClick()
            End If
        End If
    End Sub

    Private Sub txtTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextBox.TextChanged
        Me.SelectedItem = False
    End Sub

    Private Sub Label1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.SizeChanged
        ' -1 leaves the label as designed. Otherwise AutoSize is turned off so the label keeps the
        ' forced width of _Textbox_Left_StartingPoint pixels.
        If Me._Textbox_Left_StartingPoint > -1 Then
            Label1.AutoSize = False
            Label1.Padding = New Padding(Label1.Padding.Left, Label1.Padding.Top, 0, Label1.Padding.Bottom)

            ' The comparison ends the recursion: setting Size raises SizeChanged again, and that
            ' second pass finds the width already equal.
            If Not Label1.Size.Width = Me._Textbox_Left_StartingPoint Then
                Label1.Size = New Size(Me._Textbox_Left_StartingPoint, Label1.Size.Height)
            End If
        End If
        Me.Refresh()
    End Sub

    Private Sub Label1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
        If Me._Textbox_Left_StartingPoint > -1 Then
            Label1.AutoSize = False
            Label1.Padding = New Padding(Label1.Padding.Left, Label1.Padding.Top, 0, Label1.Padding.Bottom)

            If Not Label1.Size.Width = Me._Textbox_Left_StartingPoint Then
                Label1.Size = New Size(Me._Textbox_Left_StartingPoint, Label1.Size.Height)
            End If
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Looks the typed text up in _SearchForm, a lookup form that returns a row (such as a
    ''' BRIVOBEXFrmViewTable opened to return the SysRef): one match is taken at once when
    ''' _Accept_If_One_Record_Found, otherwise the list is shown to pick from. inShowAll searches with
    ''' no filter. When nothing is picked the selection is cleared, unless inKeepSelectionIfNoneFound.
    ''' </summary>
    Private Sub DoSearch(ByVal inShowAll As Boolean, ByVal inKeepSelectionIfNoneFound As Boolean)
        ' The form is used late-bound and must expose _SysRef, _SelectedRow, SearchAndGo,
        ' txtFilter and btnSearch, or the call fails at run time.
        If _SearchForm Is Nothing Then Exit Sub
        Dim searchForm As Object = _SearchForm
        Dim filter As String = If(inShowAll, "", txtTextBox.Text.Trim)
        ' Resetting both results first keeps values left from an earlier use of the same form from
        ' being read as this search's result.
        searchForm._SysRef = -1
        searchForm._SelectedRow = Nothing
        If _Accept_If_One_Record_Found Then
            searchForm.SearchAndGo(filter)
        Else
            searchForm.txtFilter.Text = filter
            searchForm.btnSearch.PerformClick()
            ' ShowDialog blocks until the form closes, so the results read below reflect the
            ' user's pick.
            searchForm.ShowDialog()
        End If

        ' The form's _SysRef goes through NVL with -1 as the fallback and is converted to Integer.
        Dim newSysRef As Integer = CInt(RalnoTor.BRIVOBEXBaseClass.NVL(searchForm._SysRef, -1))
        ' Only with inKeepSelectionIfNoneFound does an empty result keep the current choice and
        ' raise no events. Otherwise an empty result replaces the choice with -1.
        If newSysRef = -1 AndAlso searchForm._SelectedRow Is Nothing AndAlso inKeepSelectionIfNoneFound Then Exit Sub

        RaiseEvent SelectedItem_BeforeChanged(Me._SysRef)
        Me._SysRef = newSysRef
        Me._SelectedRow = Nothing
        If searchForm._SelectedRow IsNot Nothing Then
            ' The form's row must carry a DataRowView in ListObject, and its DataRow is what gets
            ' kept.
            Me._SelectedRow = CType(searchForm._SelectedRow.ListObject, DataRowView).Row
        End If
        ' Marking the choice settled stops txtTextBox_LostFocus from searching again until the
        ' text is edited.
        Me.SelectedItem = True
        RaiseEvent SelectedItem_Changed()
    End Sub

    Private Sub TabOut()
        ' Focusing btnFind first makes the sent Tab move on from the button to the next control in
        ' tab order.
        Me.btnFind.Focus()
        My.Computer.Keyboard.SendKeys("{TAB}")
    End Sub
End Class
