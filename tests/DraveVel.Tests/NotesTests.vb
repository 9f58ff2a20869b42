Imports DraveVel
Imports Xunit

' Notes on a record (ctrlNotes with frmNotes), their history, the search and the text viewer.
Public Class NotesTests

    ''' <summary>
    ''' Drives the create path a user takes: New on the control opens an editor, which OpenForm
    ''' finds as the last open frmNotes; the summary and text are typed in and Save is run. The
    ''' editor comes back still open, so a caller can close it after a good save or inspect its
    ''' error and status after a refused one.
    ''' </summary>
    Private Shared Function NewText(ByVal notes As ctrlNotes, ByVal summary As String, ByVal text As String) As frmNotes
        RunHandler(notes, "btnNew_Click")
        Dim editor As frmNotes = OpenForm(Of frmNotes)()
        Part(Of BRIVOBEXTextBox)(editor, "txtSummary").Text = summary
        Part(Of RTFComponent)(editor, "rtfNote").RTFTextBox.Text = text
        RunHandler(editor, "btnSave_Click")
        Return editor
    End Function

    <Fact>
    Public Sub NoteIsAddedListedEditedKeptInHistoryAndDeleted()
        LogInAdmin()
        ' A random record key keeps this run's notes apart from rows left by earlier runs, which
        ' the row counts below rely on.
        Dim fk As Integer = New Random().Next(100000, 999999)
        Using host As New BRIVOBEXBaseForm With {.Text = "Client"}
            Dim notes As New ctrlNotes With {.NoteType = "TEXT"}
            host.Controls.Add(notes)
            host.Show()
            ' Binds the control to the key under the table ref "CLIENT"; once switched to Browse,
            ' the Delete button must be visible.
            notes.RefreshNotes(fk, "CLIENT")
            notes.ChangeStatus(RalnoTor.ObjectStatus.Browse)
            Assert.True(Part(Of Button)(notes, "btnDelete").Visible)
            Dim grid = Part(Of BRIVOBEXBaseGrid)(notes, "grdNotes").Grid
            ' The key is fresh, so the list starts empty.
            Assert.Equal(0, grid.Rows.Count)

            ' The grid gains the row without a manual reload, so saving in the editor refreshes
            ' the control's list.
            NewText(notes, "Call back", "Ring on Monday").Close()
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal("Call back", grid.Rows(0).Cells("Summary").Value)

            ' Waits just over a second, so the edit is saved at least a second after the creation
            ' and the two versions are apart when the history is listed.
            Threading.Thread.Sleep(1100)
            grid.ActiveRow = grid.Rows(0)
            RunHandler(notes, "btnEdit_Click")
            Dim editor As frmNotes = OpenForm(Of frmNotes)()
            Assert.Equal("Ring on Monday", Part(Of RTFComponent)(editor, "rtfNote").RTFTextBox.Text.Trim())
            ' The editor opened from the list gets its own Edit click before the text is changed,
            ' as a user would do.
            RunHandler(editor, "btnEdit_Click")
            Part(Of RTFComponent)(editor, "rtfNote").RTFTextBox.Text = "Ring on Tuesday"
            RunHandler(editor, "btnSave_Click")
            editor.Close()
            ' DbValue binds fk as an Int32 parameter because it is an Integer; the stored text is
            ' the edited one.
            Assert.Equal("Ring on Tuesday", DbValue("SELECT BlobText FROM Notes WHERE FK_SysRef = @FK", "FK", fk))

            ' With mLoad(True) the list holds the current note and its earlier version, two rows
            ' in all; row 1 is the older text, opened here by double-click with the handler's
            ' (row, cell, args) arguments.
            notes.mLoad(True)
            Assert.Equal(2, grid.Rows.Count)
            grid.ActiveRow = grid.Rows(1)
            RunHandler(notes, "grdNotes_BRIVOBEXGridDoubleClick", grid.Rows(1), Nothing, Nothing)
            editor = OpenForm(Of frmNotes)()
            Assert.Equal("Ring on Monday", Part(Of RTFComponent)(editor, "rtfNote").RTFTextBox.Text.Trim())
            editor.Close()

            ' mLoad(False) lists current notes only again, so row 0 is the one note to delete.
            notes.mLoad(False)
            grid.ActiveRow = grid.Rows(0)
            Dim dialogs As New RecordDialogs
            ' The queued "Yes" answers the confirmation box, whose text must name the summary
            ' "Call back".
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() RunHandler(notes, "btnDelete_Click"))
            Assert.Contains("Call back", dialogs.Messages.Single())
            Assert.Equal(0, grid.Rows.Count)
            Assert.Null(DbValue("SELECT SysRef FROM Notes WHERE FK_SysRef = @FK", "FK", fk))
            ' The note is gone but two history rows remain for its key; COUNT(*) comes back as a
            ' Long, hence 2L.
            Assert.Equal(2L, DbValue("SELECT COUNT(*) FROM Notes_History WHERE FK_SysRef = @FK", "FK", fk))
        End Using
    End Sub

    <Fact>
    Public Sub NotesAreSearchedAndTheirTextShown()
        LogInAdmin()
        ' A random word only this run's notes can contain keeps the search counts below exact.
        Dim word As String = "w" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using host As New Form
            Dim notes As New ctrlNotes
            host.Controls.Add(notes)
            host.Show()
            ' The word is put in the first note's summary and the second note's text, and in
            ' neither field of the third.
            notes.RefreshNotes(New Random().Next(100000, 999999), "SUPPLIER")
            NewText(notes, "Delivery " & word, "To the back door").Close()
            NewText(notes, "Invoice", "Pay within 30 days, " & word).Close()
            NewText(notes, "Other", "Nothing to find").Close()
        End Using

        Using search As New frmNotesSearch()
            search.Show()
            Dim types As DataTable = Part(Of ComboBox)(search, "cmbNoteType").DataSource
            ' The type list starts with an "All" row and must offer the SUPPLIER type just used.
            Assert.Equal("All", types.Rows(0)("FK_TableRef"))
            Assert.Contains(types.Rows.Cast(Of DataRow)(), Function(r) r("FK_TableRef").ToString() = "SUPPLIER")
            Part(Of TextBox)(search, "txtFilter").Text = word
            Dim grid = Part(Of BRIVOBEXBaseGrid)(search, "grdNotes").Grid
            Dim searchIn As ComboBox = Part(Of ComboBox)(search, "cmbFilterType")
            ' Filter type 2 finds both notes holding the word (summary and text), type 1 only the
            ' one with it in the summary, and with type 0 the first row is "Invoice", the note
            ' holding it in its text.
            searchIn.SelectedIndex = 2
            RunHandler(search, "btnSearch_Click")
            Assert.Equal(2, grid.Rows.Count)
            searchIn.SelectedIndex = 1
            RunHandler(search, "btnSearch_Click")
            Assert.Equal("Delivery " & word, grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single().Cells("Summary").Value)
            searchIn.SelectedIndex = 0
            RunHandler(search, "btnSearch_Click")
            Dim row = grid.Rows(0)
            Assert.Equal("Invoice", row.Cells("Summary").Value)

            ' Double-clicking the BlobText cell opens the string viewer with the full text;
            ' double-clicking the Summary cell opens the note itself in Browse.
            RunHandler(search, "grdNotes_BRIVOBEXGridDoubleClick", row, row.Cells("BlobText"), Nothing)
            Using viewer As BRIVOBEXStringViewer = OpenForm(Of BRIVOBEXStringViewer)()
                Assert.Equal("Pay within 30 days, " & word, Part(Of TextBox)(viewer, "txtText").Text)
            End Using
            RunHandler(search, "grdNotes_BRIVOBEXGridDoubleClick", row, row.Cells("Summary"), Nothing)
            Using note As frmNotes = OpenForm(Of frmNotes)()
                Assert.Equal("Invoice", Part(Of TextBox)(note, "txtSummary").Text)
                Assert.Equal(RalnoTor.ObjectStatus.Browse, note.objStatus)
            End Using
        End Using

        ' A search limited to another type finds none of them; a caller's form without mLoad is
        ' refused with a message.
        Using search As New frmNotesSearch("CLIENT")
            search.Show()
            Part(Of TextBox)(search, "txtFilter").Text = word
            RunHandler(search, "btnSearch_Click")
            Assert.Equal(0, Part(Of BRIVOBEXBaseGrid)(search, "grdNotes").Grid.Rows.Count)
        End Using
        Using search As New frmNotesSearch("SUPPLIER", New Form)
            search.Show()
            Part(Of TextBox)(search, "txtFilter").Text = word
            RunHandler(search, "btnSearch_Click")
            ' Row 0 exists because the SUPPLIER search finds the word; no answers are queued, so
            ' the message box is closed with its OK.
            Dim row = Part(Of BRIVOBEXBaseGrid)(search, "grdNotes").Grid.Rows(0)
            Dim dialogs As New RecordDialogs
            dialogs.Run(Sub() RunHandler(search, "grdNotes_BRIVOBEXGridDoubleClick", row, row.Cells("Summary"), Nothing))
            Assert.Contains("mLoad", dialogs.Messages.Single())
        End Using
    End Sub

    ' The caller's printing text: a plain one ends the page under the summary, a bracketed one heads
    ' it instead; either way the note's own text is left as it was.
    <Theory>
    <InlineData("Client {0}", "^Printed note {0}\s+Ring on Friday\s+Client {0}\s+$")>
    <InlineData("[Client {0}]", "^Client {0}\s+Ring on Friday\s+$")>
    Public Sub ShownNoteIsPrintedWithTheCallersText(ByVal info As String, ByVal page As String)
        LogInAdmin()
        Dim fk As Integer = New Random().Next(100000, 999999)
        Using host As New Form
            ' The printing info carries fk so that PrintedText can pick this job's PDF out of
            ' others; with fk 123456 and "[Client {0}]" the page must be "Client 123456" then the
            ' text, with no summary line.
            Dim notes As New ctrlNotes With {.AdditionalPrintingInfo = String.Format(info, fk)}
            host.Controls.Add(notes)
            host.Show()
            notes.RefreshNotes(fk, "CLIENT")
            Using editor As frmNotes = NewText(notes, "Printed note " & fk, "Ring on Friday")
                Dim dialogs As New RecordDialogs
                ' "OK" answers the dialog the print handler opens.
                dialogs.Answers.Enqueue("OK")
                Dim text As String = PrintedText(Sub() dialogs.Run(Sub() RunHandler(editor, "btnPrint_Click")), Function(t) t.Contains("Client " & fk))
                Assert.Matches(String.Format(page, fk), text)
                ' PageCount counts form feeds, and pdftotext ends each page with one, so the note
                ' must fit on one page.
                Assert.Equal(1, PageCount(text))
                Assert.Equal("Ring on Friday", Part(Of RTFComponent)(editor, "rtfNote").RTFTextBox.Text.Trim())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NoteWithoutSummaryOrUnknownIsRefused()
        LogInAdmin()
        Using host As New Form
            Dim notes As New ctrlNotes
            host.Controls.Add(notes)
            host.Show()
            notes.RefreshNotes(New Random().Next(100000, 999999), "CLIENT")
            ' With an empty summary the save is refused: the error provider marks the summary box,
            ' the editor stays in Create and no row reaches the list.
            Using editor As frmNotes = NewText(notes, "", "No summary")
                Assert.Equal("Please enter a summary.", Part(Of ErrorProvider)(editor, "ErrorProvider1").GetError(Part(Of Control)(editor, "txtSummary")))
                Assert.Equal(RalnoTor.ObjectStatus.Create, editor.objStatus)
            End Using
            Assert.Equal(0, Part(Of BRIVOBEXBaseGrid)(notes, "grdNotes").Grid.Rows.Count)
        End Using
        ' An editor opened in Edit for key -5 finds no note, reports it in its label and disables
        ' itself.
        Using editor As New frmNotes(-5, RalnoTor.ObjectStatus.Edit, Nothing, Nothing, "")
            Assert.Equal("The note could not be loaded.", Part(Of Label)(editor, "lblInfo").Text)
            Assert.Equal(RalnoTor.ObjectStatus.Disabled, editor.objStatus)
        End Using
    End Sub

End Class
