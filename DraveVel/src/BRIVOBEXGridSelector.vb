''' <summary>
''' Shows a DataTable in a grid dialog so the user can pick one row or, in multi-select mode, tick
''' several rows, and returns the result through the Selected field and DialogResult. The
''' constructor prepares the table first. Multi-select adds a Boolean Selected column set to False,
''' while single-select makes sure a SysRef column identifies each row. InitGrid binds the table
''' once the form is shown. OK then filters a copy down to the chosen rows.
''' </summary>
Public Class BRIVOBEXGridSelector

#Region "Private Classes"

    Private _DataTable As New DataTable 'Stores the data to be selected from.
    Private _MultiSelect As Boolean = False 'Is it a single select, or multi-select?
    ''' <summary>
    ''' Replaced by a filtered copy only when OK completes, so after Cancel it is still the empty
    ''' table it started as.
    ''' </summary>
    Public Selected As New DataTable 'once the user has selected a row, this will hold it to pass back.

#End Region

#Region "Public Properties"

#Region "Multiselect"

    Public Sub New(ByVal inDataTable As DataTable, Optional ByVal inMultiSelect As Boolean = False)
        MyBase.new()

        InitializeComponent()
        ' The table is held by reference, so the columns added below also appear on the caller's
        ' table.
        Me._DataTable = inDataTable
        Me._MultiSelect = inMultiSelect

        If _MultiSelect Then 'add extra column
            _DataTable.Columns.Add("Selected", GetType(Boolean))
            For Each dr As DataRow In _DataTable.Rows
                dr("Selected") = False
            Next
        Else
            ' Existing SysRef values are kept; otherwise rows are numbered 1, 2, 3 in row order so
            ' OK can match the active grid row to its table row.
            If Not _DataTable.Columns.Contains("SysRef") Then
                _DataTable.Columns.Add("SysRef", GetType(Integer))
                Dim intSysref = 1
                For Each dr As DataRow In _DataTable.Rows
                    dr("SysRef") = intSysref
                    intSysref += 1
                Next
            End If
        End If

    End Sub

#End Region

#Region "Grid"

    Public Property BRIVOBEXGrid As BRIVOBEXBaseGrid
        Get
            Return grdData
        End Get
        Set(value As BRIVOBEXBaseGrid)
            grdData = value
        End Set
    End Property

#End Region

#End Region

#Region "Public Methods"

    Private Sub BRIVOBEXGridSelector_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        InitGrid()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        'pick the selected rows.
        If Not _MultiSelect AndAlso grdData.Grid.ActiveRow Is Nothing AndAlso _DataTable.Rows.Count > 0 Then
            ' Single-select with rows but no active row leaves the dialog open; an empty table
            ' carries on and returns an empty Selected.
            Return
        End If
        Selected = Me._DataTable.Copy()
        If _MultiSelect Then
            ' Walks backwards because each removal shifts the later rows down one index.
            For i As Integer = Selected.Rows.Count - 1 To 0 Step -1
                If Not Selected.Rows(i).Item("Selected") = True Then
                    Selected.Rows.Remove(Selected.Rows(i))
                End If
            Next
        Else
            ' With SysRefs 1, 2, 3 and the active row at 2, rows 3 and 1 are removed, leaving one
            ' row.
            For i As Integer = Selected.Rows.Count - 1 To 0 Step -1
                If Not Selected.Rows(i).Item("SysRef") = grdData.Grid.ActiveRow.Cells("SysRef").Value Then
                    Selected.Rows.Remove(Selected.Rows(i))
                End If
            Next
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub grdData_BRIVOBEXGridDoubleClick(GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, e As MouseEventArgs) Handles grdData.BRIVOBEXGridDoubleClick
        'double click same as selecting and pressing OK.
        If Not _MultiSelect Then
            ' In multi-select a double-click does nothing here; rows are chosen through the
            ' Selected cells.
            btnOK.PerformClick()
        End If
    End Sub

    Private Sub InitGrid()
        grdData.DataSource() = Me._DataTable
        grdData.hideUnwantedCols(True, True, True)

        ' Only the Selected column can be edited; clicking any other cell selects the row instead.
        If _MultiSelect Then 'unlock selected column for editing.
            grdData.Grid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            For Each element As Infragistics.Win.UltraWinGrid.UltraGridColumn In grdData.Grid.DisplayLayout.Bands(0).Columns
                If element.Key = "Selected" Then
                    element.CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                    element.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
                Else
                    element.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                    element.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
                End If
            Next
        Else
            grdData.Grid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            grdData.Grid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Default
        End If
    End Sub

    Public Sub ToggleRow(ByVal GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow)
        ' Needs the Selected column, which only the multi-select constructor adds.
        GridRow.Cells.Item("Selected").Value = Not GridRow.Cells.Item("Selected").Value
    End Sub
    Public Sub ToggleRowSysref(ByVal sysref As Integer)
        For Each element As Infragistics.Win.UltraWinGrid.UltraGridRow In grdData.Grid.Rows
            ' Stops at the first matching row, so at most one row is toggled.
            If element.Cells("Sysref").Value = sysref Then
                ToggleRow(element)
                Return
            End If
        Next
    End Sub

    Public Sub CheckAllRows()
        ' Changes the bound table directly, so the grid shows the new ticks and OK and
        ' GetSelectedRows read them.
        For Each dr As DataRow In _DataTable.Rows
            dr("Selected") = True
        Next
    End Sub

    Public Sub UnCheckAllRows()
        For Each dr As DataRow In _DataTable.Rows
            dr("Selected") = False
        Next
    End Sub

    Public Function GetSelectedRows() As DataTable
        Dim dt As DataTable = _DataTable
        ' Filters a copy, leaving the bound table and the Selected field unchanged, and can be
        ' called without closing the form.
        dt = dt.Copy()
        For i As Integer = dt.Rows.Count - 1 To 0 Step -1
            If dt.Rows(i).Item("Selected") = False Then
                dt.Rows.RemoveAt(i)
            End If
        Next
        Return dt
    End Function

#End Region

End Class
