Imports System.IO
Imports RalnoTor
Imports Xunit

' The DataTable toolbox: combine, compute, HTML, CSV out and back. Reading through OleDb's text
' driver (comma, tab or fixed-length layout) is the host's: no OleDb provider here, which is reported.
Public Class DatatablesTests

    <Fact>
    Public Sub TablesCombineAndGoToHtmlAndCsv()
        Dim main As New DataTable("Main")
        main.Columns.Add("Name")
        main.Rows.Add("Anna")
        main.Rows.Add("Ben")
        Dim added As New DataTable()
        added.Columns.Add("Amount", GetType(Decimal))
        For Each amount As Decimal In {10D, 0D, 5.5D}
            added.Rows.Add(amount)
        Next
        ' CombineDatatables adds the columns of added to main and pairs rows by position. Main has
        ' 2 rows and added has 3, so main gains a third row with an empty Name.
        BRIVOBEXDatatables.CombineDatatables(main, added)
        Assert.Equal({"Anna", "Ben", ""}, main.Rows.Cast(Of DataRow).Select(Function(r) r("Name").ToString()))
        ' The sum covers every row of the combined table: 10 + 0 + 5.5 = 15.5.
        Assert.Equal(15.5D, BRIVOBEXDatatables.Compute_Sum(main, "Amount"))

        Dim empty As New DataTable()
        ' A target with no columns or rows takes all three rows of added.
        BRIVOBEXDatatables.CombineDatatables(empty, added)
        Assert.Equal(3, empty.Rows.Count)

        main.Rows(1)("Name") = "Ben & Co"
        ' Cell text is HTML-encoded, so "&" becomes "&amp;", and decimals are printed as 10, 0 and
        ' 5.5. The empty Name cell stays as an empty td.
        Assert.Equal("<table><thead><tr><th>Name</th><th>Amount</th></tr></thead><tbody><tr><td>Anna</td><td>10</td></tr>" &
                     "<tr><td>Ben &amp; Co</td><td>0</td></tr><tr><td></td><td>5.5</td></tr></tbody></table>", BRIVOBEXDatatables.DataTableToHTMLTable(main))
        Dim money As New DataTable()
        For Each column In {"Item", "Note", "Value", "Share"}
            money.Columns.Add(column)
        Next
        money.Rows.Add("kept", "", "1.00", "5%")
        money.Rows.Add("zero", "", "0.00", "0%")
        ' The row whose Value is "0.00" and Share is "0%" is written as an empty tr. The kept row
        ' still shows its empty Note cell.
        Assert.Equal("<table><thead><tr><th>Item</th><th>Note</th><th>Value</th><th>Share</th></tr></thead><tbody><tr><td>kept</td><td></td><td>1.00</td><td>5%</td></tr><tr></tr></tbody></table>",
                     BRIVOBEXDatatables.DataTableToHTMLTableRemoveZero(money))

        ' The subfolder is not created here, so WriteCSV has to create it to return True.
        Dim csv As String = Path.Combine(Path.GetTempPath(), "datatables_" & Guid.NewGuid().ToString("N"), "out.csv")
        Assert.True(BRIVOBEXDatatables.WriteCSV(main, csv))
        ' The file is read back with a header row and comma delimiter. Every value comes back as a
        ' string, so the Amount is "5.5", and "Ben & Co" survives unescaped.
        Dim back As DataTable = BRIVOBEXDatatables.ReadCSV_TextFieldParser(csv, True, ",")
        Assert.Equal("Ben & Co", back.Rows(1)("Name"))
        Assert.Equal("5.5", back.Rows(2)("Amount"))
    End Sub

    <Fact>
    Public Sub MissingOleDbProviderIsReported()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "datatables_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "fixed.txt"), "AB12  Anna" & vbCrLf)
        ' Widths 6 and 4 split "AB12  Anna" into "AB12  " and "Anna".
        Dim columns As New List(Of BRIVOBEXBaseClass.FixedLengthColumns) From {
            New BRIVOBEXBaseClass.FixedLengthColumns With {.ColumnName = "Code", .Width = 6},
            New BRIVOBEXBaseClass.FixedLengthColumns With {.ColumnName = "Name", .Width = 4}}

        Assert.ThrowsAny(Of Exception)(Function() BRIVOBEXDatatables.ReadCSV(Path.Combine(folder, "fixed.txt"), BRIVOBEXBaseClass.FileDelimiterType.FIXEDLENGTH, columns, True))
        Assert.Equal(0, BRIVOBEXDatatables.ReadCSV(Path.Combine(folder, "fixed.txt"), BRIVOBEXBaseClass.FileDelimiterType.FIXEDLENGTH, columns).Rows.Count)
    End Sub

End Class
