Imports System.IO
Imports System.Net
Imports System.Reflection
Imports DraveVel
Imports Microsoft.Reporting.WinForms
Imports RalnoTor
Imports Xunit

' The tools (reporting, QR codes, web scraper, games, RTF editor, browser, change log), driven
' as their users drive them. Helpers: RecordsUi (Part, RunHandler, OpenForm) and RecordDialogs.
Public Class ToolsTests

    <Fact>
    Public Sub ReportIsListedFilledAndShown()
        Using host As New BRIVOBEXBaseForm()
            Dim tool As New GenericReportingTool()
            host.Controls.Add(tool)
            host.Show()
            tool.SetStatustoEditing()
            Dim parameters As BRIVOBEXBaseGrid = Part(Of BRIVOBEXBaseGrid)(tool, "grdParamaters")
            ' SelectedValue must be the procedure name itself; the second test reads the same
            ' names from the Description column of the combo's data source.
            Assert.Equal("sp_Report_Users", Part(Of ComboBox)(tool, "cmbStoredProcedures").SelectedValue)
            Assert.Equal("@UserName", parameters.Grid.Rows(0).Cells("Parameter").Value)

            ' The parameter value is typed straight into the Value cell of the @UserName row,
            ' which is where Generate reads it from.
            parameters.Grid.Rows(0).Cells("Value").Value = "admin"
            Part(Of Button)(tool, "btnGenerate").PerformClick()

            Dim results As BRIVOBEXBaseGrid = Part(Of BRIVOBEXBaseGrid)(tool, "grdResults")
            ' Contains rather than equality: the procedure may return more users, and only a row
            ' whose UserName is admin is required.
            Assert.Contains("admin", results.Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Select(Function(r) CStr(r.Cells("UserName").Value)))
            ' Assert.Same compares the results page's tab object with the tab control's selected
            ' tab, so this holds only if Generate switched tabs.
            Assert.Same(Part(Of Infragistics.Win.UltraWinTabControl.UltraTabPageControl)(tool, "pgResults").Tab, Part(Of BRIVOBEXTabControl)(tool, "tbMain").SelectedTab)
        End Using
    End Sub

    ''' <summary>
    ''' The constructor argument names the procedure that lists the reports. An unknown name leaves
    ''' the combo empty, and ExecuteProcedure then gives Nothing. An empty string makes the tool
    ''' fill the combo from a table whose Description column holds the procedure names.
    ''' </summary>
    <Fact>
    Public Sub ReportToolWithABadListingOffersNothingAndWithNoneListsAll()
        Using tool As New GenericReportingTool("sp_NoSuchListing")
            Assert.Equal(0, Part(Of ComboBox)(tool, "cmbStoredProcedures").Items.Count)
            Assert.Null(tool.ExecuteProcedure())
        End Using
        Using tool As New GenericReportingTool("")
            ' The data source is read as a DataTable, so the check covers the listed names and not
            ' only the shown items.
            Dim names As DataTable = Part(Of ComboBox)(tool, "cmbStoredProcedures").DataSource
            Assert.Contains("sp_Report_Users", names.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Description"))))
        End Using
    End Sub

    ''' <summary>
    ''' PrintReport is given an empty LocalReport and no printer name. PrintedText captures the
    ''' printed output until its predicate accepts it, and PageCount must find exactly one page.
    ''' </summary>
    <Fact>
    Public Sub ReportPrinterPrintsOnTheDefaultPrinter()
        ' The renderer's stand-in renders one blank page.
        Dim text As String = PrintedText(Sub() Call New ReportPrinter().PrintReport(New LocalReport()), Function(t) t.Trim() = "")
        Assert.Equal(1, PageCount(text))
    End Sub

    <Fact>
    Public Sub QRCodeIsMadeOverlaidAndSavedAsJpg()
        ' A 40 by 40 PNG filled with red serves as the logo, so red in the middle of the code
        ' proves the overlay.
        Dim logo As String = NewTempFile("logo.png", {})
        Using red As New Bitmap(40, 40)
            Graphics.FromImage(red).Clear(Color.Red)
            red.Save(logo, Imaging.ImageFormat.Png)
        End Using
        ' The JPEG goes next to the logo, in the same temporary directory.
        Dim jpg As String = Path.Combine(Path.GetDirectoryName(logo), "code.jpg")
        ' Saving then opens the picture with the desktop's viewer (none here: a no-op browser).
        Environment.SetEnvironmentVariable("BROWSER", "true")

        Using f As New QRCodeGenerator()
            f.Show()
            Part(Of TextBox)(f, "txtQRContent").Text = "https://example.org/qr"
            Part(Of TextBox)(f, "txtImagePath").Text = logo
            Part(Of Button)(f, "btnGenerate").PerformClick()
            Dim code As Bitmap = Part(Of PictureBox)(f, "PictureBox1").Image
            ' The logo is placed at the centre, so the centre pixel must be the logo's exact red.
            Assert.Equal(Color.Red.ToArgb(), code.GetPixel(code.Width \ 2, code.Height \ 2).ToArgb())
            ' This point lies a tenth of the way in from the top-left corner plus 5 pixels, for
            ' example (25, 25) in a 200-pixel code, well away from the centred logo, so it must be
            ' a dark module.
            Assert.Equal(Color.Black.ToArgb(), code.GetPixel(code.Width \ 10 + 5, code.Height \ 10 + 5).ToArgb())

            Dim dialogs As New RecordDialogs()
            ' The queued path is the answer given to the Save As dialog.
            dialogs.Answers.Enqueue(jpg)
            ' Mono here starts no viewer for a document: Process.Start fails after the save.
            Dim opening As Exception = Record.Exception(Sub() dialogs.Run(Sub() Part(Of Button)(f, "btnSaveAs").PerformClick()))
            ' The file is written before the viewer is started, so the test accepts either no
            ' error or the Win32Exception from Process.Start and checks the file in both cases.
            Assert.True(opening Is Nothing OrElse TypeOf opening Is ComponentModel.Win32Exception)
            Using saved As Image = Image.FromFile(jpg)
                ' Comparing RawFormat's Guid with the JPEG Guid checks the file's real encoding,
                ' not only its extension.
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, saved.RawFormat.Guid)
                ' The saved picture keeps the shown code's size, so it is not scaled on save.
                Assert.Equal(code.Size, saved.Size)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WebScraperFetchesAPage()
        ' A local HttpListener serves one fixed page. A second URL on a port with no listener
        ' checks that the error reaches the caller.
        Using server As New HttpListener()
            ' FreePort gives a port the system has just handed out and released, and it becomes
            ' the listener's prefix.
            Dim url As String = "http://127.0.0.1:" & FreePort() & "/"
            server.Prefixes.Add(url)
            server.Start()
            ' BeginGetContext waits for a single request, so only the scraper's first fetch is
            ' answered, by ServePage.
            server.BeginGetContext(AddressOf ServePage, server)

            Using f As New WebScraper()
                f.Show()
                Part(Of TextBox)(f, "txtURL").Text = url & "page"
                Part(Of Button)(f, "btnScrape").PerformClick()
                ' The box shows the response body exactly as sent, tags included.
                Assert.Equal("<html><title>Test page</title>page</html>", Part(Of TextBox)(f, "txtContent").Text)
                Assert.True(Part(Of Button)(f, "btnScrape").Enabled)

                ' Nothing listens on the port: the error reaches the caller and Scrape is enabled again.
                Part(Of TextBox)(f, "txtURL").Text = "http://127.0.0.1:" & FreePort() & "/"
                ' ThrowsAny also accepts any type derived from WebException.
                Assert.ThrowsAny(Of WebException)(Sub() Part(Of Button)(f, "btnScrape").PerformClick())
                Assert.True(Part(Of Button)(f, "btnScrape").Enabled)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ends the pending accept on the listener passed as AsyncState. It writes the fixed HTML as
    ''' UTF-8 and closes the response, which completes it for the client. It does not call
    ''' BeginGetContext again.
    ''' </summary>
    Private Shared Sub ServePage(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext = CType(result.AsyncState, HttpListener).EndGetContext(result)
        Dim body As Byte() = Text.Encoding.UTF8.GetBytes("<html><title>Test page</title>page</html>")
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system choose a free port. The port is read from LocalEndpoint,
    ''' then the probe is stopped so the caller can bind it.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    ''' <summary>
    ''' The game is opened by typing CLICKIT in the SQL console and pressing F5. Two games of 3 and
    ''' then 5 clicks are played. Only the better score is kept, and nothing is written to ErrorLog.
    ''' </summary>
    <Fact>
    Public Sub ClickItOpensFromTheConsoleAndKeepsTheBestScore()
        LogInAdmin()
        ' Clearing this user's scores makes the 3-click game the first entry, so the 5-click game
        ' must be reported as a new personal best.
        BRIVOBEXBaseClass.DoSQLCmd("DELETE FROM UserScore WHERE User_SysRef = @User", {{"User", DbType.Int32, LoggedUser.CurrentUser.SysRef}})
        ' The ErrorLog row count is taken now and compared at the end, so any error logged along
        ' the way fails the test.
        Dim errors As Object = DbValue("SELECT COUNT(*) FROM ErrorLog")
        Dim dialogs As New RecordDialogs()
        Using console As New SCLSQLQuery()
            console.Show()
            Dim queryControl As BRIVOBEXQueryControl = Part(Of BRIVOBEXQueryControl)(console, "BrivobexQueryControl1")
            Part(Of TextBox)(queryControl, "txtQuery").Text = "CLICKIT"
            ' The F5 key-down handler of the query box runs the typed command, and OpenForm then
            ' finds the game form it opened.
            dialogs.Run(Sub() RunHandler(queryControl, "txtQuery_KeyDown", Nothing, New KeyEventArgs(Keys.F5)))
        End Using
        Using game As ClickIt = OpenForm(Of ClickIt)()
            Assert.True(Part(Of Button)(game, "btnViewScores").Visible)
            For Each clicks As Integer In {3, 5}
                For i As Integer = 1 To clicks
                    RunHandler(game, "PictureBox1_Click")
                Next
                Assert.True(Part(Of Timer)(game, "Timer1").Enabled)
                ' Thirty seconds on: the next tick ends the game and shows the high scores.
                GetType(ClickIt).GetField("StartTime", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(game, Date.Now.AddSeconds(-31))
                dialogs.Run(Sub() RunHandler(game, "Timer1_Tick"))
                ' Only the first line of the last message is compared, split at the carriage
                ' return, for example "3 clicks in 30 seconds".
                Assert.Equal(clicks & " clicks in 30 seconds", dialogs.Messages.Last().Split(ChrW(13))(0))
                Using scores As BRIVOBEXFrmViewTable = OpenForm(Of BRIVOBEXFrmViewTable)()
                    ' The first row of the scores table holds this game's score: 3 after the first
                    ' game, then 5, ahead of the earlier 3.
                    Assert.Equal(clicks, scores.BrivobexBaseGrid1.Grid.Rows(0).Cells("Score").Value)
                End Using
            Next
            Assert.EndsWith("New Personal Best!", dialogs.Messages.Last())
        End Using
        ' The ClickIt score stored for the user is 5, the better of the two games.
        Assert.Equal(5, DbValue("SELECT Score FROM UserScore WHERE User_SysRef = @User AND Type = 'ClickIt'", "User", LoggedUser.CurrentUser.SysRef))
        Assert.Equal(errors, DbValue("SELECT COUNT(*) FROM ErrorLog"))
    End Sub

    ''' <summary>
    ''' The wheel does nothing before Start. After Start, each notch down lowers the number box by
    ''' one, and a notch up does not raise it. A notch at zero stops the timer, and Reset restores
    ''' the starting count.
    ''' </summary>
    <Fact>
    Public Sub ScrollerCountsDownAndTimes()
        Using f As New Scroller()
            f.Show()
            Dim box As BRIVOBEXNumberBox = Part(Of BRIVOBEXNumberBox)(f, "BrivobexNumberBox1")
            Dim timer As Label = Part(Of Label)(f, "lblTimer")
            box.brivobexText = "3"
            ' A delta of -120 is one notch down; before Start the count stays at 3.
            RunHandler(f, "Scroller_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
            Assert.Equal("3", box.brivobexText)

            RunHandler(f, "btnStart_Click")
            For i As Integer = 1 To 3
                RunHandler(f, "Scroller_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
            Next
            ' Three notches down take 3 to 0; the notch up (+120) must leave it at 0.
            RunHandler(f, "Scroller_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
            Assert.Equal("0", box.brivobexText)
            ' A further notch at zero shows the elapsed time with three decimals, for example
            ' "Timer: 2.345 seconds!".
            RunHandler(f, "Scroller_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
            Assert.Matches("^Timer: \d+\.\d{3} seconds!$", timer.Text)
            Dim final As String = timer.Text
            ' Yet another notch leaves the text unchanged, so the timer stopped at the first one.
            RunHandler(f, "Scroller_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
            Assert.Equal(final, timer.Text)

            ' Reset brings back the count that was set before Start, 3.
            RunHandler(f, "btnReset_Click")
            Assert.Equal("3", box.brivobexText)
        End Using
    End Sub

    <Fact>
    Public Sub RtfEditorSavesOpensFindsReplacesAndPrints()
        ' A GUID in the name gives each run its own file.
        Dim file As String = Path.Combine(Path.GetTempPath(), "rtf-" & Guid.NewGuid().ToString("N") & ".rtf")
        Dim dialogs As New RecordDialogs()
        Using host As New Form()
            Dim editor As New RTFComponent()
            host.Controls.Add(editor)
            host.Show()
            Dim box As RichTextBox = editor.RTFTextBox
            box.Text = "one two one"

            dialogs.Answers.Enqueue(file)
            dialogs.Run(Sub() Part(Of ToolStripMenuItem)(editor, "mnuitmSaveAs").PerformClick())
            ' Contains rather than equality, because the file holds RTF markup around the text.
            Assert.Contains("one two one", IO.File.ReadAllText(file))
            ' Save As cancelled: the file keeps what it had.
            box.Text = "cancelled"
            dialogs.Answers.Enqueue("")
            dialogs.Run(Sub() Part(Of ToolStripMenuItem)(editor, "mnuitmSaveAs").PerformClick())
            Assert.Contains("one two one", IO.File.ReadAllText(file))
            ' Clearing Modified makes the box count as unchanged when New empties it.
            box.Modified = False
            Part(Of ToolStripMenuItem)(editor, "mnuitmNew").PerformClick()
            Assert.Equal("", box.Text)
            dialogs.Answers.Enqueue(file)
            dialogs.Run(Sub() Part(Of ToolStripMenuItem)(editor, "mnuitmOpen").PerformClick())
            ' TrimEnd allows for a line end added when the RTF is loaded back.
            Assert.Equal("one two one", box.Text.TrimEnd())
            ' This item selects the whole text, so the selection equals the text.
            Part(Of ToolStripMenuItem)(editor, "ToolStripMenuItem23").PerformClick()
            Assert.Equal(box.Text.TrimEnd(), box.SelectedText.TrimEnd())

            ' Find: the next match after the selection, then a word that is not there.
            box.Select(0, 0)
            Part(Of ToolStripMenuItem)(editor, "ToolStripMenuItem21").PerformClick()
            Dim find As frmRTFFind = OpenForm(Of frmRTFFind)()
            Part(Of TextBox)(find, "txtFind").Text = "one"
            Part(Of Button)(find, "btnFindNext").PerformClick()
            Part(Of Button)(find, "btnFindNext").PerformClick()
            ' In "one two one", the first Find Next from the caret at 0 selects the match at 0,
            ' and the second selects the one at 8.
            Assert.Equal(8, box.SelectionStart)
            Part(Of TextBox)(find, "txtFind").Text = "three"
            dialogs.Run(Sub() Part(Of Button)(find, "btnFindNext").PerformClick())
            find.Close()

            ' Replace all, saved by the tool-bar's Save; a read-only document is not changed.
            Part(Of ToolStripMenuItem)(editor, "ToolStripMenuItem22").PerformClick()
            Dim replace As frmRTFReplace = OpenForm(Of frmRTFReplace)()
            Part(Of TextBox)(replace, "txtFind").Text = "one"
            Part(Of TextBox)(replace, "txtReplace").Text = "1"
            dialogs.Run(Sub() Part(Of Button)(replace, "btnReplaceAll").PerformClick())
            ' Both occurrences of "one" become "1".
            Assert.Equal("1 two 1", box.Text.TrimEnd())
            ' Save writes to the file opened earlier without asking for a name, and clears
            ' Modified.
            Part(Of ToolStripButton)(editor, "btnSave").PerformClick()
            Assert.False(box.Modified)
            Assert.Contains("1 two 1", IO.File.ReadAllText(file))
            box.ReadOnly = True
            dialogs.Run(Sub() Part(Of Button)(replace, "btnReplaceAll").PerformClick())
            Assert.Equal("1 two 1", box.Text.TrimEnd())
            replace.Close()
            ' Every message recorded in the whole test, in order: only these three boxes appeared
            ' across Save As, Open, Find and Replace.
            Assert.Equal({"'three' was not found.", "2 occurrence(s) replaced.", "The document is read-only."}, dialogs.Messages.ToArray())
            Part(Of ToolStripButton)(editor, "btnNew").PerformClick()
            Assert.Equal("", box.Text)

            ' Print preview, closed; then Print (the print dialog answered OK) puts the text on pages.
            box.Text = String.Join(vbLf, Enumerable.Range(1, 150).Select(Function(n) "line " & n))
            Dim previewed As Integer = 0
            ' EndPrint counts rendering passes of the document, so one pass means the preview drew
            ' it once.
            AddHandler Part(Of Printing.PrintDocument)(editor, "PrintDocument1").EndPrint, Sub() previewed += 1
            ' The queued action gets the preview form, pumps messages so it renders, then closes
            ' it.
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(preview)
                                                            Pump()
                                                            preview.Close()
                                                        End Sub))
            dialogs.Run(Sub() Part(Of ToolStripMenuItem)(editor, "ToolStripMenuItem15").PerformClick())
            Assert.Equal(1, previewed)
            Assert.Empty(Application.OpenForms.OfType(Of PrintPreviewDialog)().Where(Function(f) f.Visible))
            dialogs.Answers.Enqueue("OK")
            ' The queued "OK" answers the print dialog, and capture goes on until the last line
            ' appears in the printed text.
            Dim text As String = PrintedText(Sub() dialogs.Run(Sub() Part(Of ToolStripMenuItem)(editor, "ToolStripMenuItem16").PerformClick()),
                                             Function(t) t.Contains("line 150"))
            Assert.Contains("line 1" & vbLf, text)
            ' 150 lines must fill at least two pages and at most ten.
            Assert.InRange(PageCount(text), 2, 10)
        End Using
    End Sub

    ''' <summary>
    ''' Every toolbar button is clicked once on a loopback address, then two tabs are opened and one
    ''' is closed. A second browser built with a start address shows it in the address box.
    ''' </summary>
    <Fact>
    Public Sub BrowserOpensNavigatesAndKeepsTabs()
        Using f As New BRIVOBEXWebBrowser("", True)
            f.Show()
            Application.DoEvents()
            Part(Of ToolStripTextBox)(f, "tstxtAddress").Text = "http://127.0.0.1:9/"
            ' No result is checked per button; the loop only has to run through without an
            ' exception.
            For Each button As String In {"tsbGo", "tsbRefresh", "tsbBack", "tsbForward", "tsbHome", "tsbSearch", "tsbStop"}
                Part(Of ToolStripButton)(f, button).PerformClick()
            Next
            ' No engine raises Navigated here, so the first tab has no page yet and is reused.
            f.NewTab("http://127.0.0.1:9/one")
            f.NewTab("http://127.0.0.1:9/two")
            ' Each tab's Tag holds its address: two tabs, the first one reused for "/one".
            Assert.Equal({"http://127.0.0.1:9/one", "http://127.0.0.1:9/two"}, f.Tabs.Cast(Of Infragistics.Win.UltraWinTabControl.UltraTab).Select(Function(t) CStr(t.Tag)).ToArray())
            f.Tabs(0).Selected = True
            ' Closing the selected first tab leaves one tab.
            Part(Of ToolStripButton)(f, "tsbCloseTab").PerformClick()
            Assert.Equal(1, f.Tabs.Count)
        End Using
        Using f As New BRIVOBEXWebBrowser("http://127.0.0.1:9/start", False)
            f.Show()
            Assert.Equal("http://127.0.0.1:9/start", Part(Of ToolStripTextBox)(f, "tstxtAddress").Text)
        End Using
    End Sub

End Class
