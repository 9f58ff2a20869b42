' Runs a stored procedure the user picks and shows its result set. The constructor fills the
' procedure drop-down, either from a listing procedure that returns Procedure and Description
' columns or straight from sys.procedures. Each change of selection rebuilds the parameter grid
' from sys.parameters, with an added skip flag. On Generate, the unskipped grid rows are packed
' into a name, type and value array and passed with the procedure name to the base class, and the
' returned table is bound to the results grid. Every query on this form uses the same connection
' name and timeout fields.
Imports RalnoTor
Imports System.Data
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class GenericReportingTool

    ''' <summary>
    ''' Name of the procedure that lists the runnable procedures. When it is empty, InitCombos reads
    ''' the names from sys.procedures instead.
    ''' </summary>
    Dim spGetProcedures As String

    Dim Connection As String = "MIB_DB"
    Dim ConnectionTimeout As Integer = 900

    ''' <summary>
    ''' InitializeComponent must run first, because InitCombos binds to the drop-down it creates.
    ''' Passing an empty string for spGetProcedures switches the list to all names in
    ''' sys.procedures.
    ''' </summary>
    Public Sub New(Optional ByVal spGetProcedures As String = "sp_GetGenericReportingProcedures", Optional ByVal useAutoComplete As Boolean = True)
        Me.InitializeComponent()
        Me.spGetProcedures = spGetProcedures
        InitCombos(useAutoComplete)
        Me.SetStatustoBrowse(True)
    End Sub

    'Behaviors
    Public Sub InitCombos(ByVal autocomplete As Boolean)
        'This method of populating drop downs for this page is quicker where complex joins are unnecessary
        Dim dtProcedures As New DataTable
        Dim strDescs As New AutoCompleteStringCollection
        ' With no listing procedure and autocomplete off, nothing is queried. The table stays
        ' empty, the drop-down stays unbound, and the autocomplete step below is skipped.
        If String.IsNullOrEmpty(Me.spGetProcedures) Then
            'Alternate method of retrieving procedures from base sql database
            If (autocomplete) Then
                ' The name is used as both display text and value, so the name that gets executed
                ' is the raw procedure name.
                Dim sqlQuery As String = "SELECT sp.Name as Description FROM sys.procedures sp"
                dtProcedures = RalnoTor.BRIVOBEXBaseClass.GetList2(sqlQuery, Nothing, Me.Connection, False, Me.ConnectionTimeout, "", "SQL", Nothing, "ConnectionString")
                Me.cmbStoredProcedures.DisplayMember = "Description"
                Me.cmbStoredProcedures.ValueMember = "Description"
                Me.cmbStoredProcedures.DataSource = dtProcedures
            End If
        Else
            Dim sqlQuery As String = Me.spGetProcedures 'This should return two columns Procedure (the procedure to run) and Description (the friendly name)
            dtProcedures = RalnoTor.BRIVOBEXBaseClass.GetList(sqlQuery, Nothing, Me.Connection, Me.ConnectionTimeout, False, "", Nothing, "ConnectionString")
            Me.cmbStoredProcedures.DisplayMember = "Description"
            Me.cmbStoredProcedures.ValueMember = "Procedure"
            Me.cmbStoredProcedures.DataSource = dtProcedures
            ' The row-count guard avoids setting index 0 on an empty list. The value-changed
            ' handler then rebuilds the parameter grid for whichever entry ends up selected.
            If dtProcedures.Rows.Count > 0 Then
                Me.cmbStoredProcedures.SelectedIndex = 0
            End If
        End If
        ' Autocomplete is set up whenever rows come back, in either branch; the autocomplete
        ' argument only decides whether sys.procedures is queried. The suggestions are Description
        ' values, so they match the display text.
        If dtProcedures.Rows.Count > 0 Then
            For Each dr As DataRow In dtProcedures.Rows
                strDescs.Add(CStr(dr("Description")))
            Next
            Me.cmbStoredProcedures.AutoCompleteMode = AutoCompleteMode.SuggestAppend
            Me.cmbStoredProcedures.AutoCompleteSource = AutoCompleteSource.CustomSource
            Me.cmbStoredProcedures.AutoCompleteCustomSource = strDescs
        End If

    End Sub

    ''' <summary>
    ''' Lists only the input parameters, with their type name and default_value, in columns named
    ''' Parameter, Type and Value; InitParameterGrid and ExecuteProcedure read these columns by
    ''' name. Each single quote in spName is doubled so the name stays inside the string literal, so
    ''' a'b becomes a''b.
    ''' </summary>
    Public Function GetStoredProcedureParamaters(ByVal spName As String) As DataTable
        'This function gets the parameters for the selected procedure
        Dim sqlQuery As String = "SELECT parm.name AS 'Parameter', typ.name AS 'Type', parm.default_value as 'Value' " &
                                 "FROM sys.procedures sp JOIN sys.parameters parm " &
                                  "ON sp.object_id = parm.object_id " &
                                  "JOIN sys.types typ ON " &
                                  "parm.user_type_id = typ.user_type_id " &
                                  "WHERE sp.name = '" & Replace(spName, "'", "''") & "' AND parm.is_output = 0 "
        Return RalnoTor.BRIVOBEXBaseClass.GetList2(sqlQuery, Nothing, Me.Connection, False, Me.ConnectionTimeout, "", "SQL", Nothing, "ConnectionString")
    End Function

    Public Sub InitParameterGrid()
        'This sub initializes the parameter grid for the selected procedure
        Dim dtParamaters As DataTable = Me.GetStoredProcedureParamaters(CStr(Me.cmbStoredProcedures.SelectedValue))
        ' Every row starts unskipped, so the checks in ExecuteProcedure always see a Boolean. The
        ' caption given to this column below is also the text the cell-update handler matches on.
        Dim dcSkip As New DataColumn("skip", GetType(Boolean))
        dtParamaters.Columns.Add(dcSkip)
        For Each dr As DataRow In dtParamaters.Rows
            dr("skip") = False
        Next
        Me.grdParamaters.DataSource = dtParamaters
        With Me.grdParamaters.Grid.DisplayLayout
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            ' Parameter and Type are shown read-only. Only Value can be edited, and it starts at
            ' the database default.
            .Bands(0).Columns("Parameter").CellClickAction = UltraWinGrid.CellClickAction.EditAndSelectText
            .Bands(0).Columns("Parameter").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("Type").CellClickAction = UltraWinGrid.CellClickAction.EditAndSelectText
            .Bands(0).Columns("Type").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Bands(0).Columns("skip").Header.Caption = "Skip Parameter"
            .Bands(0).Columns("Value").CellClickAction = UltraWinGrid.CellClickAction.Edit
            .Bands(0).Columns("Value").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        End With
    End Sub

    Public Function ExecuteProcedure() As DataTable
        Dim spName As String = CStr(Me.cmbStoredProcedures.SelectedValue)
        If String.IsNullOrEmpty(spName) Then Return Nothing
        'Determine Number of non skip parameters
        Dim iCount As Integer = 0
        ' The first pass counts the unskipped rows to size the array. The second pass must skip
        ' exactly the same rows so that every slot up to i gets filled.
        Dim mainRows As RowEnumerator = Me.grdParamaters.Grid.Rows.GetEnumerator()
        While (mainRows.MoveNext())
            If mainRows.Current.Cells("skip").Value = False Then
                iCount += 1
            End If
        End While
        If iCount > 0 Then
            ' VB array bounds are inclusive, so the count becomes an upper bound. For example,
            ' three unskipped rows give iCount 2 and a 3-by-3 array of name, DbType and value.
            iCount = iCount - 1
            Dim saParams(iCount, 2) As Object
            Dim i As Integer = 0
            For Each uRow As UltraWinGrid.UltraGridRow In Me.grdParamaters.Grid.Rows
                If Not uRow.Cells("skip").Value = True Then
                    Dim formatType As Data.DbType
                    ' SQL type names are mapped to DbType. Smallint and tinyint widen to Int32,
                    ' and any name not listed, such as uniqueidentifier, falls back to String.
                    Select Case uRow.Cells("Type").Value.ToString.ToLower
                        Case "int"
                            formatType = Data.DbType.Int32
                        Case "bigint"
                            formatType = Data.DbType.Int64
                        Case "smallint"
                            formatType = Data.DbType.Int32
                        Case "tinyint"
                            formatType = Data.DbType.Int32
                        Case "bit"
                            formatType = Data.DbType.Boolean
                        Case "decimal"
                            formatType = Data.DbType.Decimal
                        Case "float"
                            formatType = Data.DbType.Double
                        Case "datetime"
                            formatType = Data.DbType.DateTime
                        Case "time"
                            formatType = Data.DbType.Time
                        Case "date"
                            formatType = Data.DbType.Date
                        Case "money"
                            formatType = Data.DbType.Currency
                        Case "nvarchar"
                            formatType = Data.DbType.String
                        Case "varchar"
                            formatType = Data.DbType.String
                        Case "text"
                            formatType = Data.DbType.String
                        Case "ansistring"
                            formatType = Data.DbType.String
                        Case Else
                            formatType = Data.DbType.String
                    End Select
                    saParams(i, 0) = uRow.Cells("Parameter").Value
                    saParams(i, 1) = formatType
                    ' The value is passed exactly as typed in the grid, with no conversion to
                    ' formatType.
                    saParams(i, 2) = uRow.Cells("Value").Value
                    i = i + 1
                End If
            Next
            Return RalnoTor.BRIVOBEXBaseClass.GetList(spName, saParams, Nothing, Me.Connection, Me.ConnectionTimeout, False, "", Nothing, "ConnectionString")
        Else
            ' When every row is skipped, or the procedure has no inputs, the procedure is called
            ' without a parameter array.
            Return RalnoTor.BRIVOBEXBaseClass.GetList(spName, Nothing, Me.Connection, Me.ConnectionTimeout, False, "", Nothing, "ConnectionString")
        End If

    End Function

    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        Try
            ' With nothing selected there is no procedure to run, so the click is ignored.
            If String.IsNullOrEmpty(CStr(Me.cmbStoredProcedures.SelectedValue)) Then Exit Sub
            Dim dtResult As DataTable = Me.ExecuteProcedure()
            Me.grdResults.DataSource = dtResult
            Me.grdResults.hideUnwantedCols(True, True, True)
            Me.tbMain.SelectedTab = Me.pgResults.Tab
            Me.tbMain.Focus()
        Catch ex As Exception
            ' Any failure, from the parameter query through to execution, is logged under this
            ' method's name and its message is shown, and the form stays open.
            Dim logger As New RalnoTor.ErrorLogger
            logger.ErrorLog(ex, "GenericReportingTool.btnGenerate_Click")
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each change of selection rebuilds the parameter grid, which discards values typed for the
    ''' previous procedure.
    ''' </summary>
    Private Sub cmbStoredProcedures_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStoredProcedures.SelectedValueChanged
        Me.InitParameterGrid()
    End Sub

    Private Sub grdParamaters_BRIVOBEXGridCellUpdate(ByVal e As UltraWinGrid.CellEventArgs) Handles grdParamaters.BRIVOBEXGridCellUpdate
        ' This matches the caption set in InitParameterGrid, so renaming that caption breaks the
        ' toggle. A skipped row's Value cell is locked, and unticking the skip box unlocks it
        ' again.
        If e.Cell.Column.Header.Caption = "Skip Parameter" Then
            If e.Cell.Value = True Then
                'Skipped parameter, disable the cell.
                e.Cell.Row.Cells("Value").Activation = UltraWinGrid.Activation.NoEdit
            Else
                e.Cell.Row.Cells("Value").Activation = UltraWinGrid.Activation.AllowEdit
            End If

        End If
    End Sub

    Private Sub cmbStoredProcedures_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStoredProcedures.SelectedIndexChanged

    End Sub
End Class
