' Shows one document in BrivobexDocumentViewer, tied to the owning record held in _FK_TableRef and
' _FK_SysRef, and lets the user save, print, scan, audit and e-mail it. A document can come from
' the database by SysRef, a browsed file, a copied template after find/replace, a new Word or
' Excel document, an Outlook inbox message saved as .msg, or a TWAIN scan saved as .jpg. The
' template, inbox and scan routes first empty and recreate the viewer's temp folder, then attach a
' new BRIVOBEXDocuments for the owning record before loading the file. _Doc_SysRef holds the
' stored document the Edit button reloads. Outlook's Send and Close events share the _MailSent
' fields to decide whether to write the e-mailed audit.
Imports RalnoTor
Public Class Form_WordEditor

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal inFK_TableRef As String, _
            ByVal inFK_SysRef As Integer, _
            Optional ByVal inDoc_SysRef As Integer = -1, _
            Optional ByVal inEnableSaveToFile As Boolean = False, _
            Optional ByVal inDefaultSaveToFilePath As String = "", _
            Optional ByVal inCaller As Object = Nothing, _
            Optional ByVal inDeleted As Boolean = False)

        InitializeComponent()

        ' _Caller is only used on close, where a Ctrl_DocumentsList caller has its grid reloaded.
        _Caller = inCaller

        _FK_TableRef = inFK_TableRef
        _FK_SysRef = inFK_SysRef

        _EnableSaveToFile = inEnableSaveToFile
        _DefaultSaveToFilePath = inDefaultSaveToFilePath

        ' The form starts in BROWSING, and stays there when inDoc_SysRef is 0 or negative (default
        ' -1), so the form opens empty for a new document.
        ChangeControlMode(Me, ObjectStatus.BROWSING)

        If inDoc_SysRef > 0 Then
            OpenDoc(inDoc_SysRef, ObjectStatus.VIEWING, inDeleted)
        End If

        Me.tsbSaveToFile.Visible = _EnableSaveToFile

    End Sub

    ''' <summary>
    ''' Owning record for every document this form creates or saves; passed to each new
    ''' BRIVOBEXDocuments and to the SQL and file saves.
    ''' </summary>
    Public _FK_TableRef As String = ""
    Public _FK_SysRef As Integer = -1

    ''' <summary>
    ''' Holds SearchReplaceFields pairs added by AddFindReplaceFields and handed to the automation
    ''' in OpenDocFindReplace. Nothing in this form clears it, so pairs build up across calls.
    ''' </summary>
    Private SearchReplace As ArrayList = New ArrayList
    ''' <summary>
    ''' Must be called before OpenDocFindReplace; each call queues one pair, e.g. ("«Name»",
    ''' "Smith").
    ''' </summary>
    Public Sub AddFindReplaceFields(ByVal inSearchText As String, ByVal inReplaceWith As String)
        Dim oSearchReplace As New BRIVOBEXWordAutomation.SearchReplaceFields
        oSearchReplace.SearchText = inSearchText
        oSearchReplace.ReplaceWith = inReplaceWith
        SearchReplace.Add(oSearchReplace)
    End Sub

    ''' <summary>
    ''' Fills a template without changing it: the file at inPath is copied into the viewer's temp
    ''' folder, the queued pairs are replaced in the copy, and the copy is loaded as an unsaved
    ''' document with the template's name as description. Example: inPath "C:\T\Letter.docx" gives a
    ''' temp copy "tmpAB12.docx" and description "Letter".
    ''' </summary>
    Public Sub OpenDocFindReplace(ByVal inPath As String)

        Dim WordFindReplace As New BRIVOBEXWordAutomation
        WordFindReplace.SearchReplace = SearchReplace

        Try

            'Copy file to Temp Location
            Dim TempFilePath As String = ""

            ' Emptying the whole temp folder drops files left by earlier loads; a failure such as
            ' a locked file is ignored, and any files that stay are left.
            Try
                System.IO.Directory.Delete(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName, True)
            Catch ex As Exception

            End Try

            If Not System.IO.Directory.Exists(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName) Then
                System.IO.Directory.CreateDirectory(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName)
            End If

            ' Path.GetTempFileName creates an empty file in the system temp folder; only its
            ' random name is used here, with inPath's extension added so the viewer can tell the
            ' document type.
            TempFilePath = BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName & System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetTempFileName()) & System.IO.Path.GetExtension(inPath.Trim())
            System.IO.File.Copy(inPath, TempFilePath, True)

            'Replace Data
            WordFindReplace.OpenDocument(TempFilePath)

            ' With no queued pairs the copy is saved unchanged.
            If WordFindReplace.SearchReplace.Count > 0 Then
                WordFindReplace.FindAndReplace()
            End If

            ' Saving and quitting before LoadDocument releases the temp file to the viewer.
            WordFindReplace.Document.Save()
            WordFindReplace.Quit()

            'Load File into Viewer
            BrivobexDocumentViewer.objBRIVOBEXDocument = New BRIVOBEXDocuments(_FK_TableRef, _FK_SysRef, False)

            BrivobexDocumentViewer.LoadDocument(TempFilePath)

            'get email info
            RefreshEMailInfo()

            txtSummary.Text = System.IO.Path.GetFileNameWithoutExtension(inPath.Trim())


        Catch ex As Exception
            ' Any failure quits the automation and is otherwise swallowed, leaving the viewer and
            ' description as they were before the call.
            WordFindReplace.Quit()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the user picks a file; on cancel the current document, description
    ''' and mode stay as they are.
    ''' </summary>
    Public Function OpenBrowseDoc() As Boolean
        Dim isOpened As Boolean = False
        'Load File into Viewer
        If BrivobexDocumentViewer.BrowseForFile Then
            BrivobexDocumentViewer.objBRIVOBEXDocument = New BRIVOBEXDocuments(_FK_TableRef, _FK_SysRef, False)

            'get email info
            RefreshEMailInfo()

            txtSummary.Text = System.IO.Path.GetFileNameWithoutExtension(BrivobexDocumentViewer.FilePath)
            isOpened = True
        End If
        Return isOpened
    End Function

    ''' <summary>
    ''' _Doc_SysRef is set before loading so that a later Edit click reopens the same record. The
    ''' viewed audit is written only when the SQL load succeeds, but the description is still read
    ''' from the viewer's document object.
    ''' </summary>
    Public Sub OpenDoc(ByVal inDocSysRef As Integer, ByVal inStatus As ObjectStatus, Optional ByVal inDeleted As Boolean = False)
        _Doc_SysRef = inDocSysRef
        ChangeControlMode(Me, inStatus)
        If BrivobexDocumentViewer.OpenDocumentFromSQL(inDocSysRef, inDeleted) Then
            BrivobexDocumentViewer.objBRIVOBEXDocument.InsertViewedAudit()
        End If
        txtSummary.Text = BrivobexDocumentViewer.objBRIVOBEXDocument.Summary

        'get email info
        RefreshEMailInfo()


    End Sub

    ''' <summary>
    ''' The e-mail details label is kept hidden; every load path calls this after setting a new
    ''' document.
    ''' </summary>
    Public Sub RefreshEMailInfo()
        lblEmailDetails.Visible = False
    End Sub

    Private _EnableSaveToFile As Boolean = False
    Private _DefaultSaveToFilePath As String = ""

    ''' <summary>
    ''' Each cleanup step has its own Try so a failure in one still lets the others run. The browser
    ''' is sent to a blank page before disposal so the shown document is unloaded first.
    ''' </summary>
    Private Sub Form_WordEditor_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            BrivobexDocumentViewer.WebBrowser.Navigate("about:blank")
            BrivobexDocumentViewer.WebBrowser.Dispose()
        Catch ex As Exception

        End Try

        Try
            BrivobexDocumentViewer.Dispose()
        Catch ex As Exception

        End Try

        ' Only a Ctrl_DocumentsList caller is refreshed; for any other type the cast throws, and
        ' that error is ignored.
        If Not _Caller Is Nothing Then
            Try
                CType(_Caller, Ctrl_DocumentsList).InitGrdDocumentsList()
            Catch ex As Exception

            End Try
        End If

    End Sub

#Region "Technical"

    Private Sub tsbSave_Click(sender As System.Object, e As System.EventArgs) Handles tsbSave.Click
        SaveToDB(False)
    End Sub

    Private Sub tsbSaveAndClose_Click(sender As Object, e As EventArgs) Handles tsbSaveAndClose.Click
        SaveToDB(True)
    End Sub

    ''' <summary>
    ''' Stores the shown document under the owning record with txtSummary as its description. On
    ''' success the new SysRef becomes _Doc_SysRef and the form switches to VIEWING. With inClose it
    ''' also closes and returns DialogResult.OK. If SaveDocumentToSQL returns False, nothing changes
    ''' here.
    ''' </summary>
    Private Sub SaveToDB(ByVal inClose As Boolean)

        If txtSummary.Text.Trim() <> "" Then

            ' These are the characters Windows forbids in file names. The description must avoid
            ' them because tsbEMail_Click uses it as the attachment's file name. Or evaluates
            ' every Contains.
            If txtSummary.Text.Contains("\") Or txtSummary.Text.Contains("/") Or txtSummary.Text.Contains(":") Or txtSummary.Text.Contains("*") Or txtSummary.Text.Contains("?") Or txtSummary.Text.Contains("""") Or txtSummary.Text.Contains("<") Or txtSummary.Text.Contains(">") Or txtSummary.Text.Contains("|") Then
                MsgBox("Description Contains invalid characters!" & vbNewLine & "Please remove any '\ / : * ? "" < > |' and try saving again...", MsgBoxStyle.Exclamation)
                Exit Sub
            End If


            If BrivobexDocumentViewer.SaveDocumentToSQL(_FK_TableRef, _FK_SysRef, txtSummary.Text) Then

                Dim inNewDocSysRef As Integer = BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef
                _Doc_SysRef = inNewDocSysRef
                ChangeControlMode(Me, ObjectStatus.VIEWING)

                If inClose Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK

                    Me.Close()
                End If
            End If
        Else
            MsgBox("Please Enter a Description for this Document and try saving again!", MsgBoxStyle.Exclamation, "Description cannot be left empty!")
        End If

    End Sub

    ''' <summary>
    ''' Writes the document to a file the user chooses, using the same description checks as
    ''' SaveToDB. On success the form closes with DialogResult.OK. If the dialog is cancelled or the
    ''' save fails, the form stays open.
    ''' </summary>
    Private Sub tsbSaveToFile_Click(sender As Object, e As EventArgs) Handles tsbSaveToFile.Click

        If txtSummary.Text.Trim() <> "" Then

            If txtSummary.Text.Contains("\") Or txtSummary.Text.Contains("/") Or txtSummary.Text.Contains(":") Or txtSummary.Text.Contains("*") Or txtSummary.Text.Contains("?") Or txtSummary.Text.Contains("""") Or txtSummary.Text.Contains("<") Or txtSummary.Text.Contains(">") Or txtSummary.Text.Contains("|") Then
                MsgBox("Description Contains invalid characters!" & vbNewLine & "Please remove any '\ / : * ? "" < > |' and try saving again...", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim oSaveFileDialog As SaveFileDialog = New SaveFileDialog()
            oSaveFileDialog.AddExtension = True
            ' The default extension is the current file's extension, which includes its dot, as
            ' ".docx". When _DefaultSaveToFilePath is set it is the initial directory.
            oSaveFileDialog.DefaultExt = System.IO.Path.GetExtension(BrivobexDocumentViewer.FilePath)
            oSaveFileDialog.FileName = System.IO.Path.GetFileName(BrivobexDocumentViewer.FilePath)
            ' IIf evaluates both branches, so GetDirectoryName runs even when a default path is
            ' set.
            oSaveFileDialog.InitialDirectory = IIf(_DefaultSaveToFilePath = "", System.IO.Path.GetDirectoryName(BrivobexDocumentViewer.FilePath), _DefaultSaveToFilePath)

            If oSaveFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If BrivobexDocumentViewer.SaveDocumentToFile(_FK_TableRef, _FK_SysRef, txtSummary.Text, oSaveFileDialog.FileName) Then

                    Dim inNewDocSysRef As Integer = BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef
                    ChangeControlMode(Me, ObjectStatus.VIEWING)

                    Me.DialogResult = System.Windows.Forms.DialogResult.OK

                    Me.Close()
                End If
            End If
        Else
            MsgBox("Please Enter a Description for this Document and try saving again!", MsgBoxStyle.Exclamation, "Description cannot be left empty!")
        End If

    End Sub

    ''' <summary>
    ''' Overwrites any existing file at inDestinationPath with the document's stored bytes;
    ''' tsbEMail_Click uses it to build attachments.
    ''' </summary>
    Public Sub SaveDocumentToFile(ByVal inDestinationPath As String)
        System.IO.File.WriteAllBytes(inDestinationPath, BrivobexDocumentViewer.objBRIVOBEXDocument.Blob)
    End Sub

#End Region

#Region "Toolbar"

    ''' <summary>
    ''' -1 means no stored document; set by OpenDoc and by a successful SaveToDB, and required to be
    ''' above 0 for Edit.
    ''' </summary>
    Private _Doc_SysRef As Integer = -1
    Private Sub tsbEdit_Click(sender As Object, e As EventArgs) Handles tsbEdit.Click

        ' Edit reloads the record from SQL in EDITING mode, so a document that was never saved
        ' (_Doc_SysRef still -1) cannot enter EDITING.
        If _Doc_SysRef > 0 Then
            ChangeControlMode(Me, ObjectStatus.EDITING)
            OpenDoc(_Doc_SysRef, ObjectStatus.EDITING)
        End If
        Me.tsbSaveToFile.Visible = _EnableSaveToFile

    End Sub

    ''' <summary>
    ''' Starts an empty Excel document for the owning record and clears the description so SaveToDB
    ''' will insist on a new one.
    ''' </summary>
    Private Sub tsbNewExcel_Click(sender As Object, e As EventArgs) Handles tsbNewExcel.Click
        ChangeControlMode(Me, ObjectStatus.CREATING)
        BrivobexDocumentViewer.NewExcelDocument(_FK_TableRef, _FK_SysRef)
        RefreshEMailInfo()
        txtSummary.Text = ""

        Me.tsbSaveToFile.Visible = _EnableSaveToFile
    End Sub

    Private Sub tsbNewWord_Click(sender As Object, e As EventArgs) Handles tsbNewWord.Click
        ChangeControlMode(Me, ObjectStatus.CREATING)
        BrivobexDocumentViewer.NewWordDocument(_FK_TableRef, _FK_SysRef)
        RefreshEMailInfo()
        txtSummary.Text = ""

        Me.tsbSaveToFile.Visible = _EnableSaveToFile
    End Sub

    Private Sub tsbOpenDoc_Click(sender As Object, e As EventArgs) Handles tsbOpenDoc.Click
        ' The mode changes to CREATING only when a file was actually chosen.
        If OpenBrowseDoc() Then
            ChangeControlMode(Me, ObjectStatus.CREATING)
        End If

        Me.tsbSaveToFile.Visible = _EnableSaveToFile
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Send and Close handlers attach to whatever mail item objEmail
    ''' currently holds; each e-mail click replaces it.
    ''' </summary>
    Public WithEvents objOutlook As Microsoft.Office.Interop.Outlook.Application
    Public WithEvents objEmail As Microsoft.Office.Interop.Outlook.MailItem

    ''' <summary>
    ''' Opens a new mail with the shown document attached under its description, e.g.
    ''' "Offer.docx". The mail's Send and Close events then write the e-mailed audit and close
    ''' this form.
    ''' </summary>
    Private Sub tsbEMail_Click(sender As Object, e As EventArgs) Handles tsbEMail.Click
        ' Only a stored document that is shown can be e-mailed and audited.
        If BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef <= 0 OrElse BrivobexDocumentViewer.FilePath = "" Then Exit Sub

        ' Example: description "Offer" and FileExtension ".docx" give
        ' "<RootPath><TempFolderName>Offer.docx" as the attachment path. CreateDirectory does
        ' nothing if the folder exists, and unlike the load paths the folder is not emptied here.
        Dim strAttachment As String = BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName & txtSummary.Text.Trim() & BrivobexDocumentViewer.objBRIVOBEXDocument.FileExtension
        System.IO.Directory.CreateDirectory(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName)
        If BrivobexDocumentViewer.objBRIVOBEXDocument.Blob Is Nothing Then
            ' A document kept in a file goes as that file.
            System.IO.File.Copy(BrivobexDocumentViewer.FilePath, strAttachment, True)
        Else
            SaveDocumentToFile(strAttachment)
        End If

        ' Cleared before the new mail opens so a send from an earlier mail cannot make Close
        ' report this one as sent.
        _MailSent = False
        objOutlook = CType(BRIVOBEXOutlookAutomation.GetOutlookApp, Microsoft.Office.Interop.Outlook.Application)
        objEmail = objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
        objEmail.Subject = txtSummary.Text.Trim()
        objEmail.Attachments.Add(strAttachment)
        ' Display(False) is non-modal and returns at once; the outcome arrives later through
        ' objEmail_Send and objEmail_Close.
        objEmail.Display(False)
    End Sub


#Region "EMail Events"

    ''' <summary>
    ''' The close handler relies on _MailSent, which Send sets and tsbEMail_Click clears. The form
    ''' closes in every case, including after a logged error.
    ''' </summary>
    Private Sub objEmail_Close(ByRef Cancel As Boolean) Handles objEmail.Close
        ' The "Close" event is fired when a sent message has been successfully sent to the Outbox.

        Try

            ' Close fires both after a send and when the user dismisses the draft; _MailSent tells
            ' the two apart.
            If _MailSent Then

                If Not BrivobexDocumentViewer Is Nothing Then
                    BrivobexDocumentViewer.objBRIVOBEXDocument.InsertEMailedAudit(_MailSentBy, _MailSentTo)
                End If

                MessageBox.Show("E-Mail has been successfully sent to " & _MailSentTo & "!", "E-Mail Sent", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                MessageBox.Show("Sending of E-Mail has been Cancelled by User!", "E-Mail Not Sent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If


        Catch ex As Exception
            Dim oError As New RalnoTor.ErrorLogger
            oError.ErrorLog(ex, "Error Processing Sent Email", "")
        End Try

        ' The form closes whether the mail was sent, cancelled or failed to be processed.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Set True only as the last step of objEmail_Send, so an error while reading sender or
    ''' recipients leaves it False and Close reports a cancel.
    ''' </summary>
    Private _MailSent As Boolean = False
    Private _MailSentBy As String = ""
    Private _MailSentTo As String = ""
    Private _Caller As Object = Nothing

    Private Sub objEmail_Send(ByRef Cancel As Boolean) Handles objEmail.Send
        ' Send fires when the user clicks Send in an unsent message.

        Try
            ' This shared property turns off cross-thread checks for every control in the process,
            ' not only this form.
            Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False


            _MailSentBy = ""
            _MailSentTo = ""

            _MailSentBy = objEmail.SenderName
            ' Recipient names are joined with "; " and Trim removes only the final space, so Ann
            ' and Bob give "Ann; Bob;".
            For Each recip As Microsoft.Office.Interop.Outlook.Recipient In objEmail.Recipients
                _MailSentTo &= recip.Name & "; "
            Next

            _MailSentTo = _MailSentTo.Trim()

            _MailSent = True

        Catch ex As Exception
            Dim oError As New RalnoTor.ErrorLogger
            oError.ErrorLog(ex, "objEmail.Send: Error Processing Sent Email", "FALSE")
        End Try
    End Sub

#End Region



    ''' <summary>
    ''' Focus and Select move the viewer into focus before any print dialog is shown.
    ''' </summary>
    Private Sub tsbPrint_Click(sender As Object, e As EventArgs) Handles tsbPrint.Click

        Dim intPrintJobs As Integer = 0

        BrivobexDocumentViewer.Focus()
        BrivobexDocumentViewer.Select()

        Select Case BrivobexDocumentViewer._DocType
            ' For Word and Excel this branch shows a PrintDialog; when OK is chosen the block below
            ' prints an Excel workbook and writes the printed audit if the document is stored (SysRef > 0).
            Case BRIVOBEXDocumentViewer.DOCTYPE.WORD

                Dim oPrintDialog As PrintDialog = New PrintDialog()
                If oPrintDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    intPrintJobs = 1
                End If

            Case BRIVOBEXDocumentViewer.DOCTYPE.EXCEL

                Dim oPrintDialog As PrintDialog = New PrintDialog()
                If oPrintDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    intPrintJobs = 1
                End If

            ' For other types the browser's own print dialog is used. It gives no result, so the
            ' printed audit is written for any stored document once the dialog has been shown.
            Case Else
                BrivobexDocumentViewer.WebBrowser.ShowPrintDialog()
                With BrivobexDocumentViewer.objBRIVOBEXDocument
                    If .SysRef > 0 Then
                        .InsertPrintedAudit()
                    End If
                End With

        End Select

        If intPrintJobs > 0 Then

            Dim blnAuditPrinted As Boolean = False

            Try
                Select Case BrivobexDocumentViewer._DocType
                    Case BRIVOBEXDocumentViewer.DOCTYPE.WORD
                        Try
                            blnAuditPrinted = True

                        Catch ex As Exception

                        End Try
                    Case BRIVOBEXDocumentViewer.DOCTYPE.EXCEL
                        ' Excel is started late-bound and separately from the viewer, so the
                        ' workbook is printed from FilePath as it is on disk.
                        Dim objExcel2 = CreateObject("Excel.Application")
                        Dim objExcel2Books As Microsoft.Office.Interop.Excel.Workbooks = objExcel2.Workbooks

                        objExcel2Books.Open(BrivobexDocumentViewer.FilePath).PrintOutEx()

                        objExcel2.Quit()
                        ' ReleaseObject is called on the application and the Workbooks collection
                        ' after Quit.
                        ReleaseObject(objExcel2)
                        ReleaseObject(objExcel2Books)

                        blnAuditPrinted = True
                End Select

            Catch ex As Exception
                ' Any failure while printing the workbook skips the printed audit.
                blnAuditPrinted = False
            End Try


            If blnAuditPrinted AndAlso BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef > 0 Then
                Try
                    BrivobexDocumentViewer.objBRIVOBEXDocument.InsertPrintedAudit()
                Catch ex As Exception
                    MessageBox.Show("Error during printing: " & ex.Message, "Printing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' Lists the newest Outlook inbox mail in a grid and, when the user picks one, saves it as a
    ''' .msg file and loads it as a new unsaved document with "E-Mail From &lt;sender&gt;" as
    ''' description.
    ''' </summary>
    Private Sub tsbOpenEMail_Click(sender As Object, e As EventArgs) Handles tsbOpenEMail.Click

        objOutlook = CType(BRIVOBEXOutlookAutomation.GetOutlookApp, Microsoft.Office.Interop.Outlook.Application)

        Dim eMailItemType = "IPM.Note"
        Dim iaInbox As Microsoft.Office.Interop.Outlook.Items = objOutlook.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Items
        Dim InboundMessage As Microsoft.Office.Interop.Outlook.MailItem = Nothing
        Dim tblInbox As DataTable = New DataTable
        tblInbox.Columns.Add("SysRef", GetType(Integer))
        tblInbox.Columns.Add("EntryID", GetType(String))
        tblInbox.Columns.Add("Unread", GetType(Boolean))
        tblInbox.Columns.Add("ReceivedTime", GetType(Date))
        tblInbox.Columns.Add("SenderName", GetType(String))
        tblInbox.Columns.Add("To", GetType(String))
        tblInbox.Columns.Add("CC", GetType(String))
        tblInbox.Columns.Add("Subject", GetType(String))
        tblInbox.Columns.Add("BodyHTML", GetType(String))
        tblInbox.Columns.Add("Body", GetType(String))
        Dim dcKeys(0) As DataColumn
        dcKeys(0) = tblInbox.Columns("SysRef")
        tblInbox.PrimaryKey = dcKeys


        ' Only the first 100 items are read, and Outlook collections start at 1. Items whose
        ' MessageClass is not "IPM.Note", such as meeting requests, are skipped. The item's
        ' position becomes the row's SysRef key.
        For intCtr As Integer = 1 To IIf(iaInbox.Count < 100, iaInbox.Count, 100)
            If iaInbox.Item(intCtr).MessageClass = eMailItemType Then
                InboundMessage = iaInbox.Item(intCtr)

                Dim drNew As DataRow = tblInbox.NewRow()
                drNew("SysRef") = intCtr
                drNew("EntryID") = InboundMessage.EntryID
                drNew("Unread") = InboundMessage.UnRead
                drNew("SenderName") = InboundMessage.SenderName
                drNew("To") = InboundMessage.To
                drNew("CC") = InboundMessage.CC
                drNew("Subject") = InboundMessage.Subject
                drNew("ReceivedTime") = InboundMessage.ReceivedTime
                drNew("BodyHTML") = InboundMessage.HTMLBody
                drNew("Body") = InboundMessage.Body
                tblInbox.Rows.Add(drNew)

            End If
        Next

        ' Only the view is sorted newest first; the rows and their SysRef positions keep inbox
        ' order.
        tblInbox.DefaultView.Sort = "ReceivedTime DESC"

        Dim oListViewer As New BRIVOBEXFrmViewTable("Inbox", tblInbox, Nothing, True, FormWindowState.Maximized, True, True, True)
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("ReceivedTime").Format = "G"
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("BodyHTML").Hidden = True
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("Unread").Hidden = True
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("To").Hidden = True
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("CC").Hidden = True
        oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("EntryID").Hidden = True

        For Each oRow As Infragistics.Win.UltraWinGrid.UltraGridRow In oListViewer.BrivobexBaseGrid1.Grid.Rows
            If oRow.Cells("Unread").Value = True Then
                oRow.CellAppearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True
            End If
        Next

        oListViewer.ShowDialog()

        ' A _SysRef above 0 means a row was chosen; on cancel nothing is loaded.
        If oListViewer._SysRef > 0 Then

            Dim tblFound As DataRow = tblInbox.Rows.Find(oListViewer._SysRef)

            InboundMessage = Nothing
            ' The message is found again by EntryID over the whole inbox, not by position, so it
            ' is still found if the inbox order changed while the list was open.
            For intCtr As Integer = 1 To iaInbox.Count
                If iaInbox.Item(intCtr).MessageClass = eMailItemType Then
                    InboundMessage = iaInbox.Item(intCtr)

                    If InboundMessage.EntryID = tblFound("EntryID") Then
                        Exit For
                    End If
                End If
            Next

            ' If no match is found, the loop ends holding the last mail item scanned, or Nothing.
            ' This second EntryID check stops that item from being loaded by mistake.
            If InboundMessage Is Nothing OrElse InboundMessage.EntryID <> tblFound("EntryID") Then
                Exit Sub
            End If

            Dim strFileName As String = My.Computer.FileSystem.GetTempFileName()
            Dim strTempPath As String = ""

            Try
                System.IO.Directory.Delete(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName, True)
            Catch ex As Exception

            End Try

            If Not System.IO.Directory.Exists(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName) Then
                System.IO.Directory.CreateDirectory(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName)
            End If

            strTempPath = BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName & System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".msg"

            ' The .msg file is written into the temp folder that was emptied just above.
            InboundMessage.SaveAs(strTempPath)

            BrivobexDocumentViewer.objBRIVOBEXDocument = New BRIVOBEXDocuments(_FK_TableRef, _FK_SysRef, False)

            If BrivobexDocumentViewer.LoadDocument(strTempPath) = True Then
                Try



                    'get email info
                    RefreshEMailInfo()

                    txtSummary.Text = "E-Mail From " & InboundMessage.SenderName
                    ChangeControlMode(Me, ObjectStatus.CREATING)
                Catch ex As Exception

                End Try

            End If

        End If


        Me.tsbSaveToFile.Visible = _EnableSaveToFile


    End Sub

    ''' <summary>
    ''' Process.Start opens the current file with the program Windows associates with its extension,
    ''' such as Outlook for a .msg file.
    ''' </summary>
    Private Sub btnOpenInOutlook_Click(sender As Object, e As EventArgs) Handles btnOpenInOutlook.Click
        System.Diagnostics.Process.Start(BrivobexDocumentViewer.FilePath)
    End Sub

    Private Sub tsbScan_Click(sender As Object, e As EventArgs) Handles tsbScan.Click
        Dim twain As New VintaSoft.Twain.VSTwain()   ' create VSTwain object

        twain.StartDevice()
        ' SelectSource returns False when the user cancels source selection, and then nothing is
        ' scanned.
        If twain.SelectSource() Then

            twain.resolution = 150   ' set a resolution
            twain.showUI = True

            ' Acquire in modal mode
            twain.AcquireModal()

            ' An image wider or taller than 1 pixel counts as a real scan; otherwise nothing is
            ' saved or loaded.
            If twain.GetCurrentImage.Width > 1 Or twain.GetCurrentImage.Height > 1 Then
                Dim strFileName As String = My.Computer.FileSystem.GetTempFileName()
                Dim strTempPath As String = ""

                Try
                    System.IO.Directory.Delete(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName, True)
                Catch ex As Exception

                End Try

                If Not System.IO.Directory.Exists(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName) Then
                    System.IO.Directory.CreateDirectory(BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName)
                End If

                strTempPath = BrivobexDocumentViewer.RootPath & BrivobexDocumentViewer.TempFolderName & System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".jpg"

                ' Image 0 is saved as a JPEG in the emptied temp folder and then loaded as a new
                ' document with an empty description, so SaveToDB requires the user to type one.
                twain.SaveImage(0, strTempPath)

                BrivobexDocumentViewer.objBRIVOBEXDocument = New BRIVOBEXDocuments(_FK_TableRef, _FK_SysRef, False)
                If BrivobexDocumentViewer.LoadDocument(strTempPath) Then
                    RefreshEMailInfo()
                    txtSummary.Text = ""
                    ChangeControlMode(Me, ObjectStatus.CREATING)
                End If

            End If

        End If

        ' The device is stopped whether or not a source was chosen or an image was taken.
        twain.StopDevice()

        twain = Nothing

        Me.tsbSaveToFile.Visible = _EnableSaveToFile
    End Sub

    'Change Status & Enabled/Disabled
    Private Sub Form_WordEditor_ObjectStatusChanged(Mode As ObjectStatus) Handles Me.ObjectStatusChanged
        ' On every mode change this re-applies the save-to-file visibility and re-enables the
        ' viewer.
        Me.tsbSaveToFile.Visible = _EnableSaveToFile

        BrivobexDocumentViewer.Enabled = True

    End Sub


#End Region

    Private Sub tsbAudit_Click(sender As Object, e As EventArgs) Handles tsbAudit.Click
        ' An audit exists only for a stored document; for an unsaved one the click does nothing.
        If BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef > 0 Then
            ' Each parameter row holds its name, its DbType and its value.
            Dim prmArray(0, 2) As Object
            prmArray(0, 0) = "Documents_SysRef"
            prmArray(0, 1) = DbType.Int32
            prmArray(0, 2) = BrivobexDocumentViewer.objBRIVOBEXDocument.SysRef
            Dim tblAudit As DataTable = New DataTable
            tblAudit = RalnoTor.BRIVOBEXBaseClass.GetList("sp_Documents_Audit_FindFor_Document", prmArray, Nothing, RalnoTor.BRIVOBEXImage.Value, 60, False, "", Nothing, "ConnectionString")

            For Each dr As DataRow In tblAudit.Rows
                ' Each "User" cell is filled with the full name looked up from the row's
                ' Users_SysRef.
                dr("User") = RalnoTor.User.GetFullName(CInt(dr("Users_SysRef")), Date.MinValue)
            Next

            Dim strFormTitle As String = "BRIVOBEX Document Audit"
            Dim oListViewer As New BRIVOBEXFrmViewTable(strFormTitle, tblAudit, Nothing, False, FormWindowState.Normal, True, True, True)
            ' The date format is applied only when the table has rows.
            If tblAudit.Rows.Count > 0 Then
                oListViewer.BrivobexBaseGrid1.Grid.DisplayLayout.Bands(0).Columns("Date").Format = "G"
            End If

            ' The audit list opens non-modally under the same MDI parent, so this form stays
            ' usable while it is open.
            oListViewer.MdiParent = Me.MdiParent
            oListViewer.Show()

        End If


    End Sub
End Class 'Form_WordEditor
