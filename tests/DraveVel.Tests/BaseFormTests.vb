Imports DraveVel
Imports RalnoTor
Imports Xunit

' The base form's control modes, its status-strip tools, the tray and the keys.
Public Class BaseFormTests

    <Fact>
    Public Sub ModesLockAndUnlockTheControlsAndKeepTheChanges()
        ' The three controls sit inside a Panel, not directly on the form, so the asserts below
        ' hold only if ChangeControlMode reaches controls nested below the form's own children.
        Using form As New BRIVOBEXBaseForm() With {.Name = "ModesForm"}
            Dim name As New BRIVOBEXTextBox() With {.Name = "txtName", .Text = "old"}
            Dim amount As New BRIVOBEXNumberBox() With {.Name = "numAmount"}
            Dim save As New BRIVOBEXButton() With {.Name = "btnSave"}
            Dim panel As New Panel()
            panel.Controls.AddRange(New Control() {name, amount, save})
            form.Controls.Add(panel)
            Dim modes As New List(Of ObjectStatus)
            ' Every mode the form raises is collected, so the last one can be checked after the
            ' switch to Saving.
            AddHandler form.ObjectStatusChanged, Sub(mode) modes.Add(mode)
            form.Show()

            ' Browse locks each kind of control in its own way: the text box through ReadOnly, the
            ' number box through brivobexReadOnly and the button through Enabled.
            form.ChangeControlMode(form, ObjectStatus.Browse)
            Assert.True(name.ReadOnly)
            Assert.True(amount.brivobexReadOnly)
            Assert.False(save.Enabled)
            Assert.Equal("Browse Mode", Part(Of ToolStripItem)(form, "lblFormStatus").Text)

            ' Edit lifts each of those locks, and the save button is enabled again.
            form.ChangeControlMode(form, ObjectStatus.Edit)
            Assert.False(name.ReadOnly)
            Assert.False(amount.brivobexReadOnly)
            Assert.True(save.Enabled)
            name.Text = "new"
            amount.brivobexText = "12"
            ' The recorded changes in dtElements are read only after this switch to Saving, once
            ' both edits are made.
            form.ChangeControlMode(form, ObjectStatus.Saving)

            ' The txtName row is found by its key, and Skip(1) drops the first item, leaving the
            ' text before the edit and the text after it, in that order.
            Assert.Equal({"old", "new"}, form.dtElements.Rows.Find("txtName").ItemArray.Skip(1))
            ' The "12" typed into the number box reads back as "12.00", with two decimals, in the
            ' ChangedTo column.
            Assert.Equal("12.00", form.dtElements.Rows.Find("numAmount")("ChangedTo"))
            Assert.Equal("Saving...", Part(Of ToolStripItem)(form, "lblFormStatus").Text)
            Assert.Equal(ObjectStatus.Saving, modes.Last())
        End Using
    End Sub

    <Fact>
    Public Sub ClosingDuringAnEditAsksFirst()
        Dim form As New BRIVOBEXBaseForm()
        form.Show()
        form.ChangeControlMode(form, ObjectStatus.Edit)
        ' The confirmation raised by Close is answered No, and its text is kept in Messages.
        Dim answers As New ModalAnswers() With {.Button = "No"}
        answers.Run(Sub() form.Close())
        Assert.Equal("Are you sure you want to close without saving?", answers.Messages.Single())
        ' A No answer cancels the close, so the form stays alive.
        Assert.False(form.IsDisposed)

        answers.Button = "Yes"
        answers.Run(Sub() form.Close())
        ' The form was shown modeless, so a completed Close disposes it.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ErrorLogViewShowsTheNewestErrors()
        ' A fresh GUID makes the detail unique, so Single finds exactly this entry even when the
        ' log holds entries from earlier runs.
        Dim detail As String = "Test error " & Guid.NewGuid().ToString("N")
        Assert.True(New ErrorLogger().ErrorLog(New Exception("shown in the log"), detail, ""))
        Using form As New BRIVOBEXBaseForm()
            form.Show()
            Part(Of ToolStripItem)(form, "ViewErrorLogToolStripMenuItem").PerformClick()
            ' The viewer was opened by the menu click above; the test only fetches it and disposes
            ' it.
            Using viewer As BRIVOBEXFrmViewTable = OpenForm(Of BRIVOBEXFrmViewTable)()
                Assert.Equal("Error Log", viewer.Text)
                Dim rows = viewer.BrivobexBaseGrid1.Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)()
                Assert.Equal("shown in the log", rows.Single(Function(r) detail.Equals(r.Cells("ErrorDetail").Value)).Cells("ErrorMessage").Value)
                ' The viewer shows the newest errors and at most 100 rows.
                Assert.True(rows.Count() <= 100)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ChangeLogItemOpensTheChangeLogBesideTheProgram()
        Dim log As String = ProgramFile("ChangeLog.txt")
        Using form As New BRIVOBEXBaseForm()
            form.Show()
            Dim item As ToolStripItem = Part(Of ToolStripItem)(form, "ViewChangeLogToolStripMenuItem")
            Assert.True(item.Enabled)
            item.PerformClick()
            Using viewer As Form_VersionChangeLog = OpenForm(Of Form_VersionChangeLog)()
                ' The file's lines are joined with CRLF and the box text is trimmed at its end, so
                ' only trailing whitespace may differ.
                Assert.Equal(String.Join(vbCrLf, IO.File.ReadAllLines(log)), Part(Of TextBox)(viewer, "txtVersionUpgrades").Text.TrimEnd())
            End Using
        End Using

        ' Without the log the item is disabled, and the viewer says where it looked.
        IO.File.Move(log, log & ".away")
        ' The Finally moves the file back even when an assert fails, so later tests still find the
        ' change log.
        Try
            Using form As New BRIVOBEXBaseForm()
                form.Show()
                Assert.False(Part(Of ToolStripItem)(form, "ViewChangeLogToolStripMenuItem").Enabled)
            End Using
            Dim dialogs As New RecordDialogs()
            ' Constructing the viewer alone raises its error message; it is disposed without being
            ' shown.
            dialogs.Run(Sub() Call New Form_VersionChangeLog().Dispose())
            Assert.StartsWith("Error loading Version Change Log from ", dialogs.Messages.Single())
        Finally
            IO.File.Move(log & ".away", log)
        End Try
    End Sub

    <Fact>
    Public Sub ScreenshotIsSavedAsAJpgOfTheForm()
        Dim path As String = NewTempPath("shot")
        Using form As New BRIVOBEXBaseForm()
            form.Show()
            Pump()
            Dim answers As New ModalAnswers()
            ' The queued path answers the save dialog, and ".jpg" is appended to it, as the Bitmap
            ' path below shows.
            answers.Files.Enqueue(path)
            ' The JPG is saved, then opened with the desktop's program: Mono refuses to open a data
            ' file that way (it is not a program), so that last step fails here.
            Assert.Throws(Of ComponentModel.Win32Exception)(
                Sub() answers.Run(Sub() Part(Of ToolStripItem)(form, "ScreenShotToolStripMenuItem").PerformClick()))
            Using shot As New Bitmap(path & ".jpg")
                ' The picture has the size of the client area, not of the whole window with its
                ' frame.
                Assert.Equal(form.ClientSize, shot.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ScreenshotIsMailedThroughOutlook()
        Dim outbox As New IO.DirectoryInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mail", "Outbox"))
        ' The margin of one second before the click lets the mail written during it pass the
        ' LastWriteTime filter below.
        Dim before As Date = Now.AddSeconds(-1)
        Using form As New BRIVOBEXBaseForm()
            form.Show()
            Pump()
            Dim answers As New ModalAnswers()
            ' The mail window of the Outlook stand-in: address it and send it.
            answers.Answer = Sub(mail)
                                 Dim boxes = mail.Controls(0).Controls.OfType(Of TextBox)()
                                 ' The first text box of the mail window takes the recipient.
                                 boxes.First().Text = "support@localhost"
                                 mail.Controls(0).Controls.OfType(Of Button)().Single(Function(b) b.Text = "Send").PerformClick()
                             End Sub
            answers.Run(Sub() Part(Of ToolStripItem)(form, "ScreenShotEmailToolStripMenuItem").PerformClick())
        End Using
        ' Single requires exactly one mail written since the click; a second new .eml fails the
        ' test.
        Dim sent As IO.FileInfo = outbox.GetFiles("*.eml").Where(Function(f) f.LastWriteTime >= before).Single()
        Dim message As String = IO.File.ReadAllText(sent.FullName)
        Assert.Contains("support@localhost", message)
        ' The attachment is named Screenshot_, eight digits, an underscore, six digits and .jpg;
        ' the quote before the name is optional.
        Dim shot As String = Text.RegularExpressions.Regex.Match(message, "filename=""?(Screenshot_\d{8}_\d{6}\.jpg)").Groups(1).Value
        ' The screenshot mailed is kept in My Documents\BRIVOBEXScreenShots.
        Dim kept As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BRIVOBEXScreenShots", shot)
        Assert.True(IO.File.Exists(kept))
        ' The kept copy is deleted so the folder does not grow with each run.
        IO.File.Delete(kept)
    End Sub

    <Fact>
    Public Sub CloseToTrayHidesTheFormUntilExit()
        Dim form As New BRIVOBEXBaseForm() With {.CloseToTray = True}
        form.Show()
        ' With CloseToTray set, Close hides the form instead of disposing it.
        form.Close()
        ' (No window manager runs here to minimise the window; it leaves the taskbar for the tray.)
        Assert.False(form.IsDisposed)
        Assert.False(form.ShowInTaskbar)
        Assert.True(Part(Of NotifyIcon)(form, "NotifyIcon1").Visible)

        Dim tray As ContextMenuStrip = Part(Of ContextMenuStrip)(form, "ContextMenuStrip_NotifyIcon")
        ' Open puts the form back in the taskbar and hides the tray icon.
        tray.Items("OpenToolStripMenuItem").PerformClick()
        Assert.True(form.ShowInTaskbar)
        Assert.False(Part(Of NotifyIcon)(form, "NotifyIcon1").Visible)

        ' Exit closes the form for good, so it is disposed.
        tray.Items("ExitToolStripMenuItem").PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub KeysRunTheToolbarAndOpenTheSqlConsole()
        Using form As New BRIVOBEXBaseForm()
            Dim saved As Integer = 0
            Dim toolbar As New ToolStrip() With {.Name = "ToolStrip"}
            ' The counter rises once for each click on the Save item.
            toolbar.Items.Add("Save", Nothing, Sub() saved += 1)
            form.Controls.Add(toolbar)
            form.Show()

            ' The toolbar is named "ToolStrip" and its item is "Save"; Ctrl+S must click that item
            ' exactly once.
            Press(form, Control_L, AscW("s"c))
            Assert.Equal(1, saved)

            ' Ctrl+Shift+Q opens the SQL console form.
            Press(form, Control_L, Shift_L, AscW("q"c))
            Using console As SCLSQLQuery = OpenForm(Of SCLSQLQuery)()
                Assert.NotNull(console)
            End Using
        End Using
    End Sub

End Class
