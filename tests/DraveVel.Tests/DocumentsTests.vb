Imports DraveVel
Imports RalnoTor
Imports Xunit

' Documents of a record (Ctrl_DocumentsList, Form_WordEditor, BRIVOBEXDocumentViewer,
' BRIVOBEXDocuments), kept in the database or in a file, each audit row, and e-mailing one.
Public Class DocumentsTests

    ''' <summary>
    ''' Returns the Action of every audit row kept for the record's documents, in SysRef order and
    ''' joined by single spaces. A test can then compare the whole history as one string such as
    ''' "Created Viewed".
    ''' </summary>
    Private Shared Function Audits(ByVal fk As Integer) As String
        ' The UNION with Documents_Deleted keeps audits of a deleted document in the result, so
        ' the "Deleted" entry and everything before it still appear after the delete.
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT a.Action FROM Documents_Audit a WHERE a.Documents_SysRef IN " &
            "(SELECT SysRef FROM Documents WHERE FK_SysRef = @FK UNION SELECT SysRef FROM Documents_Deleted WHERE FK_SysRef = @FK) ORDER BY a.SysRef",
            New Object(,) {{"FK", DbType.Int32, fk}})
        Return String.Join(" ", rows.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()))
    End Function

    ''' <summary>Adds the file through the editor's Open button; the editor is left open.</summary>
    Private Shared Function Browse(ByVal editor As Form_WordEditor, ByVal file As String) As RecordDialogs
        ' The queued path answers the file dialog that tsbOpenDoc_Click raises. The RecordDialogs
        ' is returned so a caller can read any messages shown meanwhile.
        Dim dialogs As New RecordDialogs
        dialogs.Answers.Enqueue(file)
        dialogs.Run(Sub() RunHandler(editor, "tsbOpenDoc_Click"))
        Return dialogs
    End Function

    <Fact>
    Public Sub DocumentIsAddedListedOpenedEditedAndDeletedWithItsAudit()
        LogInAdmin()
        ' Next(100000, 999999) gives a fresh record key from 100000 to 999998 for each run, so
        ' rows left by earlier runs are not counted.
        Dim fk As Integer = New Random().Next(100000, 999999)
        Dim file As String = NewTempFile("Offer.docx", New Byte() {1, 2, 3})
        Using host As New Form
            Dim documents As New Ctrl_DocumentsList("CLIENT", fk)
            host.Controls.Add(documents)
            host.Show()
            ' The grid is empty at first because nothing is stored yet under this key.
            Dim grid = Part(Of BRIVOBEXBaseGrid)(documents, "grdDocuments").Grid
            Assert.Equal(0, grid.Rows.Count)

            RunHandler(documents, "btnAddFile_Click")
            ' btnAddFile_Click opens the editor as a separate form, so OpenForm fetches it from
            ' the open forms.
            Dim editor As Form_WordEditor = OpenForm(Of Form_WordEditor)()
            Browse(editor, file)
            ' The summary comes from the file name without its extension. "Offer.docx" gives
            ' "Offer", and ".docx" is kept in FileExtension.
            Assert.Equal("Offer", Part(Of TextBox)(editor, "txtSummary").Text)
            Assert.Equal(ObjectStatus.Create, editor.objStatus)
            ' Save-and-close stores the document, disposes the editor and refreshes the list to
            ' one row.
            RunHandler(editor, "tsbSaveAndClose_Click")
            Assert.True(editor.IsDisposed)
            Assert.Equal(1, grid.Rows.Count)
            Assert.Equal("Offer", grid.Rows(0).Cells("Summary").Value)
            Assert.Equal(".docx", grid.Rows(0).Cells("FileExtension").Value)
            Assert.Equal("admin", grid.Rows(0).Cells("CreatedUserName").Value)
            ' The database row holds the file's bytes unchanged.
            Assert.Equal(New Byte() {1, 2, 3}, DbValue("SELECT [Blob] FROM Documents WHERE FK_SysRef = @FK", "FK", fk))

            ' Opened: a working copy of the stored bytes; edited there and saved back.
            RunHandler(documents, "grdDocuments_BRIVOBEXGridDoubleClick", grid.Rows(0), Nothing, Nothing)
            ' The double-click opens another editor, whose viewer works on a copy of the stored
            ' bytes at FilePath.
            editor = OpenForm(Of Form_WordEditor)()
            Dim viewer As BRIVOBEXDocumentViewer = Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer")
            Assert.Equal(New Byte() {1, 2, 3}, IO.File.ReadAllBytes(viewer.FilePath))
            ' Edit must come first. Saving then writes the copy's current bytes back and returns
            ' the status to Browse.
            RunHandler(editor, "tsbEdit_Click")
            Assert.Equal(ObjectStatus.Edit, editor.objStatus)
            ' Overwriting the copy plays the part of an edit made in another program.
            IO.File.WriteAllBytes(viewer.FilePath, New Byte() {4, 5})
            RunHandler(editor, "tsbSave_Click")
            Assert.Equal(ObjectStatus.Browse, editor.objStatus)
            ' Printing raises a dialog, answered "OK", and leaves a Printed audit.
            Dim dialogs As New RecordDialogs
            dialogs.Answers.Enqueue("OK")
            dialogs.Run(Sub() RunHandler(editor, "tsbPrint_Click"))
            ' The editor is closed before the database is read.
            editor.Close()
            Assert.Equal(New Byte() {4, 5}, DbValue("SELECT [Blob] FROM Documents WHERE FK_SysRef = @FK", "FK", fk))

            ' Delete acts on the active row, so it is set here.
            grid.ActiveRow = grid.Rows(0)
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() RunHandler(documents, "btnDelete_Click"))
            ' The confirmation names the document's summary on a second line.
            Assert.Equal("Are you sure you want to delete this Document?" & vbCrLf & "Offer", dialogs.Messages.Single())
            Assert.Equal(0, grid.Rows.Count)
            ' Each step of the test leaves its own audit word, in this order.
            Assert.Equal("Created Viewed Viewed Modified Printed Deleted", Audits(fk))
        End Using
        ' With True as third argument, the list shows deleted documents read-only. Both buttons
        ' are disabled, and ModifiedUserName holds the user who deleted.
        Using deleted As New Ctrl_DocumentsList("CLIENT", fk, True)
            Dim grid = Part(Of BRIVOBEXBaseGrid)(deleted, "grdDocuments").Grid
            Assert.False(Part(Of Button)(deleted, "btnAddFile").Enabled OrElse Part(Of Button)(deleted, "btnDelete").Enabled)
            Assert.Equal("Offer", grid.Rows(0).Cells("Summary").Value)
            Assert.Equal("admin", grid.Rows(0).Cells("ModifiedUserName").Value)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentIsSavedToAFileAndOpenedFromIt()
        LogInAdmin()
        Dim fk As Integer = New Random().Next(100000, 999999)
        ' The target exists but is empty; the save dialog is answered with its path, and the
        ' scanned bytes replace its content.
        Dim target As String = NewTempFile("Kept.pdf", New Byte() {})
        Using editor As New Form_WordEditor("CLIENT", fk, -1, True)
            editor.Show()
            Browse(editor, NewTempFile("Scan.pdf", New Byte() {37, 80, 68, 70}))
            Dim dialogs As New RecordDialogs
            dialogs.Answers.Enqueue(target)
            dialogs.Run(Sub() RunHandler(editor, "tsbSaveToFile_Click"))
            ' Saving to a file ends the editor with DialogResult.OK.
            Assert.Equal(DialogResult.OK, editor.DialogResult)
        End Using
        Assert.Equal(New Byte() {37, 80, 68, 70}, IO.File.ReadAllBytes(target))
        ' A NULL Blob together with PathToFile shows the bytes were kept only in the file.
        Assert.Equal(target, DbValue("SELECT PathToFile FROM Documents WHERE FK_SysRef = @FK AND [Blob] IS NULL", "FK", fk))
        Assert.Equal("Created", Audits(fk))

        Using documents As New Ctrl_DocumentsList("CLIENT", fk)
            Dim grid = Part(Of BRIVOBEXBaseGrid)(documents, "grdDocuments").Grid
            Assert.Equal("Scan", grid.Rows(0).Cells("Summary").Value)
            ' A file-kept document is opened from its stored path directly, and lblPath shows that
            ' path.
            Using editor As New Form_WordEditor("CLIENT", fk, CInt(grid.Rows(0).Cells("SysRef").Value))
                Assert.Equal(target, Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer").FilePath)
                Assert.Equal(target, Part(Of Label)(editor, "lblPath").Text)
            End Using
            ' The file gone, the editor says so.
            IO.File.Delete(target)
            ' The constructor itself reports the missing file, so it runs inside dialogs.Run to
            ' catch the message.
            Dim dialogs As New RecordDialogs
            dialogs.Run(Sub()
                            Using editor As New Form_WordEditor("CLIENT", fk, CInt(grid.Rows(0).Cells("SysRef").Value))
                            End Using
                        End Sub)
            Assert.Equal("File not found at the specified location!" & vbCrLf & "(" & target & ")", dialogs.Messages.Single())
        End Using
        ' The two opens of the file-kept document add a single Viewed between them.
        Assert.Equal("Created Viewed", Audits(fk))
    End Sub

    <Fact>
    Public Sub SecondFileOfTheSameNameKeepsItsOwnBytes()
        LogInAdmin()
        Dim fk As Integer = New Random().Next(100000, 999999)
        ' Two files of the same name are saved under one record. Each row must keep the bytes of
        ' its own file, not those of the one saved before.
        For Each bytes As Byte() In {New Byte() {1, 2, 3}, New Byte() {4, 5}}
            Using editor As New Form_WordEditor("CLIENT", fk)
                editor.Show()
                Browse(editor, NewTempFile("Offer.docx", bytes))
                Assert.Equal("Offer", Part(Of TextBox)(editor, "txtSummary").Text)
                RunHandler(editor, "tsbSave_Click")
            End Using
        Next
        Dim blobs As DataTable = BRIVOBEXBaseClass.GetList2("SELECT [Blob] FROM Documents WHERE FK_SysRef = @FK ORDER BY SysRef", New Object(,) {{"FK", DbType.Int32, fk}})
        ' Ordering by SysRef puts the rows in the order they were saved.
        Assert.Equal({New Byte() {1, 2, 3}, New Byte() {4, 5}}, blobs.Rows.Cast(Of DataRow)().Select(Function(r) CType(r(0), Byte())))
    End Sub

    <Fact>
    Public Sub DocumentWithoutGoodDescriptionIsNotSavedAndALockedOneWaits()
        LogInAdmin()
        Dim fk As Integer = New Random().Next(100000, 999999)
        Using editor As New Form_WordEditor("CLIENT", fk)
            editor.Show()
            Browse(editor, NewTempFile("Notes.html", Text.Encoding.UTF8.GetBytes("<p>Hello</p>")))
            Dim summary As TextBox = Part(Of TextBox)(editor, "txtSummary")
            Dim dialogs As New RecordDialogs
            ' A summary of only a space counts as missing, and "Notes: 1/2" holds characters the
            ' check rejects. Each refusal shows one message in turn.
            summary.Text = " "
            dialogs.Run(Sub() RunHandler(editor, "tsbSave_Click"))
            summary.Text = "Notes: 1/2"
            dialogs.Run(Sub() RunHandler(editor, "tsbSave_Click"))
            Assert.Equal("Please Enter a Description for this Document and try saving again!", dialogs.Messages(0))
            Assert.StartsWith("Description Contains invalid characters!", dialogs.Messages(1))

            ' Neither refused save stored a row.
            Assert.Null(DbValue("SELECT SysRef FROM Documents WHERE FK_SysRef = @FK", "FK", fk))

            ' A copy deleted meanwhile is not waited for: the save fails.
            Dim viewer As BRIVOBEXDocumentViewer = Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer")
            Dim kept As Byte() = IO.File.ReadAllBytes(viewer.FilePath)
            IO.File.Delete(viewer.FilePath)
            ' The save runs on a worker task with a ten-second limit. This proves
            ' SaveDocumentToSQL returns False at once when the copy is missing rather than waiting
            ' for it.
            Dim saving = Threading.Tasks.Task.Run(Function() viewer.SaveDocumentToSQL("CLIENT", fk, "Notes"))
            Assert.True(saving.Wait(10000))
            Assert.False(saving.Result)
            ' The bytes are put back so the next save has its copy.
            IO.File.WriteAllBytes(viewer.FilePath, kept)

            ' Still open in another program: asked to close it; the save goes on once it is closed.
            summary.Text = "Notes"
            ' An exclusive handle (FileShare.None) keeps the copy locked, as another program
            ' would. The delayed task releases it after one second, so the save that reports the
            ' lock can go on.
            Dim lock As New IO.FileStream(Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer").FilePath, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            Threading.Tasks.Task.Delay(1000).ContinueWith(Sub(t) lock.Dispose())
            dialogs.Run(Sub() RunHandler(editor, "tsbSave_Click"))
            Assert.StartsWith("The Document is still open in the background.", dialogs.Messages(2))
            ' The save finished: the status is Browse and the row holds ".html".
            Assert.Equal(ObjectStatus.Browse, editor.objStatus)
            Assert.Equal(".html", DbValue("SELECT FileExtension FROM Documents WHERE FK_SysRef = @FK", "FK", fk))
        End Using

        ' A stored summary that no file name may hold still opens its working copy.
        BRIVOBEXBaseClass.DoSQLCmd("UPDATE Documents SET Summary = 'Notes 1/2' WHERE FK_SysRef = @FK", {{"FK", DbType.Int32, fk}})
        ' Opening by the stored SysRef still yields the original content, though the summary now
        ' holds a "/".
        Using editor As New Form_WordEditor("CLIENT", fk, CInt(DbValue("SELECT SysRef FROM Documents WHERE FK_SysRef = @FK", "FK", fk)))
            Assert.Equal("<p>Hello</p>", IO.File.ReadAllText(Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer").FilePath))
        End Using
    End Sub


    ''' <summary>The Outlook stand-in's compose window of the mail the editor opened.</summary>
    Private Shared Function MailWindow(ByVal subject As String) As Form
        ' Last picks the most recently opened form with the subject as caption. Editors are
        ' excluded in case theirs matches too.
        Return Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Text = subject AndAlso Not TypeOf f Is Form_WordEditor)
    End Function

    <Fact>
    Public Sub DocumentIsEMailedWithItsAudit()
        LogInAdmin()
        Dim fk As Integer = New Random().Next(100000, 999999)
        Dim sysRef As Integer
        Using editor As New Form_WordEditor("CLIENT", fk)
            editor.Show()
            Browse(editor, NewTempFile("Offer.docx", New Byte() {7, 8, 9}))
            RunHandler(editor, "tsbSave_Click")
            ' The SysRef of the saved document is kept to reopen it later.
            sysRef = Part(Of BRIVOBEXDocumentViewer)(editor, "BrivobexDocumentViewer").objBRIVOBEXDocument.SysRef
            ' Nothing stored is shown in a new editor: there is nothing to e-mail.
            Using empty As New Form_WordEditor("CLIENT", fk)
                ' A new editor with nothing loaded builds no mail, so objEmail stays Nothing.
                RunHandler(empty, "tsbEMail_Click")
                Assert.Null(empty.objEmail)
            End Using
        End Using

        Dim root As String = Configuration.ConfigurationManager.AppSettings("OutlookMailFolder")
        ' The outbox sits under the configured folder, or under "Mail" beside the program when the
        ' setting is empty.
        Dim outbox As String = IO.Path.Combine(If(String.IsNullOrEmpty(root), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mail"), root), "Outbox")
        IO.Directory.CreateDirectory(outbox)
        ' The listing taken before sending lets Except find the one new file the send writes.
        Dim before As String() = IO.Directory.GetFiles(outbox)
        Dim dialogs As New RecordDialogs
        Using editor As New Form_WordEditor("CLIENT", fk, sysRef)
            editor.Show()
            RunHandler(editor, "tsbEMail_Click")
            Dim mail As Form = MailWindow("Offer")
            ' The recipient goes into the first TextBox of the window's first container.
            mail.Controls(0).Controls.OfType(Of TextBox)().First().Text = "Client <client@example.com>"
            dialogs.Run(Sub() mail.Controls(0).Controls.OfType(Of Button)().Single(Function(b) b.Text = "Send").PerformClick())
            ' A successful send closes and disposes the editor.
            Assert.True(editor.IsDisposed)
        End Using
        ' The message names the recipient by display name, followed by ";".
        Assert.Equal("E-Mail has been successfully sent to Client;!", dialogs.Messages.Single())
        Dim sent As String = IO.File.ReadAllText(IO.Directory.GetFiles(outbox).Except(before).Single())
        Assert.Contains("Subject: Offer", sent)
        Assert.Contains("client@example.com", sent)
        ' The attachment is named from the summary and the stored extension.
        Assert.Contains("filename=Offer.docx", sent)
        Assert.Contains("BwgJ", sent)
        ' The EMailed audit row records the recipients in EMail_SentTo.
        Assert.Equal("Client;", DbValue("SELECT EMail_SentTo FROM Documents_Audit WHERE Documents_SysRef = @Doc AND Action = 'EMailed'", "Doc", sysRef))

        ' A mail closed unsent is reported and leaves no audit.
        Using editor As New Form_WordEditor("CLIENT", fk, sysRef)
            editor.Show()
            RunHandler(editor, "tsbEMail_Click")
            ' Closing the window unsent shows the cancel message, caught by dialogs.Run.
            dialogs.Run(Sub() MailWindow("Offer").Close())
        End Using
        Assert.Equal("Sending of E-Mail has been Cancelled by User!", dialogs.Messages.Last())
        ' The cancelled mail adds only the Viewed of the reopen and no EMailed.
        Assert.Equal("Created Viewed EMailed Viewed", Audits(fk))
    End Sub

End Class
