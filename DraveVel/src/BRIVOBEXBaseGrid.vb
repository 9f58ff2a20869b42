' Wraps an Infragistics UltraGrid in a user control with a toolstrip for PDF, Excel and CSV
' export, printing, grouping, filtering, expand and collapse, and a row count. Each button is
' shown or hidden through a Display property, which also refreshes the toolstrip. The inner grid's
' events are re-raised as BRIVOBEX-prefixed events, with filter-row cells and dropdown setup
' writes kept out of the cell events, and the Enter key gets double-click and lookup behaviour.
' Assigning DataSource is the central path: it records the active row and the expanded rows by
' band index and SYSREF, rebinds, reactivates and re-expands the matching rows, then refreshes the
' row count and number formatting. Shared flags such as GroupingOn and FilteringOn keep button
' captions and layout in step across the toggle methods and the hidden-fields export, and an
' optional second grid receives this grid's column widths and positions.
Imports Infragistics.Win
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid.DocumentExport
Imports System.ComponentModel

Public Class BRIVOBEXBaseGrid

#Region "Export Buttons"
    ''' <summary>
    ''' The four export flags start True and the other four start False. The Display setters below
    ''' keep each flag in step with its button, and RefreshToolbarVisibility reads all of them,
    ''' together with GroupingEnabled and FilteringEnabled, to decide whether the toolstrip and the
    ''' export drop-down are shown.
    ''' </summary>
    Private _DisplayExportToPDF As Boolean = True
    Private _DisplayExportToExcel As Boolean = True
    Private _DisplayExportToExcelHidden As Boolean = True
    Private _DisplayExportToCSV As Boolean = True
    Private _DisplayExpandCollapseButtons As Boolean = False
    Private _DisplayExportToExcelFormat As Boolean = False
    Private _DisplayPrintButton As Boolean = False
    Private _DisplayRowCount As Boolean = False
#End Region

#Region "Prop Get-Setters"

#Region "Data for Export Feature"
    ''' <summary>
    ''' bAllowSummaries and bAllowFilters are written only through the AllowSummaries and
    ''' AllowFilters setters, which raise private events so the handlers further down copy the value
    ''' into the grid's Override settings. bAutoExpandGrid is read by Grid_InitializeRow for every
    ''' row the grid initialises.
    ''' </summary>
    Private bAllowSummaries As Boolean = False
    Private bAllowFilters As Boolean = False
    Private bAutoExpandGrid As Boolean = True
    Private _XLDataTable As DataTable
    ''' <summary>
    ''' Written as a bold title into the first exported cell by
    ''' UltraGridExcelExporter1_ExportStarted. An empty string means no title row is added and the
    ''' grid data starts at the exporter's first row.
    ''' </summary>
    Private _XLHeader As String = ""
#End Region

#Region "Status Variables"
    ''' <summary>
    ''' The Category attribute groups these auto-properties under "Status Variables" in the Visual
    ''' Studio property grid. Each pairs an update, add-new or delete permission, or an enabled or
    ''' visible flag, with one of five states: Blank, Browsing, Creating, Disabled or Editing. The
    ''' permissions default to DefaultableBoolean.False and the flags to True.
    ''' </summary>
    <System.ComponentModel.Category("Status Variables")> Public Property AllowUpdateInBlank() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowUpdateInBrowsing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowUpdateInCreating() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowUpdateInDisabled() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowUpdateInEditing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowAddNewInBlank() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowAddNewInBrowsing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowAddNewInCreating() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowAddNewInDisabled() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowAddNewInEditing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowDeleteInBlank() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowDeleteInBrowsing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowDeleteInCreating() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowDeleteInDisabled() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property AllowDeleteInEditing() As Infragistics.Win.DefaultableBoolean = Infragistics.Win.DefaultableBoolean.False
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInBlank() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInBrowsing() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInCreating() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInDisabled() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property EnabledInEditing() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInBlank() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInBrowsing() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInCreating() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInDisabled() As Boolean = True
    <System.ComponentModel.Category("Status Variables")> Public Property VisibleInEditing() As Boolean = True

#End Region

#Region "Grid Print Properties"
    ''' <summary>
    ''' Where the active row was before the DataSource setter rebinds: PreviousSysRef holds its
    ''' SYSREF value and PreviousRowNumber its index. Both are used right after the new source is
    ''' bound to reactivate the same row.
    ''' </summary>
    Private PreviousRowNumber As Integer = False
    Private PreviousSysRef As Integer = -1
    ''' <summary>
    ''' ShowToolStripInPrint set to False hides the preview form's status strip, and
    ''' PrintPreviewTopMost makes that form TopMost; both are read only when the print button is
    ''' clicked.
    ''' </summary>
    Private _ShowToolStripInPrint As Boolean = True
    Private _PrintPreviewTopMost As Boolean = False
    Private _ScrollBars As Infragistics.Win.UltraWinGrid.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
    Private _Print_DefaultLandscape As Boolean = False
    ''' <summary>
    ''' Point size the grid font is switched to while the print preview is open;
    ''' btnGridPrint_Click_1 restores the previous size once the preview closes.
    ''' </summary>
    Private _PrintFontSize As Integer = 8

    Public Property PrintFontSize As Integer
        Get
            Return _PrintFontSize
        End Get
        Set(value As Integer)
            _PrintFontSize = value
        End Set
    End Property

    Public Property ShowToolStripInPrint As Boolean
        Get
            Return _ShowToolStripInPrint
        End Get
        Set(value As Boolean)
            _ShowToolStripInPrint = value
        End Set
    End Property

    Public Property PrintPreviewTopMost As Boolean
        Get
            Return _PrintPreviewTopMost
        End Get
        Set(value As Boolean)
            _PrintPreviewTopMost = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' When set, Grid_PropertyChanged copies this grid's column width and visible-position changes
    ''' onto the same-key columns of band 0 of the referenced grid. The copy runs one way only, from
    ''' this instance to the referenced grid.
    ''' </summary>
    Public _SyncGridColumnsWithThisGrid As BRIVOBEXBaseGrid = Nothing

#Region "Toolstrip Get-Setters"

    ''' <summary>
    ''' Returns the internal ToolStrip1 itself, so changes made through it act on the visible
    ''' toolbar.
    ''' </summary>
    Public ReadOnly Property ToolStrip As ToolStrip
        Get
            Return Me.ToolStrip1
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes ToolStrip1.Visible directly. It is the only member here that sets the
    ''' toolstrip visible, so it is how the toolstrip comes back after RefreshToolbarVisibility has
    ''' hidden it.
    ''' </summary>
    Public Property DisplayToolStrip() As Boolean
        Get
            Return Me.ToolStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.ToolStrip1.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Each Display setter stores its flag, shows or hides its button(s), then calls
    ''' RefreshToolbarVisibility. The flag must be stored before that call because
    ''' RefreshToolbarVisibility reads the fields, not the buttons.
    ''' </summary>
    Public Property DisplayPrintButton() As Boolean
        Get
            Return Me._DisplayPrintButton
        End Get
        Set(ByVal value As Boolean)
            Me._DisplayPrintButton = value
            Me.btnGridPrint.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayRowCount() As Boolean
        Get
            Return Me._DisplayRowCount
        End Get
        Set(ByVal value As Boolean)
            Me._DisplayRowCount = value
            Me.lblRecCount.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    ''' <summary>
    ''' DisplayGrouping and DisplayFilteringButton write GroupingEnabled and FilteringEnabled, not
    ''' GroupingOn and FilteringOn. They control whether the toggle button is offered, not whether
    ''' grouping or filtering is currently active.
    ''' </summary>
    Public Property DisplayGrouping() As Boolean
        Get
            Return Me.GroupingEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.GroupingEnabled = value
            Me.btnGroupData.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayFilteringButton() As Boolean
        Get
            Return Me.FilteringEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.FilteringEnabled = value
            Me.btnEnableFiltering.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayExportToPDF() As Boolean
        Get
            Return Me._DisplayExportToPDF
        End Get
        Set(ByVal value As Boolean)
            Me.btnPDFExport.Visible = value
            Me._DisplayExportToPDF = value
            RefreshToolbarVisibility()
        End Set
    End Property

    ''' <summary>
    ''' Also shows or hides the include-hidden-fields button but writes only _DisplayExportToExcel.
    ''' Setting DisplayExportToExcelHidden afterwards changes that button alone.
    ''' </summary>
    Public Property DisplayExportToExcel() As Boolean
        Get
            Return Me._DisplayExportToExcel
        End Get
        Set(ByVal value As Boolean)
            Me.btnExcelExport.Visible = value
            Me.btnExcelExportInclHiddenFields.Visible = value
            Me._DisplayExportToExcel = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayExportToExcelHidden() As Boolean
        Get
            Return Me._DisplayExportToExcelHidden
        End Get
        Set(ByVal value As Boolean)
            Me.btnExcelExportInclHiddenFields.Visible = value
            Me._DisplayExportToExcelHidden = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayExportToCSV() As Boolean
        Get
            Return Me._DisplayExportToCSV
        End Get
        Set(ByVal value As Boolean)
            Me.btnCSVExport.Visible = value
            Me._DisplayExportToCSV = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property DisplayExpandCollapseButtons() As Boolean
        Get
            Return Me._DisplayExpandCollapseButtons
        End Get
        Set(ByVal value As Boolean)
            Me._DisplayExpandCollapseButtons = value
            Me.btnExpandAll.Visible = value
            Me.btnCollapseAll.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    ''' <summary>
    ''' Toggles the button whose click exports with formulas and column format strings.
    ''' RefreshToolbarVisibility does not count this flag when deciding whether to hide the whole
    ''' toolstrip.
    ''' </summary>
    Public Property DisplayExportExcelFormats() As Boolean
        Get
            Return Me._DisplayExportToExcelFormat
        End Get
        Set(ByVal value As Boolean)
            Me._DisplayExportToExcelFormat = value
            Me.btnExcelExportInclFormats.Visible = value
            RefreshToolbarVisibility()
        End Set
    End Property

    Public Property XLDataTable() As DataTable
        Get
            Return Me._XLDataTable
        End Get
        Set(ByVal value As DataTable)
            Me._XLDataTable = value
        End Set
    End Property

    Public Property XLHeader() As String
        Get
            Return Me._XLHeader
        End Get
        Set(ByVal value As String)
            Me._XLHeader = value
        End Set
    End Property

#End Region

#Region "Vertical control Get-Setters"
    ' Vertical Grid Property Get-Setters 
    Public Property BRIVOBEXDock() As DockStyle
        Get
            ' Docks the inner Grid within this control, not the control within its parent.
            ' BRIVOBEXBorderStyle below forwards to the control's own BorderStyle.
            Return Me.Grid.Dock
        End Get
        Set(ByVal value As DockStyle)
            Me.Grid.Dock = value
        End Set
    End Property

    Public Property BRIVOBEXBorderStyle() As BorderStyle
        Get
            Return Me.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            Me.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The setter raises AllowSummariesChanged on every assignment, even when the value does not
    ''' change, and BaseGrid_AllowSummariesChanged maps it to Override.AllowRowSummaries.
    ''' AllowFilters works the same way for AllowRowFiltering.
    ''' </summary>
    Public Property AllowSummaries() As Boolean
        Get
            Return bAllowSummaries
        End Get
        Set(ByVal value As Boolean)
            bAllowSummaries = value
            RaiseEvent AllowSummariesChanged()
        End Set
    End Property

    Public Property AllowFilters() As Boolean
        Get
            Return bAllowFilters
        End Get
        Set(ByVal value As Boolean)
            bAllowFilters = value
            RaiseEvent AllowFiltersChanged()
        End Set
    End Property

    ''' <summary>
    ''' Read in each InitializeRow, so changing it affects only rows initialised afterwards, for
    ''' example after the next DataSource assignment.
    ''' </summary>
    Public Property AutoExpandGrid() As Boolean
        Get
            Return bAutoExpandGrid
        End Get
        Set(ByVal value As Boolean)
            bAutoExpandGrid = value
        End Set
    End Property

    ''' <summary>
    ''' The order matters. Expansion state and the active row are captured while the old rows still
    ''' exist, then the source is replaced. The previous row is reactivated, the count and column
    ''' formats are refreshed, expansions are reapplied, and indentation and update mode are set for
    ''' the new layout.
    ''' </summary>
    Public Property DataSource() As Object
        Get
            Return Me.Grid.DataSource
        End Get
        Set(ByVal value As Object)
            ' Calling without a row rebuilds _expandedrows from the rows still bound. This
            ' snapshots the old data's expansion state before rebinding, and SetExpandedRows
            ' reapplies it further down.
            GetExpandedRows() 'Set back to null
            If Me.Grid.Rows.Count > 0 Then
                If Me.Grid.ActiveRow IsNot Nothing Then
                    Try
                        Dim bHasSysref As Boolean = False
                        If Me.Grid.ActiveRow.Cells IsNot Nothing Then
                            ' The SYSREF column is looked for case-insensitively and ignoring
                            ' surrounding spaces before Cells("Sysref") is indexed, because
                            ' indexing a missing key would throw. A DBNull value leaves
                            ' PreviousSysRef untouched.
                            For Each acell As UltraGridCell In Me.Grid.ActiveRow.Cells
                                If acell.Column.Key.Trim.ToUpper = "SYSREF" Then
                                    bHasSysref = True
                                    Exit For
                                End If
                            Next
                        End If

                        If bHasSysref Then
                            If Me.Grid.ActiveRow.Cells("Sysref").Value IsNot DBNull.Value Then
                                PreviousSysRef = CInt(Me.Grid.ActiveRow.Cells("SysRef").Value)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    ' The index is saved separately so rows from sources without a SYSREF column
                    ' can still be reactivated by position.
                    Try
                        PreviousRowNumber = Me.Grid.ActiveRow.Index
                    Catch ex As Exception

                    End Try
                End If
            End If

            ' Binding makes the grid raise InitializeLayout and InitializeRow for the new rows.
            ' InitializeRow auto-expands each row and rewrites the count, and all of this happens
            ' before the reactivation below.
            Me.Grid.DataSource = value

            'Try to activate the grid row that was previously active
            Try
                If Me.Grid.Rows.Count > 0 Then
                    ' SYSREF takes priority over position. If the row with SYSREF 57 was active
                    ' and is now the third top-level row, the loop activates and selects that
                    ' third row. When no SYSREF above zero is known, the saved index is used if it
                    ' still exists. Index 0 is not restored because the check needs a value above
                    ' zero.
                    If PreviousSysRef > 0 Then
                        For Each arow As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.Grid.Rows
                            If RalnoTor.BRIVOBEXBaseClass.NVL(arow.Cells("sysref").Value, -1) = PreviousSysRef Then
                                arow.Activate()
                                arow.Selected = True
                                Exit For
                            End If
                        Next
                    ElseIf PreviousRowNumber > 0 Then
                        If PreviousRowNumber <= (Me.Grid.Rows.Count - 1) Then
                            Me.Grid.Rows(PreviousRowNumber).Activate()
                            Me.Grid.Rows(PreviousRowNumber).Selected = True
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            ' Once the new rows exist, the count label is refreshed, number formatting is applied
            ' per data type, and the rows recorded before the rebind are expanded again.
            UpdateRowCount()
            UpdateDefaultCellTypeStyle()
            SetExpandedRows()

            Try
                ' With a single band there are no child rows to indent, so indentation is set to
                ' 0. With child bands it is set back to -1.
                If Me.Grid.DisplayLayout.Bands.Count = 1 Then
                    Me.Grid.DisplayLayout.Bands(0).Indentation = 0
                Else
                    Me.Grid.DisplayLayout.Bands(0).Indentation = -1
                End If
            Catch ex2 As Exception

            End Try
            ' Set again after every bind so edits are written to the data source as each cell
            ' changes, rather than when the row is left.
            Grid.UpdateMode = UpdateMode.OnCellChange
        End Set
    End Property


#End Region

#End Region

#Region "Expand All/Collapse All"
    ''' <summary>
    ''' Each entry is a two-element Integer array {band index, SYSREF}. For example, {1, 42} is an
    ''' expanded child-band row whose SYSREF is 42. A row without a SYSREF column, or with DBNull
    ''' there, is stored with 0 in the second slot.
    ''' </summary>
    Private _expandedrows As New List(Of Object)

    ''' <summary>
    ''' Called with no row, it replaces the list and walks the top-level rows. Called with a row, it
    ''' records that row if it is expanded and then recurses into every child band's rows, so the
    ''' list covers the whole hierarchy depth-first. Errors on single rows are caught so one row
    ''' does not stop the walk.
    ''' </summary>
    Private Sub GetExpandedRows(Optional ByVal inGrdRow As UltraGridRow = Nothing)
        Dim arrExpRow(1) As Integer
        If inGrdRow Is Nothing Then
            ' Reset
            ' List doesn't like resetting with "Nothing"
            _expandedrows = New List(Of Object)

            Try
                Dim arow As UltraGridRow
                For Each arow In Me.Grid.Rows
                    Try
                        GetExpandedRows(arow)
                    Catch ex As Exception

                    End Try
                Next
            Catch ex1 As Exception

            End Try
        Else
            ' Write current expansion states to _expandedrows

            If inGrdRow.Expanded Then
                ' If recording an expanded row throws, the method returns at once and that row's
                ' children are not visited.
                Try
                    arrExpRow(0) = inGrdRow.Band.Index
                    Dim bHasSysref As Boolean = False
                    If inGrdRow.Cells IsNot Nothing Then
                        For Each acell As UltraGridCell In inGrdRow.Cells
                            If acell.Column.Key.Trim.ToUpper = "SYSREF" Then
                                bHasSysref = True
                                Exit For
                            End If
                        Next
                    End If

                    If bHasSysref Then
                        If inGrdRow.Cells("Sysref").Value IsNot DBNull.Value Then
                            arrExpRow(1) = CInt(inGrdRow.Cells("Sysref").Value)
                        End If
                    End If

                    _expandedrows.Add(arrExpRow)
                Catch ex As Exception
                    Exit Sub
                End Try
            End If

            Try
                If inGrdRow.ChildBands IsNot Nothing AndAlso inGrdRow.ChildBands.Count > 0 Then
                    For i = 0 To (inGrdRow.ChildBands.Count - 1)
                        Try
                            For Each arow As UltraGridRow In inGrdRow.ChildBands(i).Rows
                                GetExpandedRows(arow)
                            Next
                        Catch ex As Exception

                        End Try

                    Next
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of GetExpandedRows: it visits every row depth-first and expands a row when an
    ''' entry matches both its band index and its SYSREF. Only rows that have a SYSREF column can
    ''' match, so expansions in sources without one are not restored. Rows are only expanded here,
    ''' never collapsed.
    ''' </summary>
    Private Sub SetExpandedRows(Optional ByVal inGrdRow As UltraGridRow = Nothing)
        Dim arrExpRow(1) As Integer
        If inGrdRow Is Nothing Then
            For Each arow As UltraGridRow In Me.Grid.Rows
                SetExpandedRows(arow)
            Next
            Exit Sub
        Else
            Try
                Dim bHasSysref As Boolean = False
                If inGrdRow.Cells IsNot Nothing Then
                    For Each acell As UltraGridCell In inGrdRow.Cells
                        If acell.Column.Key.Trim.ToUpper = "SYSREF" Then
                            bHasSysref = True
                            Exit For
                        End If
                    Next
                End If

                If bHasSysref Then
                    For Each e As Object In _expandedrows
                        arrExpRow = e
                        ' Both parts must match. Matching on SYSREF alone could expand a row in
                        ' another band that has the same SYSREF value.
                        If arrExpRow(0) = inGrdRow.Band.Index And _
                            arrExpRow(1) = RalnoTor.BRIVOBEXBaseClass.NVL(inGrdRow.Cells("Sysref").Value, -1) Then

                            inGrdRow.Expanded = True
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try

            If inGrdRow.ChildBands IsNot Nothing AndAlso inGrdRow.ChildBands.Count > 0 Then
                For i = 0 To (inGrdRow.ChildBands.Count - 1)
                    For Each arow As UltraGridRow In inGrdRow.ChildBands(i).Rows
                        SetExpandedRows(arow)
                    Next
                Next
            End If
        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Reads and writes the grid-wide alternate row appearance directly; no field keeps the colour.
    ''' </summary>
    Public Property AlternateRowBackColour As System.Drawing.Color
        Get
            Return Grid.DisplayLayout.Override.RowAlternateAppearance.BackColor
        End Get
        Set(value As System.Drawing.Color)
            Grid.DisplayLayout.Override.RowAlternateAppearance.BackColor = value
        End Set
    End Property

    Public Property ScrollBars() As Infragistics.Win.UltraWinGrid.Scrollbars
        Get
            Return _ScrollBars
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinGrid.Scrollbars)
            _ScrollBars = value
            Grid.DisplayLayout.Scrollbars = _ScrollBars
        End Set
    End Property

    Public Property Print_DefaultLandscape() As Boolean
        Get
            Return _Print_DefaultLandscape
        End Get
        Set(ByVal value As Boolean)
            _Print_DefaultLandscape = value
        End Set
    End Property

    ''' <summary>
    ''' Grid.AllowDrop also serves as the switch for moving rows: Grid_SelectionDrag, Grid_DragOver
    ''' and Grid_DragDrop all check it. ExtendedAutoDrag lets a drag start from selected rows, and
    ''' turning the feature off puts SelectTypeRow back to Default.
    ''' </summary>
    Public Property AllowDragToMoveRow As Boolean
        Get
            Return Grid.AllowDrop
        End Get
        Set(value As Boolean)
            If value Then
                Grid.AllowDrop = True

                Grid.DisplayLayout.Override.SelectTypeRow = SelectType.ExtendedAutoDrag

            Else
                Grid.AllowDrop = False
                Grid.DisplayLayout.Override.SelectTypeRow = SelectType.Default
            End If
        End Set
    End Property

#End Region

#Region "Events"
    ''' <summary>
    ''' Raised only by the AllowSummaries and AllowFilters setters and handled only by the two
    ''' BaseGrid_Changed handlers below.
    ''' </summary>
    Private Event AllowSummariesChanged()
    Private Event AllowFiltersChanged()

    ' Single Click Event fired whenever single or double click occurs on grid (single click with a data row)
    Public Event BRIVOBEXGridSingleClick(ByVal GridRow As UltraGridRow, ByVal GridCell As UltraGridCell, e As MouseEventArgs)
    ' Single Click Event fired whenever right click occurs on grid (single click with a data row)
    Public Event BRIVOBEXGridRightClick(ByVal GridRow As UltraGridRow, ByVal GridCell As UltraGridCell, e As MouseEventArgs)
    ' Double Click Event fired whenever double click occurs on grid (single click with a data row)
    Public Event BRIVOBEXGridDoubleClick(ByVal GridRow As UltraGridRow, ByVal GridCell As UltraGridCell, e As MouseEventArgs)

    ''' <summary>
    ''' Raised by the handlers below when the inner Grid raises the matching event. The cell change
    ''' and cell update events skip filter-row cells. BRIVOBEXGridDoubleClick and
    ''' BRIVOBEXGridClickCellButton are also raised from the Enter key in Grid_KeyDown.
    ''' </summary>
    Public Event BRIVOBEXActiveChanged(ByVal gridrow As UltraGridRow)
    Public Event BRIVOBEXActiveCellChanged(ByVal gridcell As UltraGridCell)
    Public Event BRIVOBEXSelectionChanged(ByVal gridrow As UltraGridRow)
    Public Event BRIVOBEXGridRowInsert(ByVal e As RowEventArgs)
    Public Event BRIVOBEXGridBeforeRowUpdate(ByVal e As CancelableRowEventArgs)
    Public Event BRIVOBEXGridRowUpdate(ByVal e As RowEventArgs)
    Public Event BRIVOBEXGridRowDelete(ByVal e As System.EventArgs)
    Public Event BRIVOBEXGridCellUpdate(ByVal e As CellEventArgs)
    Public Event BRIVOBEXGridCellChange(ByVal e As CellEventArgs)
    Public Event BRIVOBEXGridClickCellButton(ByVal e As CellEventArgs)
    Public Event BRIVOBEXGrid_InitialiseLayout(ByVal e As InitializeLayoutEventArgs)
    Public Event BRIVOBEXGrid_InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
    Public Event BRIVOBEXGrid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs)
    Public Event BRIVOBEXGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event BRIVOBEXGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
#End Region

    ''' <summary>
    ''' InitializeComponent must run first because every later line uses Grid or ToolStrip1.
    ''' AllowFilters and AllowSummaries are assigned through their setters, so their change events
    ''' set AllowRowFiltering and AllowRowSummaries to False on the grid. The layout starts in
    ''' Vertical view, with no grouping and no expansion indicator until a row has children.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AllowFilters = False
        AllowSummaries = False


        ' This setting matters to the exports. Filtered-out rows become hidden rows, and both
        ' UltraGridExcelExporter1_RowExporting and the hidden-fields export skip hidden rows.
        Grid.DisplayLayout.Override.RowFilterAction = RowFilterAction.HideFilteredOutRows
        Grid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
        Grid.DisplayLayout.Override.ExpansionIndicator = ShowExpansionIndicator.CheckOnExpand
        Grid.DisplayLayout.ScrollStyle = ScrollStyle.Immediate
        Grid.AlphaBlendMode = AlphaBlendMode.Disabled

        ' Set up grouping bands
        Me.Grid.DisplayLayout.Override.GroupByRowAppearance.BackColor = Color.LightGray
        Me.Grid.DisplayLayout.Override.GroupByRowSpacingBefore = 10
        Me.Grid.DisplayLayout.Override.GroupBySummaryDisplayStyle = GroupBySummaryDisplayStyle.SummaryCells
        Me.Grid.DisplayLayout.Override.GroupBySummaryValueAppearance.TextHAlign = HAlign.Right
        Me.Grid.DisplayLayout.Override.GroupBySummaryValueAppearance.FontData.Bold = DefaultableBoolean.True
        Me.Grid.DisplayLayout.Override.GroupByRowAppearance.FontData.Bold = DefaultableBoolean.True
        Me.Grid.DisplayLayout.Override.GroupByRowAppearance.FontData.SizeInPoints = 8

        ' Caps the number of nested band levels the grid builds from a hierarchical source at 10.
        Grid.DisplayLayout.MaxBandDepth = 10
        Me.ToolStrip1.Renderer = New BRIVOBEXToolStripRenderer_Light()
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Checks every column of every band, comparing keys in upper case. A key exactly equal to
    ''' LOADED is always hidden. SYSREF, VALIDFROM/VALIDTO and EFFECTFROM/EFFECTTO match anywhere in
    ''' the key, so "ParentSysRef" or "ValidFromDate" are also hidden when their flag is True.
    ''' Columns are only hidden here, never shown again.
    ''' </summary>
    Public Sub hideUnwantedCols(Optional inHideSysRef As Boolean = True, Optional ByVal inHideValidDates As Boolean = True, Optional ByVal inHideEffectDates As Boolean = True)
        With Me.Grid.DisplayLayout
            For xband As Integer = 0 To _
                .Bands.Count - 1
                For xcol As Integer = 0 To _
                    .Bands(xband).Columns.Count - 1
                    With .Bands(xband).Columns(xcol)
                        If .Key.ToUpper = "LOADED" Then .Hidden = True
                        If .Key.ToUpper.Contains("SYSREF") And inHideSysRef Then _
                            .Hidden = True
                        If (.Key.ToUpper.Contains("VALIDFROM") Or .Key.ToUpper.Contains("VALIDTO")) And inHideValidDates Then _
                            .Hidden = True
                        If (.Key.ToUpper.Contains("EFFECTFROM") Or .Key.ToUpper.Contains("EFFECTTO")) And inHideEffectDates Then _
                            .Hidden = True

                    End With
                Next
            Next
        End With

    End Sub

    ''' <summary>
    ''' Uses an exact, case-insensitive key match in every band. The same key in several bands is
    ''' hidden in all of them, and an unmatched name changes nothing.
    ''' </summary>
    Public Sub HideColumn(ByVal inHideColumnName As String)
        With Me.Grid.DisplayLayout
            For xband As Integer = 0 To _
                .Bands.Count - 1
                For xcol As Integer = 0 To _
                    .Bands(xband).Columns.Count - 1
                    With .Bands(xband).Columns(xcol)
                        If .Key.ToUpper = inHideColumnName.ToUpper Then
                            .Hidden = True

                        End If
                    End With
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Hidden columns are skipped and keep their width. By default only visible rows are measured
    ''' and headers are ignored, so a caption longer than the data can be cut off.
    ''' </summary>
    Public Sub PerformColumnAutoResize(Optional ByVal inAutoSizeType As PerformAutoSizeType = PerformAutoSizeType.VisibleRows, Optional ByVal inIncludeHeaders As Boolean = False)

        For Each band As UltraGridBand In Me.Grid.DisplayLayout.Bands
            For Each col As UltraGridColumn In band.Columns
                If col.Hidden = False Then
                    col.PerformAutoResize(inAutoSizeType, inIncludeHeaders)


                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs from the AllowFilters setter. TurnOnFiltering and TurnOffFiltering write the same
    ''' AllowRowFiltering setting, so whichever runs last decides.
    ''' </summary>
    Private Sub BaseGrid_AllowFiltersChanged() Handles Me.AllowFiltersChanged
        With Me.Grid.DisplayLayout.Override
            If bAllowFilters = True Then
                .AllowRowFiltering = DefaultableBoolean.True
            Else
                .AllowRowFiltering = DefaultableBoolean.False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Maps the stored flag to the grid-wide AllowRowSummaries, which controls whether users can
    ''' pick summary functions from the column headers.
    ''' </summary>
    Private Sub BaseGrid_AllowSummariesChanged() Handles Me.AllowSummariesChanged
        With Me.Grid.DisplayLayout.Override
            If bAllowSummaries = True Then
                .AllowRowSummaries = AllowRowSummaries.True
            Else
                .AllowRowSummaries = AllowRowSummaries.False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Insert, delete and update each forward the grid event to subscribers first, then refresh the
    ''' row count label.
    ''' </summary>
    Private Sub Grid_AfterRowInsert(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles Grid.AfterRowInsert
        RaiseEvent BRIVOBEXGridRowInsert(e)
        Me.UpdateRowCount()
    End Sub

    Private Sub Grid_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.AfterRowsDeleted
        RaiseEvent BRIVOBEXGridRowDelete(e)
        Me.UpdateRowCount()
    End Sub

    ''' <summary>
    ''' Typing in the filter row also raises CellChange. Cells of type UltraGridFilterCell are
    ''' dropped here so subscribers only see edits to data cells.
    ''' </summary>
    Private Sub Grid_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles Grid.CellChange
        If e.Cell.GetType IsNot GetType(UltraGridFilterCell) Then
            RaiseEvent BRIVOBEXGridCellChange(e)
        End If
    End Sub

    ''' <summary>
    ''' Set True for the whole of SetCellOrColumnAsDropdown and read only by Grid_AfterCellUpdate.
    ''' </summary>
    Private _IsSetting_SetCellOrColumnAsDropdown As Boolean = False
    Private Sub Grid_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles Grid.AfterCellUpdate
        ' SetCellOrColumnAsDropdown clears values that are not in the list and restores a saved
        ' value. Those writes are not user edits and raise no BRIVOBEXGridCellUpdate.
        If _IsSetting_SetCellOrColumnAsDropdown = False Then
            If e.Cell.GetType IsNot GetType(UltraGridFilterCell) Then
                RaiseEvent BRIVOBEXGridCellUpdate(e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Subscribers get the cancelable arguments and can set e.Cancel to stop the row from being
    ''' committed to the data source.
    ''' </summary>
    Private Sub Grid_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles Grid.BeforeRowUpdate
        RaiseEvent BRIVOBEXGridBeforeRowUpdate(e)
    End Sub

    Private Sub Grid_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles Grid.AfterRowUpdate
        RaiseEvent BRIVOBEXGridRowUpdate(e)
        Me.UpdateRowCount()
    End Sub

    ''' <summary>
    ''' Handles single clicks only (e.Clicks = 1); double clicks go to Grid_MouseDoubleClick. The UI
    ''' element under the mouse is resolved from the click position, and its row and cell context
    ''' decide what happens. Clicks outside any row raise nothing, a right click raises
    ''' BRIVOBEXGridRightClick, and any other button raises BRIVOBEXGridSingleClick.
    ''' </summary>
    Private Sub Grid_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseClick
        If e.Clicks = 1 Then
            Dim clickedElement As UIElement = Grid.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))

            Dim gridRow As UltraGridRow = CType(clickedElement.GetContext(GetType(UltraGridRow)), UltraGridRow)
            Dim gridCell As UltraGridCell = CType(clickedElement.GetContext(GetType(UltraGridCell)), UltraGridCell)
            Dim bIsRightClick As Boolean = False
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                bIsRightClick = True
            End If

            If gridRow IsNot Nothing Then
                If bIsRightClick Then
                    RaiseEvent BRIVOBEXGridRightClick(gridRow, gridCell, e)
                Else
                    RaiseEvent BRIVOBEXGridSingleClick(gridRow, gridCell, e)
                    If Not gridCell Is Nothing AndAlso Not gridCell.GetType Is GetType(Infragistics.Win.UltraWinGrid.UltraGridFilterCell) Then
                        ' Shift plus left click on an editable Boolean cell sets every selected,
                        ' editable cell of that column in the top-level rows to the opposite of
                        ' the clicked cell's value. For example, clicking a False cell sets each
                        ' selected cell that is not already True to True. Cells already at that
                        ' value are skipped, and BRIVOBEXGridCellChange is raised for each cell
                        ' actually changed.
                        If gridCell.Column.DataType Is GetType(System.Boolean) AndAlso gridCell.CanEnterEditMode AndAlso My.Computer.Keyboard.ShiftKeyDown Then
                            Dim columnValueToSet As Boolean = CBool(Not gridCell.Value) 'So all the cells get the same new state
                            For Each row As UltraGridRow In Grid.Rows
                                Dim c As UltraGridCell = row.Cells(gridCell.Column.Key)
                                If c.Selected AndAlso c.CanEnterEditMode Then
                                    If Not c.Value = columnValueToSet Then
                                        Dim cellEventArgs As New CellEventArgs(c)
                                        c.SetValue(columnValueToSet, True)

                                        RaiseEvent BRIVOBEXGridCellChange(cellEventArgs)

                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises only when the element under the mouse has a selectable item whose type name is
    ''' exactly UltraGridRow or UltraGridCell. Headers and group-by rows (type name
    ''' UltraGridGroupByRow) therefore raise nothing.
    ''' </summary>
    Private Sub Grid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDoubleClick

        If e.Clicks = 2 Then

            Dim clickedElement As UIElement = Grid.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))
            If clickedElement.SelectableItem IsNot Nothing AndAlso (clickedElement.SelectableItem.GetType().Name = "UltraGridRow" Or clickedElement.SelectableItem.GetType().Name = "UltraGridCell") Then
                Dim gridRow As UltraGridRow = CType(clickedElement.GetContext(GetType(UltraGridRow)), UltraGridRow)
                Dim gridCell As UltraGridCell = CType(clickedElement.GetContext(GetType(UltraGridCell)), UltraGridCell)
                If gridRow IsNot Nothing Then
                    RaiseEvent BRIVOBEXGridDoubleClick(gridRow, gridCell, e)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first selected row is passed: with three rows selected, subscribers see
    ''' Selected.Rows(0). A selection that contains no rows raises nothing.
    ''' </summary>
    Private Sub Grid_AfterSelectChange(sender As Object, e As AfterSelectChangeEventArgs) Handles Grid.AfterSelectChange
        If Grid.Selected.Rows.Count > 0 Then
            Dim gridRow As Infragistics.Win.UltraWinGrid.UltraGridRow = Grid.Selected.Rows(0)
            RaiseEvent BRIVOBEXSelectionChanged(gridRow)
        End If
    End Sub

    ''' <summary>
    ''' Set by Grid_BeforeRowDeactivate and cleared at the end of Grid_AfterRowActivate. True means
    ''' the current activation followed a row being left; False means a row was activated without
    ''' one being deactivated first.
    ''' </summary>
    Private DeactivatedGridBeforeActivate As Boolean = False
    Private Sub Grid_BeforeRowDeactivate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Grid.BeforeRowDeactivate
        DeactivatedGridBeforeActivate = True
        Dim bIsAddRow As Boolean = Grid.ActiveRow.IsAddRow

    End Sub

    ''' <summary>
    ''' Raises BRIVOBEXSelectionChanged before BRIVOBEXActiveChanged for the same row. Then, if the
    ''' previously activated row was the add row, no deactivation came in between, and the band adds
    ''' rows through a template at the bottom, the template add row is activated again.
    ''' ActivatedGridRowIsAddRow is updated last so the next activation can make the same check.
    ''' </summary>
    Private Sub Grid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.AfterRowActivate
        If Grid.ActiveRow IsNot Nothing Then

            RaiseEvent BRIVOBEXSelectionChanged(Grid.ActiveRow)
            RaiseEvent BRIVOBEXActiveChanged(Grid.ActiveRow)
            ' The below code will add the new row
            Try
                If DeactivatedGridBeforeActivate = False AndAlso ActivatedGridRowIsAddRow = True Then
                    ' Setting the flag before Activate makes the nested AfterRowActivate raised by
                    ' that call skip this block.
                    DeactivatedGridBeforeActivate = True
                    If Grid.DisplayLayout.Override.AllowAddNew = AllowAddNew.TemplateOnBottom Then
                        'The below code will add the new row
                        Grid.Rows.TemplateAddRow.Activate()

                    End If
                End If
            Catch ex As Exception

            End Try

            ' The above code will add the new row for appropriate grids
            DeactivatedGridBeforeActivate = False
            Try
                If Grid.ActiveRow IsNot Nothing Then
                    ActivatedGridRowIsAddRow = Grid.ActiveRow.IsAddRow
                Else
                    ActivatedGridRowIsAddRow = False
                End If
            Catch ex As Exception
                ActivatedGridRowIsAddRow = False
            End Try

        Else
            ActivatedGridRowIsAddRow = False
        End If
    End Sub
    ''' <summary>
    ''' Whether the row active after the last Grid_AfterRowActivate was an add row. It is False when
    ''' no row was active or when the check threw.
    ''' </summary>
    Private ActivatedGridRowIsAddRow As Boolean = False


    Private Sub Grid_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.AfterCellActivate
        If Grid.ActiveCell IsNot Nothing Then
            RaiseEvent BRIVOBEXActiveCellChanged(Grid.ActiveCell)
        End If
    End Sub

    Private Sub Grid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles Grid.InitializeLayout
        RaiseEvent BRIVOBEXGrid_InitialiseLayout(e)
    End Sub

    ''' <summary>
    ''' Enter acts like a double click on the active row. BRIVOBEXGridDoubleClick is raised with a
    ''' synthetic two-click left-button MouseEventArgs whose X and Y are Grid.Left and Grid.Right,
    ''' not a real mouse position. Enter on an edit-button cell then raises
    ''' BRIVOBEXGridClickCellButton, and on a dropdown column it opens a lookup dialog. Up and Down
    ''' move one cell and re-enter edit mode. BRIVOBEXGrid_KeyDown is raised last for every key, so
    ''' subscribers see e.Handled already set for Up and Down.
    ''' </summary>
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Dim gridRow As UltraGridRow = Grid.ActiveRow
            Dim gridCell As UltraGridCell = Grid.ActiveCell
            Dim eventToRaise As MouseEventArgs = New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 2, Grid.Left, Grid.Right, 0)
            If gridRow IsNot Nothing Then
                RaiseEvent BRIVOBEXGridDoubleClick(gridRow, gridCell, eventToRaise)
            End If
            If gridCell IsNot Nothing Then
                ' Either the cell's own style or its column's style counts as an edit button.
                If gridCell.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton Or gridCell.Column.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton Then
                    Dim cellEventArgs As New Infragistics.Win.UltraWinGrid.CellEventArgs(gridCell)
                    RaiseEvent BRIVOBEXGridClickCellButton(cellEventArgs)
                ElseIf gridCell.Column.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownValidate Or gridCell.Column.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDown Then
                    ' The column's ValueList is copied into a two-column table: "Value" holds each
                    ' item's DataValue, and a column named after the header caption holds its
                    ' DisplayText. A caption of "Country" gives columns Value and Country. In the
                    ' dialog the Value column is hidden, the export, grouping, filtering and print
                    ' buttons of its grid are turned off, and the filter box is filled in with the
                    ' cell's current text.
                    Dim message As String = gridCell.Column.Header.Caption
                    Dim dt As New DataTable()
                    dt.Columns.Add("Value")
                    dt.Columns.Add(message)
                    For Each itm As ValueListItem In CType(gridCell.Column.ValueList, ValueList).ValueListItems
                        Dim row As DataRow = dt.NewRow()
                        row("Value") = itm.DataValue
                        row(message) = itm.DisplayText
                        dt.Rows.Add(row)
                    Next
                    Dim frm As BRIVOBEXFrmViewTable = New BRIVOBEXFrmViewTable(message, dt, Nothing, True, FormWindowState.Normal, True, True, True)
                    frm.BrivobexBaseGrid1.DisplayExpandCollapseButtons = False
                    frm.BrivobexBaseGrid1.DisplayExportExcelFormats = False
                    frm.BrivobexBaseGrid1.DisplayExportToCSV = False
                    frm.BrivobexBaseGrid1.DisplayExportToExcel = False
                    frm.BrivobexBaseGrid1.DisplayExportToExcelHidden = False
                    frm.BrivobexBaseGrid1.DisplayExportToPDF = False
                    frm.BrivobexBaseGrid1.DisplayFilteringButton = False
                    frm.BrivobexBaseGrid1.DisplayGrouping = False
                    frm.BrivobexBaseGrid1.DisplayPrintButton = False
                    frm.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("Value").Hidden = True
                    frm.txtFilterGrid.Text = CStr(RalnoTor.BRIVOBEXBaseClass.NVL(gridCell.Text.Trim, ""))
                    ' The new value comes from frm._SelectedRow. If the dialog closes with no
                    ' selected row, the cell keeps its value. The form is disposed explicitly
                    ' because closing a modal dialog does not dispose it.
                    If frm.ShowDialog <> DialogResult.None Then
                        If Not frm._SelectedRow Is Nothing Then
                            gridCell.Value = frm._SelectedRow.Cells("Value").Value

                        End If
                    End If
                    frm.Dispose()

                End If
            End If
        ElseIf e.KeyCode = Keys.Down Then
            'This will evaluate key down arrow, when key is down, it will pass the enter key too which will call the Lookup Listbox Dialog from the cell type DropDownValidate
            If Grid.ActiveCell IsNot Nothing Then
                Grid.PerformAction(UltraGridAction.BelowCell)
                Grid.PerformAction(UltraGridAction.EnterEditMode)
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If Grid.ActiveCell IsNot Nothing Then
                Grid.PerformAction(UltraGridAction.AboveCell)
                Grid.PerformAction(UltraGridAction.EnterEditMode)
                e.Handled = True
            End If
        End If

        RaiseEvent BRIVOBEXGrid_KeyDown(sender, e)
    End Sub

    Private Sub Grid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Grid.KeyPress
        RaiseEvent BRIVOBEXGrid_KeyPress(sender, e)
    End Sub

    Private Sub Grid_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles Grid.ClickCellButton
        RaiseEvent BRIVOBEXGridClickCellButton(e)
    End Sub

    Private Sub Grid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles Grid.BeforeRowsDeleted
        RaiseEvent BRIVOBEXGrid_BeforeRowsDeleted(sender, e)
    End Sub
    ''' <summary>
    ''' CSV export reads Grid.DataSource as a DataTable, so the CSV button is enabled only when the
    ''' source's type is exactly DataTable. A DataView, a BindingSource or a class derived from
    ''' DataTable disables it. The check runs only while the button is visible and a source is set,
    ''' and only when the binding context changes.
    ''' </summary>
    Private Sub BRIVOBEXBaseGrid_BindingContextChanged(sender As Object, e As EventArgs) Handles MyBase.BindingContextChanged
        If Grid.DataSource IsNot Nothing Then
            If btnCSVExport.Visible Then 'Do this when it applies to the GridDataExport
                If Grid.DataSource.GetType IsNot GetType(DataTable) Then
                    btnCSVExport.Enabled = False
                Else
                    btnCSVExport.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loops until the dialog returns OK with a non-blank name, or the user gives up. Cancelling
    ''' exits without exporting, and a blank name offers Retry, where any answer other than Retry
    ''' also exits. Errors anywhere in the export go to ErrorLogger instead of propagating.
    ''' </summary>
    Private Sub PDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFExport.Click
        Try
            ' Get the file to save to
            Dim strFileName As String
            ' Get file path
            Do
                ' Clear filename
                SaveFileDialog1.FileName = ""

                SaveFileDialog1.Filter = "PDF file|*.pdf"
                If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                strFileName = SaveFileDialog1.FileName
                If strFileName.Trim = "" Then
                    If MsgBox("You did not specify a filename. Retry?", MsgBoxStyle.RetryCancel, "Invalid filename") <> MsgBoxResult.Retry Then Exit Sub
                Else
                    Exit Do
                End If
            Loop

            ' ".pdf" is appended when the last four characters differ, so "report" becomes
            ' "report.pdf". The comparison is case-sensitive.
            If Strings.Right(strFileName, 4) <> ".pdf" Then strFileName = strFileName & ".pdf"

            ' Orientation is changed only when Print_DefaultLandscape is True; otherwise the
            ' exporter keeps the orientation it already has.
            If Me.Print_DefaultLandscape = True Then Me.UltraGridDocumentExporter1.TargetPaperOrientation = Infragistics.Documents.Reports.Report.PageOrientation.Landscape

            Me.UltraGridDocumentExporter1.Export(Grid, strFileName, GridExportFileFormat.PDF)

            If MsgBox("The data has been saved as " & strFileName & "." & vbCrLf & vbCrLf & "Do you wish to open this file now?", MsgBoxStyle.YesNo, "PDF Export Successful") = MsgBoxResult.Yes Then Process.Start(strFileName)
        Catch ex As Exception

            Dim errform = New RalnoTor.ErrorLogger
            errform.ErrorLog(ex, "PDF Grid Export", True)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same file name loop as the PDF export, but leaves the extension to the dialog's
    ''' DefaultExt and filter. The workbook format is then chosen from the name: a case-insensitive
    ''' ".xlsx" ending writes Excel 2007 format, and anything else, ".xls" included, writes the
    ''' 97-2003 format.
    ''' </summary>
    Public Sub btnExcelExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelExport.Click
        Try
            ' Get the file to save to
            Dim strFileName As String
            ' Get file path
            Do
                ' Clear filename
                SaveFileDialog1.FileName = ""

                SaveFileDialog1.DefaultExt = "xlsx"
                SaveFileDialog1.Filter = "Excel file xlsx|*.xlsx|Excel file|*.xls"
                If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                strFileName = SaveFileDialog1.FileName
                If strFileName.Trim = "" Then
                    If MsgBox("You did not specify a filename. Retry?", MsgBoxStyle.RetryCancel, "Invalid filename") <> MsgBoxResult.Retry Then Exit Sub
                Else
                    Exit Do
                End If
            Loop

            If Microsoft.VisualBasic.Strings.Right(strFileName, 5).ToLowerInvariant() = ".xlsx" Then
                Me.ExcelExport(strFileName, WorkbookFormat.Excel2007)
            Else
                Me.ExcelExport(strFileName, WorkbookFormat.Excel97To2003)
            End If
            If MsgBox("The data has been saved as " & strFileName & "." & vbCrLf & vbCrLf & "Do you wish to open this file now?", MsgBoxStyle.YesNo, "Excel Export Successful") = MsgBoxResult.Yes Then Process.Start(strFileName)
        Catch ex As Exception

            Dim errform = New RalnoTor.ErrorLogger
            errform.ErrorLog(ex, "Excel Grid Export", True)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the two-argument overload with settings for one export: ExportFormulas as given, a
    ''' file-limit behaviour that throws instead of truncating, and a temporary InitializeColumn
    ''' handler. That handler copies each column's .NET format string into the Excel format, so a
    ''' column formatted "#,##0.00" keeps that pattern in the workbook. The handler is removed in
    ''' Finally whether the export succeeds or throws, so later exports through the other overloads
    ''' do not pick it up.
    ''' </summary>
    Public Sub ExcelExport(ByVal inPath As String, ByVal workbookFormat As Infragistics.Documents.Excel.WorkbookFormat, ExportFormula As Boolean)
        Me.UltraGridExcelExporter1.ExportFormulas = ExportFormula
        Dim initcol As New InitializeColumnEventHandler(Sub(s, e)
                                                            If Not String.IsNullOrEmpty(e.FrameworkFormatStr) Then
                                                                e.ExcelFormatStr = e.FrameworkFormatStr
                                                            End If
                                                        End Sub)
        Try
            Me.UltraGridExcelExporter1.FileLimitBehaviour = FileLimitBehaviour.ThrowException
            AddHandler Me.UltraGridExcelExporter1.InitializeColumn, initcol

            ExcelExport(inPath, workbookFormat)
        Catch ex As Exception
            Throw
        Finally
            RemoveHandler Me.UltraGridExcelExporter1.InitializeColumn, initcol
        End Try
    End Sub

    ''' <summary>
    ''' Exports in the exporter's default workbook format; the file name plays no part in choosing
    ''' the format.
    ''' </summary>
    Public Sub ExcelExport(ByVal inPath As String)
        Me.UltraGridExcelExporter1.Export(Grid, inPath)
    End Sub


    Public Sub ExcelExport(ByVal inPath As String, ByVal workbookFormat As Infragistics.Documents.Excel.WorkbookFormat)
        Me.UltraGridExcelExporter1.Export(Grid, inPath, workbookFormat)
    End Sub

    ''' <summary>
    ''' Copies the root band into a plain DataTable and exports it through a separate
    ''' BRIVOBEXBaseGrid. The column loop ignores Hidden, so hidden columns are exported too, while
    ''' rows hidden by filtering are skipped. Grouping is switched off first because a grouped
    ''' Grid.Rows holds group-by rows instead of data rows. GroupData(False, False, False, False)
    ''' shows the Vertical view with the grouped columns and the group-by box visible. Only band 0
    ''' is exported.
    ''' </summary>
    Private Sub btnExcelExportInclHiddenFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelExportInclHiddenFields.Click
        'Do Excel export to a datatable and call that to export
        Dim grid2 As New BRIVOBEXBaseGrid
        Dim bInitialGrouped As Boolean
        Dim ogGrpByColsHidden As DefaultableBoolean
        Dim ogGrpByBoxHidden As Boolean
        If GroupingOn Then
            bInitialGrouped = GroupingOn
            ogGrpByColsHidden = Grid.DisplayLayout.Override.GroupByColumnsHidden
            ogGrpByBoxHidden = Grid.DisplayLayout.GroupByBox.Hidden
            GroupData(False, DefaultableBoolean.False, False, False)
        End If

        Dim dt As DataTable = New DataTable

        'Set up Datatable Structure
        Dim acol As UltraGridColumn
        For Each acol In Grid.DisplayLayout.Bands(0).Columns
            ' Columns whose data type's full name contains "INFRAGISTICS" (compared in upper case)
            ' get no DataTable column and are left out of the export.
            If Not acol.DataType.ToString.ToUpper.Contains("INFRAGISTICS") Then
                dt.Columns.Add(acol.Key, acol.DataType)
            End If

        Next

        'Import the data into the datatables
        Dim arow As UltraGridRow
        Dim newrow As DataRow
        For Each arow In Grid.Rows
            If arow.Hidden = False Then
                newrow = dt.NewRow
                For Each col As DataColumn In dt.Columns
                    newrow(col.ColumnName) = arow.Cells(col.ColumnName).Value
                Next
                dt.Rows.Add(newrow)
            End If
        Next
        grid2.DataSource = dt

        grid2.btnExcelExport.PerformClick()
        grid2.Dispose()

        ' bInitialGrouped stays False when grouping was off, so nothing is changed back. Otherwise
        ' grouping is turned on again with the column and group-by box visibility saved before
        ' ungrouping.
        If bInitialGrouped Then
            GroupData(bInitialGrouped, ogGrpByColsHidden, ogGrpByBoxHidden, False)
        End If

    End Sub

    ''' <summary>
    ''' Cancelling hidden rows keeps rows removed by filtering out of the workbook. Filtered rows
    ''' are hidden because New sets RowFilterAction.HideFilteredOutRows.
    ''' </summary>
    Private Sub UltraGridExcelExporter1_RowExporting(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.RowExportingEventArgs) Handles UltraGridExcelExporter1.RowExporting
        If e.GridRow.Hidden Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' With an XLHeader, the title goes into the starting cell, in bold at Height 500, which this
    ''' library measures in twips (25 points). The start row is then moved down by two, so one blank
    ''' row separates the title from the grid data.
    ''' </summary>
    Private Sub UltraGridExcelExporter1_ExportStarted(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.ExportStartedEventArgs) Handles UltraGridExcelExporter1.ExportStarted
        'Print the XLHeader if have one
        If Me.XLHeader <> "" Then
            e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).Value = Me.XLHeader

            'make the cell bold
            Dim ExcelCellFormat As Infragistics.Documents.Excel.IWorksheetCellFormat
            ExcelCellFormat = e.CurrentWorksheet.Rows(e.CurrentRowIndex).Cells(e.CurrentColumnIndex).CellFormat
            ExcelCellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True
            ExcelCellFormat.Font.Height = 500

            'Leave two rows to print the grid and then increase the index
            e.CurrentRowIndex += 2

        End If

    End Sub

    ''' <summary>
    ''' Unlike the other exports, this one does not check the dialog result. Cancelling leaves
    ''' FileName empty and leads to the Retry prompt, whose Cancel is then the way out. ".csv" is
    ''' appended with the same case-sensitive test as the PDF name.
    ''' </summary>
    Private Sub btnCSVExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSVExport.Click
        Try

            ' Get the file to save to
            Dim strFileName As String

            ' Get file path
            Do
                ' Clear filename
                If SaveFileDialog1.FileName.Trim <> "" Then SaveFileDialog1.FileName = ""

                SaveFileDialog1.Filter = "CSV file|*.csv"
                SaveFileDialog1.ShowDialog(Me)
                strFileName = SaveFileDialog1.FileName

                If strFileName.Trim = "" Then
                    If MsgBox("You did not specify a filename. Retry?", MsgBoxStyle.RetryCancel, "Invalid filename") <> MsgBoxResult.Retry Then Exit Sub
                Else
                    Exit Do
                End If
            Loop

            If Strings.Right(strFileName, 4) <> ".csv" Then strFileName = strFileName & ".csv"

            Me.DoCSVExport(strFileName)

            If MsgBox("The data has been saved as " & strFileName & "." & vbCrLf & vbCrLf & "Do you wish to open this file now?", MsgBoxStyle.YesNo, "CSV Export Successful") = MsgBoxResult.Yes Then Process.Start(strFileName)

        Catch ex As Exception

            Dim errform = New RalnoTor.ErrorLogger
            errform.ErrorLog(ex, "CSV Grid-Data Export", True)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the bound DataTable, not the grid. Every row and column of the table is written in
    ''' table order, whatever columns are hidden and whatever filtering, sorting or grouping the
    ''' grid shows. Header names are trimmed but not quoted, and each data value goes through
    ''' CsvField. The Finally closes the file even when writing fails, after which the exception
    ''' reaches the logger in btnCSVExport_Click.
    ''' </summary>
    Private Function DoCSVExport(ByVal strFile As String) As Boolean

        ' Create an instance of the StreamWriter class to write text to a file.
        Dim sw = System.IO.File.CreateText(strFile)
        Try

            Dim wholeline As String = ""
            Dim i, j As Integer

            ' The cast expects the source to be a DataTable;
            ' BRIVOBEXBaseGrid_BindingContextChanged disables the CSV button for any other source
            ' type.
            Dim dt As DataTable = Grid.DataSource

            'Export the column headers
            For i = 0 To (dt.Columns.Count - 1)
                With dt.Columns(i)
                    wholeline = wholeline & .ColumnName.Trim & ","
                End With
            Next
            sw.WriteLine(wholeline.TrimEnd(","))
            wholeline = ""

            For i = 0 To (dt.Rows.Count - 1)
                For j = 0 To (dt.Columns.Count - 1)
                    ' Each value's ToString is written, so a DBNull cell becomes an empty field,
                    ' and dates and numbers follow the current culture's formatting.
                    wholeline = wholeline & CsvField(dt.Rows(i).Item(j).ToString) & ","
                Next
                ' TrimEnd removes the separator appended after the last field, so "1,abc," is
                ' written as "1,abc".
                sw.WriteLine(wholeline.TrimEnd(","))
                wholeline = ""
            Next

        Finally
            ' Close the file
            sw.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Quotes a field only when it contains a comma, a double quote, CR or LF, and doubles any
    ''' quotes inside. So a,b becomes "a,b", 5"x becomes "5""x", and abc is returned unchanged.
    ''' </summary>
    Private Function CsvField(ByVal value As String) As String
        If value.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & value.Replace("""", """""") & """"
        End If
        Return value
    End Function

    ''' <summary>
    ''' GroupingOn is shared state. This button, TurnOnGrouping, TurnOffGrouping and GroupData all
    ''' write it, and the hidden-fields export reads it to undo and then restore grouping.
    ''' </summary>
    Private Sub btnGroupData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupData.Click
        If GroupingOn = False Then
            TurnOnGrouping()
        Else
            TurnOffGrouping()
        End If
    End Sub

    ''' <summary>
    ''' Switching to OutlookGroupBy shows the group-by box so columns can be dragged into it, and
    ''' the button caption is updated to offer the opposite action. Unlike GroupData, these two
    ''' methods leave the grouped-column and box visibility settings as they are.
    ''' </summary>
    Public Sub TurnOnGrouping()
        Me.Grid.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy
        btnGroupData.Text = "Disable Grouping"
        GroupingOn = True
    End Sub

    Public Sub TurnOffGrouping()
        Me.Grid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
        btnGroupData.Text = "Enable Grouping"
        GroupingOn = False
    End Sub

    ''' <summary>
    ''' Before the preview opens, the grid's font size and background colours are set to print
    ''' values; they are restored after the modal preview closes. FitWidthToPages = 1 scales all
    ''' columns onto one page width. The preview form's orientation default comes from
    ''' Print_DefaultLandscape.
    ''' </summary>
    Private Sub btnGridPrint_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridPrint.Click

        Dim frm As BRIVOBEXGridPrintPreview = New BRIVOBEXGridPrintPreview(_Print_DefaultLandscape)
        If _ShowToolStripInPrint = False Then frm.DisplayStatusStrip = False
        If _PrintPreviewTopMost Then frm.TopMost = True

        Dim oldColor As Color = Me.Grid.DisplayLayout.Appearance.BackColor
        Dim oldColor2 As Color = Me.Grid.DisplayLayout.Appearance.BackColor2
        Dim oldfontsize As Integer = Grid.DisplayLayout.Appearance.FontData.SizeInPoints

        Me.Grid.DisplayLayout.Appearance.FontData.SizeInPoints = PrintFontSize
        Me.Grid.DisplayLayout.Appearance.BackColor = Color.White
        Me.Grid.DisplayLayout.Appearance.BackColor2 = Color.White
        UltraGridPrintDocument1.Grid = Me.Grid
        UltraGridPrintDocument1.FitWidthToPages = 1
        ' [Page #] and [Total Pages] are placeholders the print document fills in per page, so a
        ' three-page printout reads "Page 2 of 3" on its second page.
        UltraGridPrintDocument1.Footer.TextCenter = "Page [Page #] of [Total Pages]"

        frm.PreviewCtrl.Document = UltraGridPrintDocument1
        frm.WindowState = FormWindowState.Maximized
        frm.ShowDialog()
        Me.Grid.DisplayLayout.Appearance.BackColor = oldColor
        Me.Grid.DisplayLayout.Appearance.BackColor2 = oldColor2
        Me.Grid.DisplayLayout.Appearance.FontData.SizeInPoints = oldfontsize

        Me.Grid.Refresh()
    End Sub

    ''' <summary>
    ''' Runs when the grid's own print preview is set up and applies the same one-page width and
    ''' white background.
    ''' </summary>
    Private Sub Grid_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles Grid.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintLayout.Appearance.BackColor = Color.White
        e.PrintLayout.Appearance.BackColor2 = Color.White
    End Sub

    Private Sub btnEnableFiltering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnableFiltering.Click
        If FilteringOn = False Then
            TurnOnFiltering()
        Else
            TurnOffFiltering()
        End If
    End Sub

    ''' <summary>
    ''' Shows a filter row under the headers. RowFilterMode.AllRowsInBand applies a band's filter to
    ''' all of that band's rows together, not separately under each parent row.
    ''' </summary>
    Public Sub TurnOnFiltering()
        Grid.DisplayLayout.Override.FilterUIType = FilterUIType.FilterRow
        Grid.DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.True
        Grid.DisplayLayout.Override.RowFilterMode = Infragistics.Win.UltraWinGrid.RowFilterMode.AllRowsInBand
        btnEnableFiltering.Text = "Disable Filters"
        FilteringOn = True
    End Sub

    ''' <summary>
    ''' Filters are cleared in every band when filtering is turned off, so rows hidden by
    ''' HideFilteredOutRows appear again. Only AllowRowFiltering is reset; FilterUIType stays
    ''' FilterRow.
    ''' </summary>
    Public Sub TurnOffFiltering()
        Grid.DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.False
        ClearFilters()
        btnEnableFiltering.Text = "Enable Filters"
        FilteringOn = False
    End Sub

    Private Sub ClearFilters()
        ' Clear filter on all bands
        For Each aband As UltraGridBand In Grid.DisplayLayout.Bands
            aband.ColumnFilters.ClearAllFilters()
        Next
    End Sub

    ''' <summary>
    ''' Runs once for each row as it is created or re-initialised, so the count label is rewritten
    ''' for every row. Auto-expansion happens before subscribers see the row.
    ''' </summary>
    Private Sub Grid_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles Grid.InitializeRow
        If AutoExpandGrid Then e.Row.ExpandAll()

        UpdateRowCount()
        RaiseEvent BRIVOBEXGrid_InitializeRow(sender, e)
    End Sub

    ''' <summary>
    ''' Counts Grid.Rows, the top-level rows collection, so rows in child bands are not included.
    ''' For example, 12 parent rows with 40 children reads "12 rows".
    ''' </summary>
    Public Sub UpdateRowCount()
        Try
            lblRecCount.Text = Me.Grid.Rows.Count.ToString & " rows"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The text is upper-cased before " rows" is added, so "about 500" shows as "ABOUT 500 rows",
    ''' and DisplayRowCount is forced True so the label shows. The next UpdateRowCount call, from
    ''' any row event or DataSource assignment, replaces this text.
    ''' </summary>
    Public Sub ManuallySetRowCount(ByVal count As String)
        Try
            lblRecCount.Text = count.ToUpper & " rows"
            DisplayRowCount = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets the grouping state and the related layout in one call. inHideGroupedColumn decides
    ''' whether columns dragged into the group-by box stay visible in the rows, inHideGroupByBox
    ''' hides the box itself, and inExpandAll expands every top-level row and its descendants. The
    ''' defaults turn grouping on, hide grouped columns and keep the box visible.
    ''' </summary>
    Public Sub GroupData(Optional ByVal bEnable As Boolean = True, Optional ByVal inHideGroupedColumn As Infragistics.Win.DefaultableBoolean = DefaultableBoolean.True, Optional ByVal inHideGroupByBox As Boolean = False, Optional ByVal inExpandAll As Boolean = False)
        GroupingOn = bEnable
        If bEnable Then
            Me.Grid.DisplayLayout.ViewStyleBand = ViewStyleBand.OutlookGroupBy
            btnGroupData.Text = "Disable Grouping"
        Else
            Me.Grid.DisplayLayout.ViewStyleBand = ViewStyleBand.Vertical
            btnGroupData.Text = "Enable Grouping"
        End If
        Me.Grid.DisplayLayout.Override.GroupByColumnsHidden = inHideGroupedColumn
        Me.Grid.DisplayLayout.GroupByBox.Hidden = inHideGroupByBox
        If inExpandAll Then
            For Each arow As UltraGridRow In Me.Grid.Rows
                arow.ExpandAll()
            Next
        End If
    End Sub

    ''' <summary>
    ''' GroupingEnabled and FilteringEnabled say whether the toggle buttons are offered. GroupingOn
    ''' and FilteringOn say whether grouping or filtering is currently active, and they decide which
    ''' way the toggle buttons switch.
    ''' </summary>
    Private GroupingEnabled As Boolean = True
    Private GroupingOn As Boolean = False
    Private FilteringEnabled As Boolean = True
    Private FilteringOn As Boolean = False

    ''' <summary>
    ''' Hides the whole toolstrip when every display flag, GroupingEnabled and FilteringEnabled
    ''' included, is False. Otherwise it shows the export drop-down only when Excel, CSV or PDF
    ''' export is offered, and shows the separator only with the expand and collapse buttons. It
    ''' never sets the toolstrip visible itself.
    ''' </summary>
    Private Sub RefreshToolbarVisibility()
        If _DisplayPrintButton = False And _
            _DisplayExportToPDF = False And _
            _DisplayExportToExcel = False And _
            _DisplayExportToCSV = False And _
            _DisplayExpandCollapseButtons = False And _
            _DisplayRowCount = False And _
            GroupingEnabled = False And _
            FilteringEnabled = False Then
            Me.ToolStrip1.Visible = False
        Else
            Me.btnExportToMenu.Visible = (_DisplayExportToExcel Or _DisplayExportToCSV Or _DisplayExportToPDF)
            Me.ExpandCollapseSeparator.Visible = _DisplayExpandCollapseButtons
        End If
    End Sub

    ''' <summary>
    ''' Styles columns by the CLR type name of their data. Int32 columns are right-aligned together
    ''' with their headers. Decimal and Double columns get the "N" format, so 1234.5 shows as
    ''' 1,234.50 under an English culture. All other types, String, DateTime and Boolean included,
    ''' are left unchanged. This runs after every DataSource assignment and covers every band.
    ''' </summary>
    Public Sub UpdateDefaultCellTypeStyle()
        Dim acol As UltraGridColumn
        For atmpband = 0 To (Grid.DisplayLayout.Bands.Count - 1)
            For Each acol In Grid.DisplayLayout.Bands(atmpband).Columns
                Select Case acol.DataType.Name
                    Case "Int32"
                        acol.CellAppearance.TextHAlign = HAlign.Right
                        acol.Header.Appearance.TextHAlign = HAlign.Right
                    Case "Decimal"
                        acol.Format = "N"
                    Case "Double"
                        acol.Format = "N"
                    Case "String" 'Default
                    Case "DateTime"

                    Case "Boolean"

                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' Sets the row's cell text colour and each cell's selected-state text colour, so the colour
    ''' still applies while a cell is selected.
    ''' </summary>
    Public Sub ChangeRow_Forecolor(ByVal inGridRow As UltraGridRow, ByVal inColor As System.Drawing.Color)
        inGridRow.CellAppearance.ForeColor = inColor
        For Each acell As UltraGridCell In inGridRow.Cells
            acell.SelectedAppearance.ForeColor = inColor


        Next

    End Sub

    ''' <summary>
    ''' Also sets each cell's selected background, then picks a readable text colour. A brightness
    ''' of 0.5 or less gives white text, and anything brighter gives black. A colour built from ARGB
    ''' 0 has the Name "0" and always gets black text. Pure blue, whose brightness is exactly 0.5,
    ''' is checked again and forced to white.
    ''' </summary>
    Public Sub ChangeRow_Backcolor(ByVal inGridRow As UltraGridRow, ByVal inColor As System.Drawing.Color)
        inGridRow.Appearance.BackColor = inColor
        For Each acell As UltraGridCell In inGridRow.Cells
            acell.SelectedAppearance.BackColor = inColor
        Next

        If inColor.GetBrightness <= 0.5 And inColor.Name <> "0" Then
            ChangeRow_Forecolor(inGridRow, Color.White)
        Else
            ChangeRow_Forecolor(inGridRow, Color.Black)
        End If
        If inColor.ToArgb = Color.Blue.ToArgb Then
            ChangeRow_Forecolor(inGridRow, Color.White)
        End If

    End Sub

    ''' <summary>
    ''' Colours rows in every band from an integer ARGB value held in the named column. For example,
    ''' -16776961 (0xFF0000FF, opaque blue) gives a blue row with white text. Rows without that
    ''' column, or with DBNull in it, keep their colours.
    ''' </summary>
    Public Sub UpdateGridColours_FromARGB(ByVal inColor_ColumnName As String)
        For Each arow As UltraGridRow In Grid.Rows
            UpdateRowColours_FromARGB(arow, inColor_ColumnName)

        Next
    End Sub

    Private Sub UpdateRowColours_FromARGB(ByVal inGrdRow As UltraGridRow, ByVal inColor_ColumnName As String)
        If inGrdRow.Cells.Exists(inColor_ColumnName) Then
            If inGrdRow.Cells(inColor_ColumnName).Value IsNot DBNull.Value Then
                Dim aColor As Color
                aColor = Color.FromArgb(CInt(inGrdRow.Cells(inColor_ColumnName).Value))
                ChangeRow_Backcolor(inGrdRow, aColor)
            End If
        End If

        If inGrdRow.ChildBands IsNot Nothing AndAlso inGrdRow.ChildBands.Count > 0 Then
            For i = 0 To (inGrdRow.ChildBands.Count - 1)
                For Each arow As UltraGridRow In inGrdRow.ChildBands(i).Rows
                    UpdateRowColours_FromARGB(arow, inColor_ColumnName)
                Next
            Next
        End If
    End Sub

    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.DoubleClick

    End Sub


    ''' <summary>
    ''' Passing True expands the descendants in every child band as well as the top-level rows;
    ''' CollapseAll below works the same way in reverse.
    ''' </summary>
    Private Sub btnExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpandAll.Click
        Grid.Rows.ExpandAll(True)
    End Sub

    Public Sub ExpandAll()
        Grid.Rows.ExpandAll(True)
    End Sub

    Private Sub btnCollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollapseAll.Click
        CollapseAll()
    End Sub

    Public Sub CollapseAll()
        Grid.Rows.CollapseAll(True)
    End Sub

    ''' <summary>
    ''' Adds or replaces one footer summary for inColumnName in band inBand, after making sure the
    ''' band shows a "Totals:" label. The label is itself a Sum summary keyed by the first visible
    ''' column. Its DisplayFormat "Totals:" has no {0} placeholder, so only that text shows. If
    ''' every column is hidden, column 0 is used. Any existing summary for inColumnName is removed
    ''' first, so repeated calls replace it rather than add a duplicate; calling this for the first
    ''' visible column therefore replaces the label.
    ''' </summary>
    Public Sub AddSummaryField(ByVal inColumnName As String, Optional ByVal inBand As Integer = 0, Optional ByVal inSummaryType As Infragistics.Win.UltraWinGrid.SummaryType = Infragistics.Win.UltraWinGrid.SummaryType.Sum, Optional ByVal inDisplayFormat As String = "{0:##,##0.000#}", Optional ByVal inTextAlign As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Right, Optional ByVal inDisplayOnBottom As Boolean = True, Optional ByVal inDisplayInGroupBy As Boolean = True, Optional ByVal inDisplayUnderColumnName As String = "", Optional ByVal inToolTip As String = "", Optional ByVal Formula As String = "", Optional ByVal CustomSummary As Object = Nothing)
        Dim abandx As Infragistics.Win.UltraWinGrid.UltraGridBand = Me.Grid.DisplayLayout.Bands(inBand)
        Dim firstColIdx = 0
        For Each xCol As UltraGridColumn In Me.Grid.DisplayLayout.Bands(inBand).Columns
            If Not xCol.Hidden Then
                firstColIdx = xCol.Index
                Exit For
            End If
        Next
        ' A summary already keyed by the first visible column that is not the label means another
        ' call summed that column. In that case the label moves to the band's footer caption
        ' instead.
        If abandx.Summaries.Exists(abandx.Columns(firstColIdx).Key) Then
            If abandx.Summaries(abandx.Columns(firstColIdx).Key).DisplayFormat <> "Totals:" Then
                Me.Grid.DisplayLayout.Override.SummaryFooterCaptionVisible = DefaultableBoolean.True
                abandx.SummaryFooterCaption = "Totals:"
            End If

        Else
            Dim SummCol = abandx.Summaries.Add(abandx.Columns(firstColIdx).Key, SummaryType.Sum, abandx.Columns(firstColIdx))
            SummCol.SummaryPosition = SummaryPosition.UseSummaryPositionColumn

            SummCol.DisplayFormat = "Totals:"
            ' With inDisplayOnBottom the label sits in the fixed bottom footer. With only
            ' inDisplayInGroupBy it gets no display area, so group-by footers show no label.
            If inDisplayOnBottom And inDisplayInGroupBy Then
                SummCol.SummaryDisplayArea = CType((SummaryDisplayAreas.BottomFixed), SummaryDisplayAreas)
            ElseIf inDisplayOnBottom Then
                SummCol.SummaryDisplayArea = CType((SummaryDisplayAreas.BottomFixed), SummaryDisplayAreas)
            ElseIf inDisplayInGroupBy Then
                SummCol.SummaryDisplayArea = CType((SummaryDisplayAreas.None), SummaryDisplayAreas)

            End If
            SummCol.Appearance.TextHAlign = HAlign.Left
            SummCol.Appearance.ForeColor = Color.White
            SummCol.Appearance.BackColor = Color.DimGray
            Me.Grid.DisplayLayout.Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            abandx.SummaryFooterCaption = ""


        End If

        If abandx.Summaries.Exists(inColumnName) Then
            abandx.Summaries.Remove(abandx.Summaries.Item(inColumnName))
        End If
        Dim SummaryDataProperty As Infragistics.Win.UltraWinGrid.SummarySettings
        ' A custom calculator is used only when the type is SummaryType.Custom and CustomSummary
        ' is not Nothing; the object must implement ICustomSummaryCalculator. In every other case
        ' the plain overload is used.
        If inSummaryType = SummaryType.Custom And CustomSummary IsNot Nothing Then
            SummaryDataProperty = abandx.Summaries.Add(inColumnName, inSummaryType, DirectCast(CustomSummary, Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator), abandx.Columns(inColumnName), SummaryPosition.UseSummaryPositionColumn, Nothing)
        Else
            SummaryDataProperty = abandx.Summaries.Add(inColumnName, inSummaryType, abandx.Columns(inColumnName))
        End If
        SummaryDataProperty.SummaryPosition = SummaryPosition.UseSummaryPositionColumn
        ' The default format "{0:##,##0.000#}" shows three or four decimals with group separators.
        ' Under an English culture, 1234.5 shows as 1,234.500 and 1234.56789 as 1,234.5679.
        SummaryDataProperty.DisplayFormat = inDisplayFormat
        SummaryDataProperty.ToolTipText = inToolTip
        If inSummaryType = SummaryType.Formula Then SummaryDataProperty.Formula = Formula
        ' Places the value under another column, for example a count of Id shown under the Name
        ' column. An empty string keeps it under inColumnName.
        If inDisplayUnderColumnName <> "" Then SummaryDataProperty.SummaryPositionColumn = abandx.Columns(inDisplayUnderColumnName)
        ' With both options, the value appears in the fixed footer and in group-by footers, with
        ' footers limited to root rows. Bottom only drops the group-by footers, and group-by only
        ' shows it in group-by footers alone. With both options False the summary keeps the
        ' library's default area.
        If inDisplayOnBottom And inDisplayInGroupBy Then
            SummaryDataProperty.SummaryDisplayArea = CType((SummaryDisplayAreas.BottomFixed + SummaryDisplayAreas.GroupByRowsFooter + SummaryDisplayAreas.RootRowsFootersOnly), SummaryDisplayAreas)
        ElseIf inDisplayOnBottom Then
            SummaryDataProperty.SummaryDisplayArea = CType((SummaryDisplayAreas.BottomFixed + SummaryDisplayAreas.RootRowsFootersOnly), SummaryDisplayAreas)
        ElseIf inDisplayInGroupBy Then
            SummaryDataProperty.SummaryDisplayArea = CType((SummaryDisplayAreas.GroupByRowsFooter), SummaryDisplayAreas)


        End If
        SummaryDataProperty.Appearance.TextHAlign = inTextAlign
        SummaryDataProperty.Appearance.ForeColor = Color.White
        SummaryDataProperty.Appearance.BackColor = Color.DimGray
        abandx.Override.BorderStyleSummaryValue = UIElementBorderStyle.None
        abandx.Override.SummaryFooterAppearance.BackColor = Color.DimGray
        abandx.Override.SummaryFooterCaptionAppearance.BackColor = Color.DimGray

        abandx = Nothing

        Me.Grid.DisplayLayout.Override.SummaryDisplayArea = SummaryDisplayAreas.BottomFixed
    End Sub

    ''' <summary>
    ''' Filter condition for DateTime columns that compares calendar dates only. A cell at 14:30 on
    ''' the filter's day passes Equals and fails GreaterThan. Grid_BeforeRowFilterChanged installs
    ''' it in place of each condition on a date column. Compare values that are not DateTime fall
    ''' back to FilterCondition.MeetsCriteria.
    ''' </summary>
    Friend Class DateFilterCondition
        Inherits FilterCondition
        Public Sub New(ByVal originalFilterCondition As FilterCondition)
            MyBase.New(originalFilterCondition.Column, originalFilterCondition.ComparisionOperator, originalFilterCondition.CompareValue)
        End Sub

        Public Overrides Function MeetsCriteria(ByVal row As UltraGridRow) As Boolean

            If TypeOf Me.CompareValue Is DateTime Then
                Dim result As Boolean = False
                Dim filterValue As Date = DirectCast(Me.CompareValue, Date)

                Dim dt As DateTime
                ' A cell whose text does not parse as a date fails every operator, NotEquals
                ' included. So blank (DBNull) cells are excluded by any date comparison.
                If DateTime.TryParse((row.Cells(Me.Column).Value).ToString, dt) Then
                    Select Case Me.ComparisionOperator

                        Case FilterComparisionOperator.Equals
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date = filterValue.Date)
                        Case FilterComparisionOperator.NotEquals
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date <> filterValue.Date)
                        Case FilterComparisionOperator.LessThan
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date < filterValue.Date)
                        Case FilterComparisionOperator.LessThanOrEqualTo
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date <= filterValue.Date)
                        Case FilterComparisionOperator.GreaterThan
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date > filterValue.Date)
                        Case FilterComparisionOperator.GreaterThanOrEqualTo
                            result = (DirectCast(row.Cells(Me.Column).Value, Date).Date >= filterValue.Date)

                        ' Any other operator, such as Like or StartsWith, is treated as date
                        ' equality.
                        Case Else
                            result = filterValue.Date = DirectCast(row.Cells(Me.Column).Value, Date).Date
                    End Select
                Else
                    result = False
                End If

                Return result
            Else
                Return MyBase.MeetsCriteria(row)
            End If

        End Function


    End Class

    Private Sub BRIVOBEXBaseGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))

    End Sub

    ''' <summary>
    ''' Keeps the inner grid sized to the control: 8 pixels narrower, and shorter by the toolstrip's
    ''' height plus 5. A 400 by 300 control with a 25-pixel toolstrip gives a 392 by 270 grid. The
    ''' size is assigned only when it differs from the current size.
    ''' </summary>
    Private Sub BRIVOBEXBaseGrid_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Dim width As Integer = Me.Width - 4 - 4  'low border
        Dim height As Integer = Me.Height - Me.ToolStrip1.Height - 5
        Dim newgridsize = New Size(width, height)
        If Me.Grid.Size <> newgridsize Then
            Me.Grid.Size = newgridsize
        End If


    End Sub



    ''' <summary>
    ''' For DateTime columns, each condition the user builds is replaced by a DateFilterCondition
    ''' wrapping it before the filter is applied.
    ''' </summary>
    Private Sub Grid_BeforeRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowFilterChangedEventArgs) Handles Grid.BeforeRowFilterChanged
        If (e.NewColumnFilter.Column.DataType = GetType(System.DateTime)) Then

            ' The conditions are copied out with All before Clear, because Clear empties the
            ' collection being read.
            Dim conditions() As Object = e.NewColumnFilter.FilterConditions.All
            e.NewColumnFilter.FilterConditions.Clear()

            For i As Integer = 0 To conditions.Length - 1
                Dim oldCondition As FilterCondition = DirectCast(conditions(i), FilterCondition)
                e.NewColumnFilter.FilterConditions.Add(New DateFilterCondition(oldCondition))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Starts the move with the selected rows collection as the drag data; Grid_DragDrop reads it
    ''' back by the type SelectedRowsCollection.
    ''' </summary>
    Private Sub Grid_SelectionDrag(sender As Object, e As CancelEventArgs) Handles Grid.SelectionDrag
        If Grid.AllowDrop Then
            Grid.DoDragDrop(Grid.Selected.Rows, DragDropEffects.Move)

        End If
    End Sub

    ''' <summary>
    ''' Within 20 pixels of the grid's top or bottom edge, the active scroll region moves one line
    ''' on each DragOver event, so a long list can scroll while dragging. The event coordinates are
    ''' in screen space, which is why PointToClient is used.
    ''' </summary>
    Private Sub Grid_DragOver(sender As Object, e As DragEventArgs) Handles Grid.DragOver
        If Grid.AllowDrop Then
            e.Effect = DragDropEffects.Move

            'Need to handle scrolling
            Dim dragGrid As UltraGrid = TryCast(sender, UltraGrid)

            ' Determines what part of the grid the mouse is over.
            Dim position As Point = dragGrid.PointToClient(New Point(e.X, e.Y))
            If position.Y < 20 Then
                Grid.ActiveRowScrollRegion.Scroll(RowScrollAction.LineUp)
            ElseIf position.Y > dragGrid.Height - 20 Then
                Grid.ActiveRowScrollRegion.Scroll(RowScrollAction.LineDown)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each dragged row is moved to the drop row's index among the top-level rows. A drop that
    ''' lands outside any row does nothing.
    ''' </summary>
    Private Sub Grid_DragDrop(sender As Object, e As DragEventArgs) Handles Grid.DragDrop
        If Grid.AllowDrop Then
            'No need to handle the scrolling as the underlying datasource is getting updated, not the UI
            Dim dropRow As UltraGridRow = TryCast(Me.Grid.DisplayLayout.UIElement.ElementFromPoint(Me.Grid.PointToClient(New Point(e.X, e.Y))).GetContext(GetType(UltraGridRow), True), UltraGridRow)
            If (dropRow Is Nothing) Then
                Return
            End If

            Dim dropIdx As Integer = dropRow.Index

            For Each selrow As UltraGridRow In DirectCast(e.Data.GetData(GetType(SelectedRowsCollection)), SelectedRowsCollection)
                Me.Grid.Rows.Move(selrow, dropIdx)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Gives a single cell or a whole column a list of choices from inDataSource, then clears any
    ''' existing value not in that list. inCellOrColumn is an UltraGridCell or an UltraGridColumn
    ''' used late-bound, so Style, ValueList and EditorComponent are resolved at run time.
    ''' Single-select uses a ValueList of value/display pairs showing at most 20 items at once;
    ''' multi-select uses an UltraCombo with checkboxes. The suppress flag stays set for the whole
    ''' call, so value changes made here raise no BRIVOBEXGridCellUpdate.
    ''' </summary>
    Public Sub SetCellOrColumnAsDropdown(ByVal inCellOrColumn As Object, ByVal inDataSource As DataTable, ByVal inValueMember As String, ByVal inDisplayMember As String, ByVal inMultiSelect As Boolean, Optional ByVal inMultiSelect_Delimeter As String = ";", Optional ByVal inValidateChoice As Boolean = True)
        _IsSetting_SetCellOrColumnAsDropdown = True
        Try
            'Set it so the cell or column has choices
            Dim selectedcellValue As Object = Nothing
            ' With exactly one row, that row's value is saved here and written back at the end, so
            ' the validation below cannot leave it cleared. If reading it throws, nothing is
            ' saved.
            Try
                If Me.Grid.Rows.Count = 1 Then
                    selectedcellValue = Me.Grid.Rows(0).Cells(inCellOrColumn).Value
                End If

            Catch ex As Exception
                ' Could be that no cell is selected
            End Try
            If inMultiSelect = False Then
                Dim choiceList As New ValueList
                If inDataSource IsNot Nothing Then
                    For Each row As DataRow In inDataSource.Rows
                        choiceList.ValueListItems.Add(row(inValueMember), row(inDisplayMember))
                    Next
                End If
                ' DropDownValidate accepts only listed values, while DropDown also accepts typed
                ' text that is not in the list.
                If inValidateChoice Then
                    inCellOrColumn.Style = ColumnStyle.DropDownValidate
                Else
                    inCellOrColumn.Style = ColumnStyle.DropDown 'allow default value to be filled in and you just need to Lookup to change it
                End If

                choiceList.MaxDropDownItems = 20
                inCellOrColumn.ValueList = choiceList

            Else 'inMultiSelect = True
                'Start the dropdown with checkboxes
                If Not inDataSource.Columns.Contains("CheckedSelected") Then
                    ' The check column is added to the caller's own DataTable, defaulting to
                    ' False, and only when it is missing; the combo keeps its check states in that
                    ' column.
                    Dim col As New DataColumn("CheckedSelected", GetType(Boolean))
                    col.DefaultValue = False
                    inDataSource.Columns.Add(col)
                End If
                Dim dropdown As New UltraCombo
                dropdown.DataSource = inDataSource
                dropdown.DisplayMember = inDisplayMember
                dropdown.ValueMember = inValueMember

                dropdown.DisplayLayout.Bands(0).Columns("CheckedSelected").Header.Caption = "Select"
                dropdown.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, True)

                'Set Dropdown properties for checkbox
                dropdown.CheckedListSettings.CheckStateMember = "CheckedSelected"
                ' CheckedItems makes the editor's value the set of checked items, shown joined by
                ' inMultiSelect_Delimeter, for example "A;B". ItemCheckArea.Item lets a click
                ' anywhere on an item toggle it.
                dropdown.CheckedListSettings.EditorValueSource = Infragistics.Win.EditorWithComboValueSource.CheckedItems

                dropdown.CheckedListSettings.ItemCheckArea = Infragistics.Win.ItemCheckArea.Item
                dropdown.CheckedListSettings.ListSeparator = inMultiSelect_Delimeter
                dropdown.MaxDropDownItems = 20

                inCellOrColumn.EditorComponent = dropdown

            End If

            'Check that the value the user populated is available in the list of options
            If inCellOrColumn.GetType Is GetType(UltraGridCell) Then
                ' A non-empty cell value must equal some inValueMember entry, or it is replaced
                ' with DBNull. A value that is a generic List, as a checked multi-select cell
                ' holds, is reduced to the text of its first element before comparing, so a cell
                ' holding A and B is kept when A is in the list.
                If RalnoTor.BRIVOBEXBaseClass.NVL(DirectCast(inCellOrColumn, UltraGridCell).Value, "").ToString <> "" Then
                    Dim valueInList As Boolean = False
                    Dim arow As DataRow
                    For Each arow In inDataSource.Rows
                        Dim rowvalue As Object = DirectCast(inCellOrColumn, UltraGridCell).Value
                        If rowvalue.GetType().FullName.ToUpper.Contains("SYSTEM.COLLECTIONS.GENERIC.LIST") Then
                            For Each obj As Object In CType(rowvalue, Collections.IEnumerable)
                                rowvalue = obj.ToString
                                Exit For
                            Next

                        End If
                        If arow(inValueMember) = rowvalue Then
                            valueInList = True
                            Exit For
                        End If
                    Next
                    ' A value missing from inValueMember is replaced with DBNull. No
                    ' BRIVOBEXGridCellUpdate is raised because the suppress flag is set.
                    If valueInList = False Then
                        DirectCast(inCellOrColumn, UltraGridCell).Value = DBNull.Value
                    End If
                End If
            ElseIf inCellOrColumn.GetType Is GetType(UltraGridColumn) Then
                ' For a column, the same test runs on that column's cell in each top-level row,
                ' clearing each value that is not in the list.
                For Each row As UltraGridRow In Grid.Rows
                    If RalnoTor.BRIVOBEXBaseClass.NVL(row.Cells(DirectCast(inCellOrColumn, UltraGridColumn)).Value, "").ToString <> "" Then

                        Dim valueInList As Boolean = False
                        Dim arow As DataRow
                        For Each arow In inDataSource.Rows
                            Dim rowvalue = row.Cells(DirectCast(inCellOrColumn, UltraGridColumn)).Value
                            If rowvalue.GetType().FullName.ToUpper.Contains("SYSTEM.COLLECTIONS.GENERIC.LIST") Then
                                For Each obj As Object In CType(rowvalue, Collections.IEnumerable)
                                    rowvalue = obj.ToString
                                    Exit For
                                Next

                            End If


                            If arow(inValueMember) = rowvalue Then
                                valueInList = True
                                Exit For
                            End If
                        Next
                        If valueInList = False Then
                            row.Cells(DirectCast(inCellOrColumn, UltraGridColumn)).Value = DBNull.Value
                        End If
                    End If
                Next

            End If

            Try
                If RalnoTor.BRIVOBEXBaseClass.String_EndsWith(inCellOrColumn.GetType, "UltraGridColumn", False) Then
                    CType(inCellOrColumn, UltraGridColumn).ButtonDisplayStyle = 1
                End If
            Catch ex As Exception

            End Try

            Try
                If Me.Grid.Rows.Count = 1 Then
                    Me.Grid.Rows(0).Cells(inCellOrColumn).Value = selectedcellValue
                End If
            Catch ex As Exception

            End Try


        Catch ex As Exception

        End Try
        ' Reached on every path because the outer Catch swallows all exceptions, so the flag
        ' cannot stay set and silence later cell updates.
        _IsSetting_SetCellOrColumnAsDropdown = False
    End Sub

    ''' <summary>
    ''' Acts only when _SyncGridColumnsWithThisGrid is set. On every property change, the target's
    ''' AutoFitStyle is forced to None and its column sizing to Synchronized. A change that carries
    ''' both a SyncWithCurrencyManager id and a Width id is treated as a column resize: the column
    ''' that triggered it is found by key in the target's band 0 and given the same resolved width.
    ''' Otherwise a Header_VisiblePosition change copies the moved column's position. Columns
    ''' missing from the target's band 0 are ignored.
    ''' </summary>
    Private Sub Grid_PropertyChanged(sender As Object, e As Infragistics.Win.PropertyChangedEventArgs) Handles Grid.PropertyChanged
        Try
            If Me._SyncGridColumnsWithThisGrid IsNot Nothing Then
                ' Normally set all columns to AutoSize So they resize to the width of their contents
                ' In order for Sync Column() to work it need to be Disabled. The below code allows the autosize to work again 
                If _SyncGridColumnsWithThisGrid.Grid.DisplayLayout.AutoFitStyle <> Infragistics.Win.UltraWinGrid.AutoFitStyle.None Then _SyncGridColumnsWithThisGrid.Grid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                _SyncGridColumnsWithThisGrid.Grid.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized

                If RalnoTor.BRIVOBEXBaseClass.NVL(e.ChangeInfo.FindPropId(Infragistics.Win.UltraWinGrid.PropertyIds.SyncWithCurrencyManager), Nothing) IsNot Nothing Then
                    If RalnoTor.BRIVOBEXBaseClass.NVL(e.ChangeInfo.FindPropId(Infragistics.Win.UltraWinGrid.PropertyIds.Width), Nothing) IsNot Nothing Then

                        'Could be resize event so sync the columns so that the widths are in sync
                        Dim allDependentPropChanges As Infragistics.Win.PropChangeInfo = e.ChangeInfo

                        ' FindTrigger(Nothing).Source is the object that started the chain of
                        ' property changes, cast here to the column that changed. If it is not a
                        ' column, the cast throws and the outer Catch ends the handler.
                        Dim actingColumn As UltraGridColumn = CType(allDependentPropChanges.FindTrigger(Nothing).Source, UltraGridColumn)
                        Try
                            For Each col As UltraGridColumn In _SyncGridColumnsWithThisGrid.Grid.DisplayLayout.Bands(0).Columns
                                If col.Key = actingColumn.Key Then
                                    col.Width = actingColumn.CellSizeResolved.Width
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception

                        End Try

                    End If
                ElseIf RalnoTor.BRIVOBEXBaseClass.NVL(e.ChangeInfo.FindPropId(Infragistics.Win.UltraWinGrid.PropertyIds.Header_VisiblePosition), Nothing) IsNot Nothing Then
                    'This is used for synching column order when automatically changing column position


                    Dim allDependentPropChanges As Infragistics.Win.PropChangeInfo = e.ChangeInfo

                    Dim actingColumn As UltraGridColumn = CType(allDependentPropChanges.FindTrigger(Nothing).Source, UltraGridColumn)
                    Try
                        For Each col As UltraGridColumn In _SyncGridColumnsWithThisGrid.Grid.DisplayLayout.Bands(0).Columns
                            If col.Key = actingColumn.Key Then
                                col.Header.VisiblePosition = actingColumn.Header.VisiblePosition

                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same dialog and format choice as btnExcelExport_Click, but it goes through the
    ''' three-argument ExcelExport, so formulas are exported and column format strings are carried
    ''' into the workbook.
    ''' </summary>
    Private Sub btnExcelExportInclFormats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcelExportInclFormats.Click
        Try
            ' Get the file to save to
            Dim strFileName As String
            ' Get file path
            Do
                ' Clear filename
                SaveFileDialog1.FileName = ""

                SaveFileDialog1.DefaultExt = "xlsx"
                SaveFileDialog1.Filter = "Excel file xlsx|*.xlsx|Excel file|*.xls"
                If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                strFileName = SaveFileDialog1.FileName
                If strFileName.Trim = "" Then
                    If MsgBox("You did not specify a filename. Retry?", MsgBoxStyle.RetryCancel, "Invalid filename") <> MsgBoxResult.Retry Then Exit Sub
                Else
                    Exit Do
                End If
            Loop

            If Microsoft.VisualBasic.Strings.Right(strFileName, 5).ToLowerInvariant() = ".xlsx" Then
                Me.ExcelExport(strFileName, WorkbookFormat.Excel2007, True)
            Else
                Me.ExcelExport(strFileName, WorkbookFormat.Excel97To2003, True)
            End If
            If MsgBox("The data has been saved as " & strFileName & "." & vbCrLf & vbCrLf & "Do you wish to open this file now?", MsgBoxStyle.YesNo, "Excel Export Successful") = MsgBoxResult.Yes Then Process.Start(strFileName)
        Catch ex As Exception

            Dim errform = New RalnoTor.ErrorLogger
            errform.ErrorLog(ex, "Excel Grid Export", True)
        End Try
    End Sub

    ''' <summary>
    ''' Passes Nothing for both band arguments of GetRowEnumerator and hands the result straight to
    ''' the caller.
    ''' </summary>
    Function AllRowsInAllBands() As System.Collections.IEnumerable
        Dim all = Grid.Rows.GetRowEnumerator(1, Nothing, Nothing)
        Return all
    End Function

    ''' <summary>
    ''' When a typed value cannot be stored in the cell, the grid's error event is still raised, the
    ''' cell returns to its value from before editing, and the editor stays open so the entry can be
    ''' corrected.
    ''' </summary>
    Private Sub Grid_CellDataError(sender As Object, e As CellDataErrorEventArgs) Handles Grid.CellDataError
        e.RaiseErrorEvent = True
        e.RestoreOriginalValue = True
        e.StayInEditMode = True

    End Sub

#End Region
End Class
