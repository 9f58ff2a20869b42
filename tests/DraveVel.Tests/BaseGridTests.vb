Imports System.Reflection
Imports DraveVel
Imports Infragistics.Win.UltraWinGrid
Imports Xunit

' The base grid over the Infragistics stand-in: row count, summaries, grouping, expand and
' collapse, filtering, the exports, print, moving rows and drop-down cells.
Public Class BaseGridTests

    <Fact>
    Public Sub GridCountsSumsGroupsAndFiltersTheRows()
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(Sales())
        Try
            ' Sales has four rows, so the count label reads "4 rows".
            Assert.Equal("4 rows", Part(Of ToolStripItem)(grid, "lblRecCount").Text)
            grid.AddSummaryField("Amount")
            ' The summary adds every amount: 10.5 + 20 + 30 + 5 = 65.5.
            Assert.Equal(65.5D, grid.Grid.DisplayLayout.Bands(0).Summaries("Amount").Value)

            ' Grouping on, then the Region header dropped into the group-by box.
            Part(Of ToolStripItem)(grid, "btnGroupData").PerformClick()
            DropIntoGroupByBox(grid, "Region")
            Dim groups = grid.Grid.Rows.Cast(Of UltraGridGroupByRow)()
            ' The groups come in alphabetical order, East, North, South, not in the order of first
            ' appearance, North, South, East.
            Assert.Equal({"East", "North", "South"}, groups.Select(Function(g) CStr(g.Value)))
            Part(Of ToolStripItem)(grid, "btnCollapseAll").PerformClick()
            Assert.All(groups, Sub(g) Assert.False(g.Expanded))
            Part(Of ToolStripItem)(grid, "btnExpandAll").PerformClick()
            Assert.All(groups, Sub(g) Assert.True(g.Expanded))
            ' A second click turns grouping off, and the four data rows are back at the top level.
            Part(Of ToolStripItem)(grid, "btnGroupData").PerformClick()
            Assert.Equal(4, grid.Grid.Rows.Count)

            ' Filters on, "North" typed into the filter row under Region; filters off shows all again.
            Part(Of ToolStripItem)(grid, "btnEnableFiltering").PerformClick()
            Pump()
            ' The DataGridView indexer takes the column first: column 1 is Region, and row 0 is
            ' the filter row while filtering is on.
            View(grid)(1, 0).Value = "North"
            ' Rows 1 and 3 are the two North rows; the others are hidden.
            Assert.Equal({1, 3}, Shown(grid))
            Part(Of ToolStripItem)(grid, "btnEnableFiltering").PerformClick()
            Assert.Equal({1, 2, 3, 4}, Shown(grid))
        Finally
            ' The host form is closed even when an assert fails, so no window is left for the next
            ' test.
            grid.FindForm().Close()
        End Try
    End Sub

    <Fact>
    Public Sub GridExportsPdfExcelAndCsvFiles()
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(Sales())
        Try
            ' Only the xlsx path carries its extension; for pdf and csv the export appends it, as
            ' the expected messages show.
            Dim pdf As String = NewTempPath("sales"), xlsx As String = NewTempPath("sales.xlsx"), csv As String = NewTempPath("sales")
            ' The message box after each export is answered No.
            Dim answers As New ModalAnswers() With {.Button = "No"}
            For Each export In {New With {.Button = "btnPDFExport", .File = pdf},
                                New With {.Button = "btnExcelExport", .File = xlsx},
                                New With {.Button = "btnCSVExport", .File = csv}}
                ' One file name is queued for each export's save dialog, in the order of the loop.
                answers.Files.Enqueue(export.File)
                answers.Run(Sub() Part(Of ToolStripItem)(grid, export.Button).PerformClick())
            Next
            ' Only the text before the first carriage return of each message is compared.
            Assert.Equal({"The data has been saved as " & pdf & ".pdf.",
                          "The data has been saved as " & xlsx & ".",
                          "The data has been saved as " & csv & ".csv."},
                         answers.Messages.Select(Function(m) m.Split(CChar(vbCr))(0)))

            Assert.StartsWith("%PDF-", IO.File.ReadAllText(pdf & ".pdf"))
            Dim sheet = New NPOI.XSSF.UserModel.XSSFWorkbook(xlsx).GetSheetAt(0)
            ' Row 0 is the header and column 0 holds SysRef, so column 1 is Region; row 2 is the
            ' second data row, South with 20.
            Assert.Equal("Region", sheet.GetRow(0).GetCell(1).StringCellValue)
            Assert.Equal("South", sheet.GetRow(2).GetCell(1).StringCellValue)
            Assert.Equal(20, sheet.GetRow(2).GetCell(2).NumericCellValue)
            ' Decimals are written without trailing zeros: 20D as "20" and 10.5D as "10.5".
            Assert.Equal({"SysRef,Region,Amount", "1,North,10.5", "2,South,20", "3,North,30", "4,East,5"}, IO.File.ReadAllLines(csv & ".csv"))
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    ' A value with a comma is quoted, so the row keeps its three columns.
    <Fact>
    Public Sub CsvExportQuotesAValueWithAComma()
        Dim table As DataTable = Sales()
        table.Rows(0)("Region") = "North, upper"
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(table)
        Try
            Dim csv As String = NewTempPath("quoted")
            Dim answers As New ModalAnswers() With {.Button = "No"}
            answers.Files.Enqueue(csv)
            answers.Run(Sub() Part(Of ToolStripItem)(grid, "btnCSVExport").PerformClick())
            Assert.Equal("1,""North, upper"",10.5", IO.File.ReadAllLines(csv & ".csv")(1))
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    <Fact>
    Public Sub CsvExportWithoutAFileNameAsksToRetry()
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(Sales())
        Try
            ' Nothing is queued in Files, so the save step gets no file name, and Cancel answers
            ' the retry question, which gives a single message.
            Dim answers As New ModalAnswers() With {.Button = "Cancel"}
            answers.Run(Sub() Part(Of ToolStripItem)(grid, "btnCSVExport").PerformClick())
            Assert.Equal({"You did not specify a filename. Retry?"}, answers.Messages)
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    <Fact>
    Public Sub PrintPreviewPrintsTheGridOnThePrinter()
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(Sales())
        Try
            ' In the preview, Print... asks the print dialog (OK) and prints; then the preview is closed.
            Dim answers As New ModalAnswers() With {.Answer = Sub(dialog)
                                                                   ' The answer is chosen by the window's type: the
                                                                   ' preview is printed and closed, and any other
                                                                   ' window is the print dialog, answered OK.
                                                                   If TypeOf dialog Is BRIVOBEXGridPrintPreview Then
                                                                       Part(Of ToolStripItem)(dialog, "tsbPrint").PerformClick()
                                                                       Part(Of ToolStripItem)(dialog, "tsbClose").PerformClick()
                                                                   Else
                                                                       dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                                                   End If
                                                               End Sub}
            ' The predicate accepts only printed text that holds both the SysRef header and the
            ' last row's East.
            Dim text As String = PrintedText(Sub() answers.Run(Sub() Part(Of ToolStripItem)(grid, "btnGridPrint").PerformClick()),
                                             Function(t) t.Contains("SysRef") AndAlso t.Contains("East"))
            ' No preview is left open after tsbClose.
            Assert.Empty(Application.OpenForms.OfType(Of BRIVOBEXGridPrintPreview)())
            For Each cell As String In {"Region", "Amount", "North", "10.5", "South", "20", "Page 1 of 1"}
                Assert.Contains(cell, text)
            Next
            ' All four rows fit on one page, which agrees with the "Page 1 of 1" footer.
            Assert.Equal(1, PageCount(text))
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    <Fact>
    Public Sub DraggedRowsMoveToTheRowTheyAreDroppedOn()
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(Sales())
        Try
            grid.AllowDragToMoveRow = True
            ' Rows(3) is the fourth row, SysRef 4, the one dragged.
            grid.Grid.Rows(3).Selected = True
            ' Cell column 0, row 0 is the first data row, SysRef 1; the point 5 pixels inside the
            ' cell lands on it.
            Dim target As Rectangle = View(grid).GetCellDisplayRectangle(0, 0, False)
            Dim at As Point = View(grid).PointToScreen(New Point(target.X + 5, target.Y + 5))
            ' The drop point is given in screen coordinates, as DragEventArgs carries them.
            Raise(grid.Grid, "OnDragDrop", New DragEventArgs(New DataObject(grid.Grid.Selected.Rows), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
            ' Row 4 moves to the place of the row it was dropped on, giving 4, 1, 2, 3.
            Assert.Equal({4, 1, 2, 3}, grid.Grid.Rows.Cast(Of UltraGridRow)().Select(Function(r) CInt(r.Cells("SysRef").Value)))
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    <Fact>
    Public Sub DropDownCellTakesTheValuePickedFromItsList()
        Dim regions As New DataTable()
        regions.Columns.Add("Code")
        regions.Columns.Add("Name")
        regions.Rows.Add("N", "North")
        regions.Rows.Add("S", "South")
        Dim data As New DataTable()
        data.Columns.Add("SysRef", GetType(Integer))
        data.Columns.Add("Region")
        data.Rows.Add(1, "N")
        ' "X" has no Code in regions, unlike "N".
        data.Rows.Add(2, "X")
        Dim grid As BRIVOBEXBaseGrid = ShowGrid(data)
        Try
            Dim region As UltraGridColumn = grid.Grid.DisplayLayout.Bands(0).Columns("Region")
            ' Code is the stored value and Name the shown text.
            grid.SetCellOrColumnAsDropdown(region, regions, "Code", "Name", False)
            ' A value that is not in the list is cleared.
            Assert.Equal(DBNull.Value, data.Rows(1)("Region"))
            ' The cell stores "N" but shows its Name, "North".
            Assert.Equal("North", grid.Grid.Rows(0).Cells("Region").Text)

            ' Enter on the cell opens the list: "South" typed into its filter, Enter picks it.
            View(grid).CurrentCell = View(grid)(1, 0)
            Dim answers As New ModalAnswers() With {.Answer = Sub(list)
                                                                   Dim filter As BRIVOBEXTextBox = Part(Of BRIVOBEXTextBox)(list, "txtFilterGrid")
                                                                   filter.Text = "South"
                                                                   ' The filter takes Enter first, and then Enter in
                                                                   ' the list's grid picks the row left after
                                                                   ' filtering.
                                                                   Raise(filter, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                                   Raise(CType(list, BRIVOBEXFrmViewTable).BrivobexBaseGrid1.Grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                               End Sub}
            answers.Run(Sub() Raise(grid.Grid, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
            ' The picked "South" is stored as its code, "S".
            Assert.Equal("S", data.Rows(0)("Region"))

            ' In a grid open for editing, a click on a cell drops its list down under it; a click on
            ' an item writes it to the cell.
            grid.Grid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            ' Column 1, row 1 is the Region cell of the second row, cleared above.
            Dim cell As Rectangle = View(grid).GetCellDisplayRectangle(1, 1, False)
            Click(View(grid).PointToScreen(New Point(cell.Left + 10, cell.Top + 5)))
            ' The click 6 pixels below the cell's bottom lands on the first item of the list
            ' dropped under it, North, stored as "N".
            Click(View(grid).PointToScreen(New Point(cell.Left + 10, cell.Bottom + 6)))
            Assert.Equal("N", data.Rows(1)("Region"))
        Finally
            grid.FindForm().Close()
        End Try
    End Sub

    ''' <summary>
    ''' Two of the four rows are North, so grouping and filtering each have a group of more than one
    ''' row.
    ''' </summary>
    Private Shared Function Sales() As DataTable
        Dim table As New DataTable("Sales")
        table.Columns.Add("SysRef", GetType(Integer))
        table.Columns.Add("Region", GetType(String))
        table.Columns.Add("Amount", GetType(Decimal))
        table.Rows.Add(1, "North", 10.5D)
        table.Rows.Add(2, "South", 20D)
        table.Rows.Add(3, "North", 30D)
        table.Rows.Add(4, "East", 5D)
        Return table
    End Function

    ''' <summary>
    ''' The data is bound after the form is shown, and messages are pumped before the grid is
    ''' returned to the caller.
    ''' </summary>
    Private Shared Function ShowGrid(ByVal data As Object) As BRIVOBEXBaseGrid
        Dim form As New Form() With {.Width = 800, .Height = 500}
        Dim grid As New BRIVOBEXBaseGrid() With {.Dock = DockStyle.Fill, .DisplayRowCount = True, .DisplayExpandCollapseButtons = True, .DisplayPrintButton = True}
        form.Controls.Add(grid)
        form.Show()
        grid.DataSource = data
        Pump()
        Return grid
    End Function

    ''' <summary>The stand-in grid's view: the DataGridView the rows are shown in.</summary>
    Private Shared Function View(ByVal grid As BRIVOBEXBaseGrid) As DataGridView
        ' Single requires the grid to hold exactly one DataGridView.
        Return grid.Grid.Controls.OfType(Of DataGridView)().Single()
    End Function

    Private Shared Function Shown(ByVal grid As BRIVOBEXBaseGrid) As IEnumerable(Of Integer)
        ' Hidden rows, such as those filtered out, are skipped; the SysRef of each row left is
        ' returned.
        Return grid.Grid.Rows.Cast(Of UltraGridRow)().Where(Function(r) Not r.Hidden).Select(Function(r) CInt(r.Cells("SysRef").Value)).ToArray()
    End Function

    ''' <summary>A column header dropped into the grid's group-by box.</summary>
    Private Shared Sub DropIntoGroupByBox(ByVal grid As BRIVOBEXBaseGrid, ByVal column As String)
        ' The group-by box is the only FlowLayoutPanel in the grid.
        Dim box As FlowLayoutPanel = grid.Grid.Controls.OfType(Of FlowLayoutPanel)().Single()
        ' The drag data carries the column name under the "Infragistics.GroupByColumn" format.
        Raise(box, "OnDragDrop", New DragEventArgs(New DataObject("Infragistics.GroupByColumn", column), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        Pump()
    End Sub

End Class
