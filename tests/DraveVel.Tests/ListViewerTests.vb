Imports DraveVel
Imports Infragistics.Win.UltraWinGrid
Imports RalnoTor
Imports Xunit

' The list viewer searching through a stored procedure (sp_ContactDetail_View), its quick
' filter, and the double-click that opens the record's form.
Public Class ListViewerTests

    ''' <summary>The record table of this run's contact details (the specific filter).</summary>
    Private ReadOnly table As String = "CONTACTS_" & Guid.NewGuid().ToString("N").Substring(0, 10).ToUpper()

    ''' <summary>
    ''' Runs before each test, on a fresh instance. It stores three contact details under this run's
    ''' unique table name, so the specific filter matches only these rows. Assert.True fails the
    ''' test if an insert does not succeed.
    ''' </summary>
    Public Sub New()
        ' The e-mail value holds the lower-case table name. A search for the table plus "@" names
        ' no table, so as the general filter it can match only this row.
        For Each contact In {({"Phone", "2122 3344"}), ({"Mobile phone", "7900 1122"}), ({"E-mail", table.ToLower() & "@localhost"})}
            Assert.True(BRIVOBEXBaseClass.DoSQLCmd("INSERT INTO Contact_Details (FK_SysRef, FK_TableRef, Description, Value) VALUES (1, @Table, @Description, @Value)",
                                                   {{"Table", DbType.String, table}, {"Description", DbType.String, contact(0)}, {"Value", DbType.String, contact(1)}}))
        Next
    End Sub

    <Fact>
    Public Sub SearchListsTheMatchingRecordsUpToTop()
        Using viewer As New BRIVOBEXFrmViewTable("Contacts", "sp_ContactDetail_View", Nothing, False, "Table", True, FormWindowState.Normal)
            viewer.Show()
            Part(Of BRIVOBEXTextBox)(viewer, "txtSpecificFilter").Text = table
            ' "phone" matches Phone and Mobile phone but not E-mail.
            Part(Of BRIVOBEXTextBox)(viewer, "txtFilter").Text = "phone"
            Part(Of BRIVOBEXButton)(viewer, "btnSearch").PerformClick()
            Assert.Equal({"Mobile phone", "Phone"}, Column(viewer, "Description"))
            ' SysRef is loaded for the record form but kept out of sight in band 0.
            Assert.True(viewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("SysRef").Hidden)

            ' With a top of 2, Show All lists all three rows cut to two, E-mail and Mobile phone,
            ' in the expected order.
            Part(Of BRIVOBEXNumberBox)(viewer, "txtViewTop").brivobexText = "2"
            Part(Of BRIVOBEXButton)(viewer, "btnShowAll").PerformClick()
            Assert.Equal({"E-mail", "Mobile phone"}, Column(viewer, "Description"))
        End Using
    End Sub

    <Fact>
    Public Sub QuickFilterAndDoubleClickOpenTheRecordsForm()
        ' The viewer is given a ContactForm to open for a chosen record.
        Using viewer As New BRIVOBEXFrmViewTable("Contacts", "sp_ContactDetail_View", New ContactForm(), False, "Table", True, FormWindowState.Normal)
            viewer.Show()
            Part(Of BRIVOBEXTextBox)(viewer, "txtSpecificFilter").Text = table
            Part(Of BRIVOBEXButton)(viewer, "btnSearch").PerformClick()
            Dim quick As BRIVOBEXTextBox = Part(Of BRIVOBEXTextBox)(viewer, "txtFilterGrid")
            quick.Text = "localhost"
            ' Only the E-mail value contains "localhost", so exactly one row may stay visible
            ' after the quick filter.
            Dim shown = viewer.BrivobexBaseGrid1.Grid.Rows.Cast(Of UltraGridRow)().Where(Function(r) Not r.Hidden).ToList()
            Assert.Equal("E-mail", shown.Single().Cells("Description").Value)

            ' Enter in the quick filter goes to the first row left; Enter on it is a double-click.
            Raise(quick, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            ' Enter on the active row counts as a double-click and opens the record form.
            Raise(viewer.BrivobexBaseGrid1.Grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            ' The opened ContactForm must have received, through mLoad, the SysRef of the one row
            ' left visible.
            Using record As ContactForm = OpenForm(Of ContactForm)()
                Assert.Equal(shown.Single().Cells("SysRef").Value, record.LoadedSysRef)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SearchAndGoReturnsTheOnlyMatchWithoutShowingTheList()
        Using viewer As New BRIVOBEXFrmViewTable("Contacts", "sp_ContactDetail_View", Nothing, True, "Table", True, FormWindowState.Normal)
            ' The text is tried as the specific filter (a table) first, then as the general filter.
            viewer.SearchAndGo(table & "@")
            ' The search must have picked the E-mail row without showing the list, and closed with
            ' OK.
            Assert.Equal("E-mail", viewer._SelectedRow.Cells("Description").Value)
            Assert.Equal(viewer._SelectedRow.Cells("SysRef").Value, viewer._SysRef)
            Assert.Equal(DialogResult.OK, viewer.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ARecordFormWithoutMLoadIsReported()
        ' A plain Form has no mLoad method to receive the record's SysRef.
        Using viewer As New BRIVOBEXFrmViewTable("Contacts", "sp_ContactDetail_View", New Form(), False, "Table", True, FormWindowState.Normal)
            viewer.Show()
            Part(Of BRIVOBEXTextBox)(viewer, "txtSpecificFilter").Text = table
            Part(Of BRIVOBEXButton)(viewer, "btnSearch").PerformClick()
            Dim answers As New ModalAnswers()
            ' The viewer's complaint comes as a message box. ModalAnswers records its text and
            ' clicks OK, so the key press does not block.
            answers.Run(Sub() Raise(viewer.BrivobexBaseGrid1.Grid, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
            ' Single also checks that exactly one message box opened.
            Assert.Contains("mLoad", answers.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub SearchBoxTakesTheRecordItsViewerFinds()
        Using form As New Form(), search As New BRIVOBEXSearchTextbox()
            form.Controls.Add(search)
            form.Show()
            ' The search box is bound to a viewer that runs the same stored procedure.
            search.UpdateControl("Contact", Nothing, New BRIVOBEXFrmViewTable("Contacts", "sp_ContactDetail_View", Nothing, True, "Table", True, FormWindowState.Normal))
            Dim changed As Boolean = False
            ' Set only when the search box raises SelectedItem_Changed.
            AddHandler search.SelectedItem_Changed, Sub() changed = True
            Part(Of BRIVOBEXTextBox)(search, "txtTextBox").Text = table & "@"
            ' Find must take the only match straight into the box and raise the change event.
            Part(Of BRIVOBEXButton)(search, "btnFind").PerformClick()
            Assert.True(changed)
            Assert.Equal("E-mail", search._SelectedRow("Description"))
            ' _SysRef must agree with the SysRef column of the row taken.
            Assert.Equal(CInt(search._SelectedRow("SysRef")), search._SysRef)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the given column of every grid row, hidden or not, in grid order.
    ''' </summary>
    Private Shared Function Column(ByVal viewer As BRIVOBEXFrmViewTable, ByVal key As String) As String()
        Return viewer.BrivobexBaseGrid1.Grid.Rows.Cast(Of UltraGridRow)().Select(Function(r) CStr(r.Cells(key).Value)).ToArray()
    End Function

    ''' <summary>A caller's record form: the viewer opens it with the record's SysRef.</summary>
    Public Class ContactForm
        Inherits Form
        ''' <summary>
        ''' Stays Nothing until the viewer calls mLoad.
        ''' </summary>
        Public LoadedSysRef As Object

        ''' <summary>
        ''' The viewer looks for this method by the name mLoad and passes the record's SysRef.
        ''' </summary>
        Public Sub mLoad(ByVal sysRef As Object)
            LoadedSysRef = sysRef
        End Sub
    End Class

End Class
