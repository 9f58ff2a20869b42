Imports RalnoTor.LoggedUser
Imports RalnoTor.BRIVOBEXBaseClass
Imports RalnoTor

Imports Infragistics.Win.UltraWinGrid

Public Class BRIVOBEXFrmViewTable

    Private _StoredProcedure As String = ""
    Private _DataTable As New DataTable
    Private _DataSet As New DataSet

    ''' <summary>
    ''' Only this instance's type, ProductName and Name are used. GridDoubleClick creates and shows
    ''' a fresh instance, not this one.
    ''' </summary>
    Private _DoubleClick_OpenForm As Form = Nothing 'Sniplet should be created on DoubleClick to open in a new form ....
    Private _Modal_And_Return_SysRef As Boolean = False 'Modal if True, so able to return Selected Row back.
    '
    Private _SpecificSearchField As String = ""
    Private _SpecificSearchField_UpperCase As Boolean = False
    '
    Private _HideSysRef As Boolean = True
    Private _HideValidDates As Boolean = True
    Private _HideEffectDates As Boolean = True
    '
    'Method 1 to grab data
    '   1) call this constructor and send  Stored Procedure name
    Public Sub New(ByVal inFormName As String, _
                   ByVal inStoredProcedure_Name As String, _
                   Optional ByVal inDoubleClick_OpenForm As Form = Nothing, _
                   Optional ByVal inModal_And_Return_SysRef As Boolean = False, _
                   Optional ByVal inSpecificSearchField As String = "", _
                   Optional ByVal inSpecificSearchField_UpperCase As Boolean = True, _
                   Optional ByVal inWindowState As FormWindowState = FormWindowState.Maximized, _
                   Optional ByVal inFilterCaption As String = "", _
                   Optional ByVal inHideSysRef As Boolean = True, _
                   Optional ByVal inHideValidDates As Boolean = True, _
                   Optional ByVal inHideEffectDates As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _StoredProcedure = inStoredProcedure_Name
        ' With both of these Nothing, Search always takes the stored-procedure branch.
        _DataTable = Nothing
        _DataSet = Nothing
        _DoubleClick_OpenForm = inDoubleClick_OpenForm
        _Modal_And_Return_SysRef = inModal_And_Return_SysRef
        _SpecificSearchField = inSpecificSearchField
        _SpecificSearchField_UpperCase = inSpecificSearchField_UpperCase
        _HideSysRef = inHideSysRef
        _HideValidDates = inHideValidDates
        _HideEffectDates = inHideEffectDates

        ' The caption label appears only when a caption is given.
        If inFilterCaption <> "" Then
            lblSearchIn.Text = "Searches in " & inFilterCaption
            lblSearchIn.Visible = True
        Else
            lblSearchIn.Visible = False
        End If

        Me.Text = inFormName
        Me.WindowState = inWindowState
        '
        'VIEW TOP X VALUE
        lblViewTop1.Visible = True
        lblViewTop2.Visible = True
        txtViewTop.Visible = True
        '
        'SPECIFIC FILTERS
        If inSpecificSearchField <> "" Then
            lblSpecific.Text = inSpecificSearchField
            lblSpecific.Visible = True
            txtSpecificFilter.Visible = True
            If _SpecificSearchField_UpperCase = True Then
                txtSpecificFilter.CharacterCasing = CharacterCasing.Upper
            End If
        Else
            lblSpecific.Visible = False
            txtSpecificFilter.Visible = False
        End If
        '
    End Sub
    '
    'Method 2 to grab data
    '   1) call this constructor and send a DataTable
    Public Sub New(ByVal inFormName As String, _
                   ByVal inDataTable As DataTable, _
                   Optional ByVal inDoubleClick_OpenForm As Form = Nothing, _
                   Optional ByVal inModal_And_Return_SysRef As Boolean = False, _
                   Optional ByVal inWindowState As FormWindowState = FormWindowState.Maximized, _
                Optional ByVal inHideSysRef As Boolean = True, _
                Optional ByVal inHideValidDates As Boolean = True, _
                Optional ByVal inHideEffectDates As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _StoredProcedure = ""
        _DataTable = inDataTable
        _DataSet = Nothing
        _DoubleClick_OpenForm = inDoubleClick_OpenForm
        _Modal_And_Return_SysRef = inModal_And_Return_SysRef
        Me.Text = inFormName
        Me.WindowState = inWindowState
        _HideSysRef = inHideSysRef
        _HideValidDates = inHideValidDates
        _HideEffectDates = inHideEffectDates
        '
        'VIEW TOP X VALUE
        lblViewTop1.Visible = False
        lblViewTop2.Visible = False
        txtViewTop.Visible = False
        '
        If _DataTable IsNot Nothing Then
            Search()
            Label1.Visible = False
            txtFilter.Visible = False
            lblSpecific.Visible = False
            txtSpecificFilter.Visible = False
            btnSearch.Visible = False
            btnShowAll.Visible = False
        End If
    End Sub
    '
    'Method 3 to grab data
    '   1) call this constructor and send a DataSet
    Public Sub New(ByVal inFormName As String, _
                   ByVal inDataSet As DataSet, _
                   Optional ByVal inDoubleClick_OpenForm As Form = Nothing, _
                   Optional ByVal inModal_And_Return_SysRef As Boolean = False, _
                   Optional ByVal inWindowState As FormWindowState = FormWindowState.Maximized, _
                Optional ByVal inHideSysRef As Boolean = True, _
                Optional ByVal inHideValidDates As Boolean = True, _
                Optional ByVal inHideEffectDates As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _StoredProcedure = ""
        _DataSet = inDataSet
        _DataTable = Nothing
        _DoubleClick_OpenForm = inDoubleClick_OpenForm
        _Modal_And_Return_SysRef = inModal_And_Return_SysRef
        Me.Text = inFormName
        Me.WindowState = inWindowState
        _HideSysRef = inHideSysRef
        _HideValidDates = inHideValidDates
        _HideEffectDates = inHideEffectDates
        '
        'VIEW TOP X VALUE
        lblViewTop1.Visible = False
        lblViewTop2.Visible = False
        txtViewTop.Visible = False
        '
        If _DataSet IsNot Nothing Then
            Search()
            Label1.Visible = False
            txtFilter.Visible = False
            lblSpecific.Visible = False
            txtSpecificFilter.Visible = False
            btnSearch.Visible = False
            btnShowAll.Visible = False
        End If
    End Sub
    '
    Private Sub BRIVOBEXFrmViewTable_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '
        If txtSpecificFilter.Visible = True Then
            txtSpecificFilter.Focus()
        Else
            If txtFilter.Visible = True Then
                txtFilter.Focus()
            Else
                txtFilterGrid.Visible = True
                txtFilterGrid.Focus()
            End If
        End If

        'Sniplet to display visual indictators as per different Product login.
        UpdateAppSpecificDisplay()

    End Sub
    '
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Search()
    End Sub
    '
    'For a given filter, Search & if only one row returned, close this form ...
    Public Sub SearchAndGo(ByVal inFilter As String)

        ' The specific field is tried first. If it finds no rows it is cleared and the same text
        ' is retried as the general filter.
        If _SpecificSearchField <> "" Then
            txtSpecificFilter.Text = inFilter
            Search()
            If BrivobexBaseGrid1.Grid.Rows.Count <= 0 Then
                txtSpecificFilter.Text = ""
                txtFilter.Text = inFilter
                Search()
            End If
        Else
            txtFilter.Text = inFilter
            Search()
        End If

        ' Exactly one match skips the list and acts as if that row were double-clicked. Zero or
        ' several matches fall through to showing the form.
        If BrivobexBaseGrid1.Grid.Rows.Count = 1 Then
            If _DoubleClick_OpenForm IsNot Nothing Or _Modal_And_Return_SysRef Then
                GridDoubleClick(BrivobexBaseGrid1.Grid.Rows(0))
                Try
                    Me.Close()
                Catch ex As Exception

                End Try
            Else
                ' With one row but neither an open-form nor a return option, there is nothing to
                ' act on, so the list is just shown.
                Me.Show()
            End If
        Else
            ' Shown modally only when a row must be returned, so the caller blocks until the user
            ' picks one.
            If _Modal_And_Return_SysRef Then
                'Resolve - Due to Caption on form, populated at same time as search fields,
                ' IF the Caption Filter Search is visible AND user searches a LOADED caption form with 1 row result 
                ' the caption is populated, but form not closed as no event triggered.
                Me.ShowDialog()
            Else
                Me.Show()
            End If
        End If

    End Sub
    '
    Private Sub Search()
        '
        Me.Cursor = Cursors.WaitCursor
        '
        dtGrid = New DataTable
        '
        If _StoredProcedure <> "" Then
            ' A blank Top box resets to 100 before it is sent as the Top parameter.
            If txtViewTop.brivobexText.Trim = "" Then txtViewTop.brivobexText = 100
            If _SpecificSearchField <> "" Then
                Dim inParameters(,) As Object = _
                       {
                            {"SpecificFilter", DbType.String, txtSpecificFilter.Text.Trim}, _
                            {"Filter", DbType.String, "%" & txtFilter.Text.Trim & "%"}, _
                            {"Top", DbType.Int32, txtViewTop.brivobexText.Trim}, _
                            {"ValidDate", DbType.DateTime, DBNull.Value} _
                       }
                dtGrid = RalnoTor.BRIVOBEXBaseClass.GetList(_StoredProcedure, inParameters, Nothing, Nothing, 60, False, "", Nothing, "ConnectionString")
            Else
                Dim inParameters(,) As Object = _
                       {
                            {"Filter", DbType.String, "%" & txtFilter.Text.Trim & "%"}, _
                            {"Top", DbType.Int32, txtViewTop.brivobexText.Trim}, _
                            {"ValidDate", DbType.DateTime, DBNull.Value} _
                       }
                dtGrid = RalnoTor.BRIVOBEXBaseClass.GetList(_StoredProcedure, inParameters, Nothing, Nothing, 60, False, "", Nothing, "ConnectionString")
            End If
            BrivobexBaseGrid1.DataSource = dtGrid
        ElseIf _DataTable IsNot Nothing Then
            dtGrid = _DataTable
            BrivobexBaseGrid1.DataSource = dtGrid
        ElseIf _DataSet IsNot Nothing Then
            ' dtGrid refers only to the first table for row counts and staff removal, while the
            ' grid is bound to the whole DataSet.
            dtGrid = _DataSet.Tables(0)
            BrivobexBaseGrid1.DataSource = _DataSet
        End If

        'Hide Unwanted columns
        If dtGrid.Rows.Count > 0 Then
            BrivobexBaseGrid1.hideUnwantedCols(_HideSysRef, _HideValidDates, _HideEffectDates)
        End If


        'Added Cell Click ACtion because otherwise cannot tab into the textboxes if cell filter button displayed ..
        BrivobexBaseGrid1.Grid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        'Resolve to compliment Cell selection which result in not the right cell Value passed through from grid.
        BrivobexBaseGrid1.Grid.DisplayLayout.Override.SelectTypeCell = SelectType.[Default]

        '----------------------------------------------
        'Sniplet to set the Hearder coulour to Grey
        For iBands As Integer = 0 To BrivobexBaseGrid1.Grid.DisplayLayout.Bands.Count - 1

            BrivobexBaseGrid1.Grid.DisplayLayout.Bands(iBands).Override.HeaderAppearance.BackColor = Color.Gray
            BrivobexBaseGrid1.Grid.DisplayLayout.Bands(iBands).Override.HeaderAppearance.BackColor2 = Color.Gray
            BrivobexBaseGrid1.Grid.DisplayLayout.Bands(iBands).Override.HeaderAppearance.ForeColor = Color.White

        Next iBands
        '----------------------------------------------
        '
        Me.Cursor = Cursors.Default
        '
    
        'Sniplet to auto focus on the first row so that it needs only user need only hits Enter to auto trigger a double click event thereby avoiding mouse click...

        If dtGrid.Rows.Count > 0 Then
            ' Runs only when rows exist.
            BrivobexBaseGrid1.Focus()
            BrivobexBaseGrid1.Grid.Rows(0).Activate()
            BrivobexBaseGrid1.Grid.Rows(0).Selected = True
            ' Colours are re-applied after every search that returns rows, since rebinding the
            ' grid drops the earlier row formatting.
            UpdateAppSpecificDisplay()
        End If

    End Sub
    '
    Private Sub txtSpecificFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSpecificFilter.KeyDown
        If e.KeyCode = Keys.Enter Then btnSearch.PerformClick()
    End Sub
    '
    Private Sub txtFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFilter.KeyDown
        If e.KeyCode = Keys.Enter Then btnSearch.PerformClick()
    End Sub
    '
    Private Sub btnShowAll_Click(sender As Object, e As EventArgs) Handles btnShowAll.Click
        ' Only the general filter is cleared. Any specific filter text still applies to Show All.
        txtFilter.Text = ""
        btnSearch.PerformClick()
    End Sub
    '
    'Grab the double click event trigerred from the grid, and may throw back the
    '   - Selected row of datatable, OR
    '   - SysRef of the Selected Row, ONLY IF SysRef column exists in the DataTable, 
    '       - If NOT False, If If_SysRef is set to False ...
    Public _SysRef As Object = -1
    '
    'Send back the entire row after a doubleclick if Modal_And_Return_SysRef is TRUE or 
    'a Relevant form if sniplet triggered to open up the relevant form ...
    Public _SelectedRow As UltraGridRow = Nothing

    ''' <summary>
    ''' Shared by Search, the staff-row removal and the colour pass. It always holds the table
    ''' currently bound, or the first table of a DataSet.
    ''' </summary>
    Private dtGrid As New DataTable

    Private Sub BrivobexBaseGrid1_BRIVOBEXGridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal e As MouseEventArgs) Handles BrivobexBaseGrid1.BRIVOBEXGridDoubleClick
        GridDoubleClick(GridRow)
    End Sub
    '
    Private Function MaxConstructorParams(ByVal inType As Type) As Integer
        Dim iMax As Integer = 0
        For Each c As System.Reflection.ConstructorInfo In inType.GetConstructors()
            If c.GetParameters().Length > iMax Then iMax = c.GetParameters().Length
        Next
        Return iMax
    End Function
    '
    Private Sub GridDoubleClick(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow)
        '
        'This wull trigger if some other form has called this form and requested to call a detailed Form on DoubleClick of a row ...
        Try
            If _DoubleClick_OpenForm IsNot Nothing Then
                Dim ChildFormType As Type = _DoubleClick_OpenForm.GetType()
                Dim _ChildForm As Object = New Object
                Dim ConstructorParameters() As Object
                Dim i As Integer = 0
                ' Try the parameterless constructor first, then constructors taking i + 1
                ' arguments, all Nothing. For example, on the pass where i = 2 it tries a
                ' three-argument constructor with three Nothing values. The parameterless attempt
                ' is repeated on every pass, and the loop exits on the first CreateInstance that
                ' succeeds.
                Do
                    ReDim ConstructorParameters(i)
                    Try
                        _ChildForm = Activator.CreateInstance(ChildFormType) 'Call the no parameter constructor, if available ....
                        Exit Do
                    Catch ex As Exception
                    End Try
                    Try
                        _ChildForm = Activator.CreateInstance(ChildFormType, ConstructorParameters)
                        Exit Do
                    Catch ex As Exception
                        i = i + 1
                        If i >= MaxConstructorParams(ChildFormType) Then Throw
                    End Try
                Loop

                'Send parameter ....
                _ChildForm.mLoad(GridRow.Cells("SysRef").Value)

                _ChildForm.MdiParent = Me.MdiParent
                _ChildForm.Show()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Encounterred while opening the Form", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        '

        'The double click of a row should trigger only one row to be returned either the row_SysRef OR the row_SelectedRow
        Try
            ' Runs after the open-form block, so a caller that sets both options gets a child form
            ' opened and this dialog closed with the row returned.
            If _Modal_And_Return_SysRef Then 'Do it only if modal and want to return Selected Rows ! 
                Try
                    If GridRow.Cells.Exists("SysRef") Then 'CHECK IF SYSREF IS IN DATATABLE OR AN EXTRA EDIT COLUMN ADDED BY USER
                        _SysRef = GridRow.Cells("SysRef").Value
                    Else
                        ' -1 tells the caller that no SysRef column was found. _SelectedRow is
                        ' still set, so the whole row can be read instead.
                        _SysRef = -1
                    End If
                Catch ex As Exception
                    _SysRef = -1
                End Try

                _SelectedRow = GridRow 'SEND BACK THE WHOLE DATA ...

                ' Setting DialogResult before Close is what lets a ShowDialog caller see OK and
                ' then read _SysRef and _SelectedRow.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            End If
        Catch ex As Exception

        End Try
        '
    End Sub
    '
    ''
    'Sniplet to display visual indictators as per different Product login.
    Private Sub UpdateAppSpecificDisplay()

        'SNIPLET START
        If _DoubleClick_OpenForm Is Nothing = False Then
            'Compare Form name adn Product Name
            If _DoubleClick_OpenForm.ProductName = "UILib_ZENDENIAClaims" And _DoubleClick_OpenForm.Name = "Form_Claim_Alternative" Then

                'Sniplet to allow colour key indicators to be displayed in order to easily idnetify and differentiate currently displayed VIP clients ...
                'VIPs are currently indicators wth GREEN in Text, captions and form header
                '
                'Sniplet to allow colour key indicators to be displayed in order to easily idnetify and differentiate currently displayed Bad & Fraudulent clients ... 
                'Bad Claims are currently indicators wth Red in Text, captions and form header
                'Fraudulent is currently indicators wth Red in Text, captions and form header

                'VIP
                pnlColourKey1.Visible = True
                lblColourKey1.Visible = True
                lblColourKey1.ForeColor = Color.Green
                lblColourKey1.Text = "VIP"
                lblColourKey1.BringToFront()

                'Bad Claims
                pnlColourKey2.Visible = True
                lblColourKey2.Visible = True
                lblColourKey2.ForeColor = Color.Red
                lblColourKey2.Text = "Bad Claims"
                lblColourKey2.BringToFront()

                'Fraud Warning
                pnlColourKey3.Visible = True
                lblColourKey3.Visible = True
                lblColourKey3.ForeColor = Color.Red
                lblColourKey3.Text = "Fraud"
                lblColourKey3.BringToFront()

                pnlColourKey4.Visible = True
                lblColourKey4.Visible = True
                lblColourKey4.ForeColor = Color.Blue
                lblColourKey4.Text = "None"
                lblColourKey4.BringToFront()

                ' Users without the View Staff Claims right do not see rows flagged as staff.
                If CurrentUser.GetUserRights("Root", "ViewStaffClaims", "View Staff Claims", False) = False Then
                    If dtGrid.Rows.Count > 0 Then

                        Dim iReverse As Integer
                        ' Walks backwards so that removing a row does not shift the index of rows
                        ' still to be visited.
                        For iReverse = dtGrid.Rows.Count - 1 To 0 Step -1
                            If NVL(dtGrid.Rows(iReverse)("Staff"), 0) = 1 Then 'ASSUME NO ACCESS TO STAFF CLAIMS AND REMOVE STAFF CLAIMS FROM DTGRID
                                ' dtGrid is the bound table, so the grid drops the row too. In
                                ' DataTable mode this is the caller's own DataTable, so the row is
                                ' removed there as well.
                                dtGrid.Rows.Remove(dtGrid.Rows(iReverse))
                            End If
                        Next iReverse

                    End If
                End If

                If BrivobexBaseGrid1.Grid.Rows.Count > 0 Then
                    'Alternative Flagging of colour.
                    BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("ClientReferral").Hidden = True
                    Dim myRowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator = BrivobexBaseGrid1.Grid.Rows.GetEnumerator()
                    Dim SubCategoryValue As Object
                    '
                    While myRowEnum.MoveNext()
                        Dim row As UltraGridRow = myRowEnum.Current
                        ' A null becomes -1, which matches no branch, so that row keeps its
                        ' default colour. Codes 1 and 2 are both red, matching the Bad Claims and
                        ' Fraud keys. 0 is blue for None and 3 is green for VIP.
                        SubCategoryValue = IIf(row.Cells("ClientReferral").Value Is DBNull.Value, -1, row.Cells("ClientReferral").Value)
                        If SubCategoryValue = 0 Then
                            BrivobexBaseGrid1.ChangeRow_Forecolor(row, Color.Blue)
                        ElseIf SubCategoryValue = 1 Then
                            BrivobexBaseGrid1.ChangeRow_Forecolor(row, Color.Red)
                        ElseIf SubCategoryValue = 2 Then
                            BrivobexBaseGrid1.ChangeRow_Forecolor(row, Color.Red)
                        ElseIf SubCategoryValue = 3 Then
                            BrivobexBaseGrid1.ChangeRow_Forecolor(row, Color.Green)
                        End If
                    End While
                End If

            ElseIf _DoubleClick_OpenForm.ProductName = "dVCMS" And _DoubleClick_OpenForm.Name = "Contract" Then
                '
                'Sniplet to allow colour key indicators to be displayed in order to easily idnetify and differentiate currently displayed Vet Practices which are flagged for 'ON HOLD & STOP' ....
                '
                'On Hold
                pnlColourKey1.Visible = True
                lblColourKey1.Visible = True
                lblColourKey1.ForeColor = Color.Black
                lblColourKey1.BackColor = Color.Red
                pnlColourKey1.BackColor = Color.Red
                lblColourKey1.Text = "On Hold" 'Hardcoded
                lblColourKey1.BringToFront()

                If BrivobexBaseGrid1.Grid.Rows.Count > 0 Then
                    'Alternative Flagging of colour.
                    BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("OnHold").Hidden = True
                    Dim myRowEnum As Infragistics.Win.UltraWinGrid.RowEnumerator = BrivobexBaseGrid1.Grid.Rows.GetEnumerator()
                    Dim OnHoldValue As Object
                    '
                    While myRowEnum.MoveNext()
                        Dim row As UltraGridRow = myRowEnum.Current
                        ' A null OnHold is treated as not on hold and gets a white background.
                        OnHoldValue = IIf(row.Cells("OnHold").Value Is DBNull.Value, False, row.Cells("OnHold").Value)
                        If OnHoldValue = True Then
                            BrivobexBaseGrid1.ChangeRow_Backcolor(row, Color.Red)
                        ElseIf OnHoldValue = False Then
                            BrivobexBaseGrid1.ChangeRow_Backcolor(row, Color.White)
                        End If
                    End While
                End If

                'ENd Sniplet

            End If
        End If
        'SNIPLET END
        ''

    End Sub

    '
    Private Sub txtFilterGrid_TextChanged(sender As Object, e As EventArgs) Handles txtFilterGrid.TextChanged

        For Each row As UltraGridRow In BrivobexBaseGrid1.Grid.Rows

            ' Clearing the box unhides every row.
            If txtFilterGrid.Text = "" Then
                row.Hidden = False
            Else
                Dim bMatchFound As Boolean = False
                ' Checks every band-0 column, whether shown or not. A row stays visible if any
                ' cell contains the typed text.
                For Each mColumns As UltraGridColumn In BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns
                    If String_Contains(row.Cells(mColumns).Value, txtFilterGrid.Text, False) Then
                        bMatchFound = True
                        Exit For
                    End If
                Next
                row.Hidden = Not bMatchFound
            End If

        Next

    End Sub
    '
    Private Sub txtFilterGrid_KeyDown(sender As Object, e As KeyEventArgs) Handles txtFilterGrid.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Marks Enter as handled so the text box does not act on it; the key only moves the
            ' selection.
            e.Handled = True

            'SELECT THE FIRST VISIBLE ROW .....

            Me.BrivobexBaseGrid1.Focus()
            For Each row As UltraGridRow In BrivobexBaseGrid1.Grid.Rows
                If Not row.Hidden Then
                    ' Activates the first row the filter left visible, so a further Enter on the
                    ' grid can open it.
                    row.Activate()
                    Exit Sub
                End If
            Next

        End If
    End Sub
End Class
