''' <summary>
''' Shows a document inside the control: a file that is picked, dropped, read from the database or
''' newly created is staged, where needed, in a temp folder under the user's Personal folder and
''' passed to LoadDocument. LoadDocument shows it in the WebBrowser or, for Word and Excel, shows an
''' options group with an open button. _FilePath and objBRIVOBEXDocument are the shared state:
''' LoadDocument sets the path, and the save methods read that file back into objBRIVOBEXDocument
''' before updating or inserting its record. The temp folder is deleted at construction and again
''' before a browsed file, a database blob or an Outlook drop is staged. Parent-form calls cast
''' ParentForm to Form_WordEditor and swallow any failure.
''' </summary>
Public Class BRIVOBEXDocumentViewer
    Inherits BRIVOBEXBaseControl
    ''' <summary>
    ''' Exposes _FilePath, the trimmed path last given to LoadDocument or set by the drop handler;
    ''' both save methods read their bytes from this file.
    ''' </summary>
    Public ReadOnly Property FilePath As String
        Get
            Return _FilePath
        End Get
    End Property
    ''' <summary>
    ''' Empty until a load or drop sets it; LoadDocument treats an empty path as no document and
    ''' disables the options group.
    ''' </summary>
    Private _FilePath As String = ""
    ''' <summary>
    ''' Record behind the shown document. It is replaced by a fresh object on each SQL load, new
    ''' document and drop, and its SysRef later decides whether a save updates or inserts.
    ''' </summary>
    Public objBRIVOBEXDocument As New BRIVOBEXDocuments
    ''' <summary>
    ''' RootPath and TempFolderName are joined by plain concatenation, so TempFolderName must keep
    ''' its leading and trailing backslashes: Documents + \BRIVOBEXTempDocs\ + Report.pdf forms a
    ''' valid path.
    ''' </summary>
    Public RootPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public TempFolderName As String = "\BRIVOBEXTempDocs\"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Dim isInit As Boolean = False
        ' InitializeComponent is tried once; if it threw, it is called a second time outside the
        ' Try, so a repeated failure reaches the caller.
        Try
            InitializeComponent()
            isInit = True
        Catch ex As Exception

        End Try
        If isInit = False Then
            InitializeComponent()
        End If

        'Delete the temp folder.
        Try
            ' Staged copies left from an earlier run are removed at start; a failed delete, such
            ' as a locked file, is ignored and the folder stays.
            Dim inDirPath = RootPath + TempFolderName
            If System.IO.Directory.Exists(inDirPath) = True Then
                System.IO.Directory.Delete(inDirPath, True)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True once the user accepts the dialog and the load has been attempted, even if
    ''' LoadDocument itself returns False. It returns False on cancel, or on an exception, which is
    ''' shown in a message box.
    ''' </summary>
    Public Function BrowseForFile() As Boolean
        Dim FileLoaded As Boolean = False

        Dim oDialog As New OpenFileDialog()

        Try

            oDialog.Title = "Locate File"
            oDialog.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
            ' Filter entries are label|pattern pairs, and FilterIndex is one-based, so 1
            ' preselects the PDF entry.
            oDialog.Filter = "PDF Document (*.pdf)|*.pdf|Word Document (*.doc/*.docx)|*.doc*|Excel Sheet (*.xls/*.xlsx)|*.xls*|HTML File (*.htm/*.html)|*.htm*|Bitmap Image(*.bmp)|*.bmp|Jpeg Image(*.jpg)|*.jpg|Gif Image(*.gif)|*.gif|PNG Image(*.png)|*.png"
            oDialog.FilterIndex = 1
            oDialog.RestoreDirectory = False

            If (oDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                Dim _path As String = ""
                'Remove any files in the Temp Directory.
                Try
                    ' The whole temp folder is removed before staging, so it normally holds only
                    ' the newly chosen file. If the delete fails because the folder is absent or a
                    ' file is locked, the error is ignored.
                    System.IO.Directory.Delete(RootPath + TempFolderName, True)
                Catch ex As Exception

                End Try

                'Check if Temp Directory exists and if not create it.
                If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
                    System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
                End If

                'Save File from Path to the Temp Directory
                _path = RootPath + TempFolderName + System.IO.Path.GetFileName(oDialog.FileName)

                ' A same-named file already in the folder is kept and loaded as it is. A failed
                ' read or write here is ignored.
                If System.IO.File.Exists(_path) = False Then
                    Try
                        Dim fileBytes As Byte() = System.IO.File.ReadAllBytes(oDialog.FileName)
                        System.IO.File.WriteAllBytes(_path, fileBytes)
                    Catch ex As Exception

                    End Try
                End If

                'Call the Load Document Routine
                LoadDocument(_path)

                oDialog = Nothing

                FileLoaded = True


            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, "File Load Failed!")

        End Try


        Return FileLoaded


    End Function

    ''' <summary>
    ''' Resets the view, stores the trimmed path, then picks the display from the path. http URLs
    ''' and PDF, HTML and image files go to the WebBrowser, a .MSG mail is rendered into a temp HTML
    ''' page, and Word and Excel files only show the options group. Afterwards it sets the open
    ''' button's image from the extension. Returns True when an extension branch succeeds; an http
    ''' path is shown but returns False. inPath is not assigned, so ByRef passes nothing back.
    ''' </summary>
    Public Function LoadDocument(ByRef inPath As String) As Boolean
        Dim DocLoaded As Boolean = False


        'Clear any current settings.
        grpDocumentOptions.Visible = False
        ' Both display surfaces are hidden first, so a path that matches no branch leaves nothing
        ' shown.
        WebBrowser.Visible = False

        Try
            ' The Outlook button is shown again only by the .MSG branch. When the parent is not a
            ' Form_WordEditor, the cast throws and is ignored.
            CType(Me.ParentForm, Form_WordEditor).btnOpenInOutlook.Visible = False
        Catch ex As Exception

        End Try

        'Store the Path to the File in the _FilePath variable.
        _FilePath = inPath.Trim

        If _FilePath.Trim <> "" Then

            Try

                'Load/Open the File based on the Extension of the File.
                If _FilePath.Trim.StartsWith("http") = True Then
                    ' Paths starting with http are navigated as URLs; DocLoaded and _DocType are
                    ' left unchanged for them.
                    WebBrowser.Navigate(_FilePath.Trim)
                    WebBrowser.Visible = True
                    WebBrowser.BringToFront()
                Else
                    ' The extension keeps its dot and is upper-cased, so C:\a\Scan.Jpg gives .JPG.
                    ' Each branch below then tests whether its listed text contains that value as
                    ' a substring.
                    Dim docExt As String = System.IO.Path.GetExtension(_FilePath.Trim.ToUpper)
                    If ".PDF".Contains(docExt) Then
                        WebBrowser.Navigate(_FilePath.Trim)
                        WebBrowser.Visible = True
                        WebBrowser.BringToFront()
                        DocLoaded = True
                        _DocType = DOCTYPE.PDF
                    ElseIf ".HTML, .HTM".Contains(docExt) Then
                        WebBrowser.Navigate(_FilePath.Trim)
                        WebBrowser.Visible = True
                        WebBrowser.BringToFront()
                        DocLoaded = True
                        _DocType = DOCTYPE.HTML
                    ElseIf ".BMP, .JPG, .GIF, .PNG".Contains(docExt) Then
                        Dim tmpPath As String = _FilePath

                        WebBrowser.Navigate(_FilePath.Trim)
                        WebBrowser.Visible = True
                        WebBrowser.BringToFront()
                        DocLoaded = True
                        ' Images get the HTML document type, since DOCTYPE has no image member.
                        _DocType = DOCTYPE.HTML

                        _FilePath = tmpPath
                    Else
                        If ".MSG".Contains(docExt) Then
                            Try
                                'Open the Email in an HTML Format.
                                Dim inApp As Microsoft.Office.Interop.Outlook.Application = BRIVOBEXOutlookAutomation.GetOutlookApp()
                                ' The .msg file is opened through Outlook automation as a
                                ' MailItem. Any COM failure in this branch is logged, and
                                ' DocLoaded stays False.
                                Dim Mail = CType(inApp.CreateItemFromTemplate(_FilePath.Trim), Microsoft.Office.Interop.Outlook.MailItem)
                                Dim SentDate As DateTime = Mail.SentOn


                                Dim strHeader As String = ""
                                Dim intBodyStart As Integer = 0
                                Dim intHTMLTagEnd As Integer = 0

                                ' The body is split after the opening BODY tag, and strHeader
                                ' keeps everything up to and including its closing '>'. For
                                ' '<html><body class=x>Hi', IndexOf gives 6, the '>' sits at 19,
                                ' intHTMLTagEnd is 20, and the prefix is '<html><body class=x>'.
                                ' With no BODY tag, intHTMLTagEnd stays 0 and the header lines go
                                ' before the whole body.
                                If Mail.HTMLBody.ToUpper.Contains("<BODY") Then
                                    intBodyStart = Mail.HTMLBody.ToUpper.IndexOf("<BODY")
                                    intHTMLTagEnd = Mail.HTMLBody.ToUpper.IndexOf(">", intBodyStart) + 1
                                    strHeader = Mail.HTMLBody.Substring(0, intHTMLTagEnd)

                                End If

                                ' Sender, To, CC and Subject are HTML-encoded, so a '<' or '&' in
                                ' them shows as text. A missing From, To or Subject still gets its
                                ' label, while CC is left out entirely when it is Nothing.
                                If Mail.SenderName Is Nothing = False Then
                                    strHeader += "<B>From:</B> " + System.Net.WebUtility.HtmlEncode(Mail.SenderName.Trim) + " <BR>"
                                Else
                                    strHeader += "<B>From:</B>  <BR>"
                                End If

                                ' SentOn is formatted with the current culture's default date and
                                ' time format.
                                strHeader += "<B>Sent:</B> " + SentDate.ToString.Trim + " <BR>"

                                If Mail.To Is Nothing = False Then
                                    strHeader += "<B>To:</B> " + System.Net.WebUtility.HtmlEncode(Mail.To.Trim) + " <BR>"
                                Else
                                    strHeader += "<B>To:</B>  <BR>"
                                End If

                                If Mail.CC Is Nothing = False Then
                                    strHeader += "<B>CC:</B> " + System.Net.WebUtility.HtmlEncode(Mail.CC.Trim) + " <BR>"
                                End If

                                If Mail.Subject Is Nothing = False Then
                                    strHeader += "<B>Subject:</B> " + System.Net.WebUtility.HtmlEncode(Mail.Subject.Trim) + " <BR><BR>"
                                Else
                                    strHeader += "<B>Subject:</B>  <BR><BR>"
                                End If


                                ' The rest of the mail's HTML follows the inserted lines, so they
                                ' appear at the top of the mail's own body.
                                strHeader += Mail.HTMLBody.Substring(intHTMLTagEnd)

                                ' CreateHTMLFile with True writes the page and calls LoadDocument
                                ' again on the .html file, which overwrites _FilePath. tmpPath
                                ' restores the .msg path, so the saves, the open button and the
                                ' icon choice below use the mail file.
                                Dim tmpPath As String = _FilePath

                                ' The mark of the web opens the mail in the Internet zone, not the
                                ' local machine zone of a file on this disk.
                                WebBrowser.Navigate(CreateHTMLFile("<!-- saved from url=(0014)about:internet -->" + strHeader, True))
                                WebBrowser.Visible = True
                                WebBrowser.BringToFront()
                                DocLoaded = True
                                _DocType = DOCTYPE.HTML

                                _FilePath = tmpPath

                                Try
                                    CType(Me.ParentForm, Form_WordEditor).btnOpenInOutlook.Visible = True
                                Catch ex As Exception

                                End Try

                            Catch ex As Exception
                                Dim LogErr As New RalnoTor.ErrorLogger
                                LogErr.ErrorLog(ex, Me.ToString + ": Loading E-Mail Message", "")

                            End Try

                        ElseIf ".DOC, .DOCX".Contains(docExt) Then
                            Try
                                ' Word and Excel files are not rendered here. Only the options
                                ' group is shown, and its button opens the file in its associated
                                ' program.
                                grpDocumentOptions.Visible = True
                                grpDocumentOptions.BringToFront()
                                _DocType = DOCTYPE.WORD
                                DocLoaded = True

                            Catch ex As Exception
                                Dim LogErr As New RalnoTor.ErrorLogger
                                LogErr.ErrorLog(ex, Me.ToString + ": Loading Word Document", "")

                            End Try

                        ElseIf ".XLS, .XLSX".Contains(docExt) Then
                            Try
                                grpDocumentOptions.Visible = True
                                grpDocumentOptions.BringToFront()
                                _DocType = DOCTYPE.EXCEL
                                DocLoaded = True

                            Catch ex As Exception
                                Dim LogErr As New RalnoTor.ErrorLogger
                                LogErr.ErrorLog(ex, Me.ToString + ": Loading Excel Workbook", "")

                            End Try

                        End If
                    End If

                End If

            Catch ex As Exception

            End Try

        End If

        'Select Highlighter Image based on File Type and if it is a Secure location or not.
        If _FilePath.Trim <> "" Then
            ' This block runs even after a failed load, because it only checks that a path was
            ' stored.
            grpDocumentOptions.Enabled = True

            Dim BtnImg As String = ""
            ' BtnImgFolder stays empty in this method, so each IIf below takes its first name:
            ' .DOCX gives Word07.png and .MSG gives Mail.png.
            Dim BtnImgFolder As String = ""
            ' Extensions outside the Select list leave BtnImg empty and the button image
            ' unchanged.
            Dim inExt As String = System.IO.Path.GetExtension(_FilePath).Trim.ToUpper

            Select Case inExt

                Case ".MSG"
                    BtnImg = IIf(BtnImgFolder = "", "Mail.png", "MailPath.png")
                Case ".HTM"
                    BtnImg = IIf(BtnImgFolder = "", "Html.png", "HtmlPath.png")
                Case ".HTML"
                    BtnImg = IIf(BtnImgFolder = "", "Html.png", "HtmlPath.png")
                Case ".PDF"
                    BtnImg = IIf(BtnImgFolder = "", "Pdf.png", "PdfPath.png")
                Case ".DOC"
                    BtnImg = IIf(BtnImgFolder = "", "Word.png", "WordPath.png")
                Case ".DOCX"
                    BtnImg = IIf(BtnImgFolder = "", "Word07.png", "Word07Path.png")
                Case ".XLS"
                    BtnImg = IIf(BtnImgFolder = "", "Excel.png", "ExcelPath.png")
                Case ".XLSX"
                    BtnImg = IIf(BtnImgFolder = "", "Excel07.png", "Excel07Path.png")
                Case ".BMP"
                    BtnImg = IIf(BtnImgFolder = "", "Image.png", "ImagePath.png")
                Case ".JPG"
                    BtnImg = IIf(BtnImgFolder = "", "Image.png", "ImagePath.png")
                Case ".GIF"
                    BtnImg = IIf(BtnImgFolder = "", "Image.png", "ImagePath.png")
                Case ".PNG"
                    BtnImg = IIf(BtnImgFolder = "", "Image.png", "ImagePath.png")

            End Select

            If BtnImg <> "" Then
                Try
                    ' The image is read from a Resources folder beside the executable; a missing
                    ' or unreadable file is ignored, and the previous image stays.
                    btnOpenDocument.Image = System.Drawing.Image.FromFile(
                        Application.StartupPath + "/Resources/" + BtnImg)
                Catch ex As Exception

                End Try
            End If
        Else
            grpDocumentOptions.Enabled = False
        End If

        Return DocLoaded


    End Function

    ''' <summary>
    ''' Loads the record for inSysRef, with inDeleted passed to the BRIVOBEXDocuments constructor.
    ''' It then either writes the record's blob into a freshly cleared temp folder or uses its
    ''' stored PathToFile, and returns LoadDocument's result. When PathToFile names a missing file,
    ''' a message is shown and DocFilename stays empty, so LoadDocument returns False and disables
    ''' the options group.
    ''' </summary>
    Public Function OpenDocumentFromSQL(ByVal inSysRef As Integer, Optional ByVal inDeleted As Boolean = False) As Boolean

        'Load the Document object from SQL.
        objBRIVOBEXDocument = New BRIVOBEXDocuments(inSysRef, inDeleted)

        'Store the Filename of the file this document represents.
        Dim DocFilename As String = ""

        'If File is stored as Blob in DB.
        If objBRIVOBEXDocument.PathToFile = "" Then
            Try
                ' A blob-stored document has no real location, so the parent's path label is
                ' hidden.
                CType(Me.ParentForm, Form_WordEditor).lblPath.Visible = False
            Catch ex As Exception

            End Try


            'Delete the temp Folder if it exists
            Try
                If System.IO.Directory.Exists(RootPath + TempFolderName) Then
                    System.IO.Directory.Delete(RootPath + TempFolderName, True)
                End If

            Catch ex As Exception

            End Try


            'Check if Temp Directory exists and if not create it.
            If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
                System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
            End If

            'Setup the Document Filename. We will name it the 'Blob' Reference so that we can reference it for deletion if needed.
            ' Characters that no file name may hold are replaced in the summary part.
            Dim s_summary As String = objBRIVOBEXDocument.Summary.Trim
            RalnoTor.BRIVOBEXBaseClass.RemoveIllegalFolderFileChars(s_summary, "_")
            ' The parts are joined by dots: FK_TableRef Jobs, FK_SysRef 42, summary Quote and
            ' FileExtension .pdf give Jobs.42.Quote.pdf, so FileExtension must carry its own dot.
            DocFilename = RootPath + TempFolderName + objBRIVOBEXDocument.FK_TableRef.Trim + "." + objBRIVOBEXDocument.FK_SysRef.ToString.Trim + "." + s_summary + objBRIVOBEXDocument.FileExtension

            ' A failed write is ignored, and LoadDocument still receives the path.
            If System.IO.File.Exists(DocFilename) = False Then
                Try
                    System.IO.File.WriteAllBytes(DocFilename, objBRIVOBEXDocument.Blob)

                Catch ex As Exception

                End Try
            End If


        Else
            'The file is stored directly in the OS.
            Try
                ' A file kept on disk is opened in place, so the parent shows where it lives.
                CType(Me.ParentForm, Form_WordEditor).lblPath.Text = objBRIVOBEXDocument.PathToFile
                CType(Me.ParentForm, Form_WordEditor).lblPath.Visible = True

            Catch ex As Exception

            End Try

            'If FILE exists at the specified PathToFile location then Open the file using the File Extension.
            If System.IO.File.Exists(objBRIVOBEXDocument.PathToFile) Then
                DocFilename = objBRIVOBEXDocument.PathToFile
            Else
                MessageBox.Show("File not found at the specified location!" + vbCrLf + "(" +
                                objBRIVOBEXDocument.PathToFile + ")",
                                "File not Found!",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End If

        Return LoadDocument(DocFilename.Trim)

    End Function

    ''' <summary>
    ''' Creates a blank Word file in the temp folder through BRIVOBEXWordAutomation and loads it.
    ''' The new record carries only the foreign keys and has no blob until one of the save methods
    ''' reads the file back.
    ''' </summary>
    Public Sub NewWordDocument(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer)

        'Make Sure a new Object is Blank.
        objBRIVOBEXDocument = New BRIVOBEXDocuments
        'Reset the FK details.
        objBRIVOBEXDocument.FK_SysRef = inFK_SysRef
        objBRIVOBEXDocument.FK_TableRef = inFK_TableRef


        'Check if Temp Directory exists and if not create it.
        If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
            ' Unlike the load paths, this does not clear the folder first, so other staged files
            ' remain.
            System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
        End If

        'Setup the Document Filename. We will name it the 'Blob' Reference so that we can reference it for deletion if needed.
        Dim DocFilename As String = RootPath + TempFolderName + objBRIVOBEXDocument.FK_TableRef.Trim + "." +
                                    objBRIVOBEXDocument.FK_SysRef.ToString.Trim + ".TempNew.doc"


        'Save the file initially as FilePath -> DocFilename.
        Dim SCLWA As New BRIVOBEXWordAutomation
        ' The file name is fixed per foreign-key pair: table Jobs and ref 42 always give
        ' Jobs.42.TempNew.doc, so repeated new documents for one record reuse that name.
        SCLWA.NewDocument()
        SCLWA.Document.SaveAs(DocFilename)
        ' Word is quit before loading so the new file is not held open; LoadDocument then shows
        ' the options group for it.
        SCLWA.Quit()

        LoadDocument(DocFilename.Trim)
    End Sub

    ''' <summary>
    ''' Follows the same flow as NewWordDocument, but builds the workbook through late-bound Excel
    ''' automation and uses a .xls name.
    ''' </summary>
    Public Sub NewExcelDocument(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer)
        'Make Sure a new Object is Blank.
        objBRIVOBEXDocument = New BRIVOBEXDocuments
        'Reset the FK details.
        objBRIVOBEXDocument.FK_SysRef = inFK_SysRef
        objBRIVOBEXDocument.FK_TableRef = inFK_TableRef


        'Check if Temp Directory exists and if not create it.
        If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
            System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
        End If

        'Setup the Document Filename. We will name it the 'Blob' Reference so that we can reference it for deletion if needed.
        Dim DocFilename As String = RootPath + TempFolderName + objBRIVOBEXDocument.FK_TableRef.Trim + "." +
                                    objBRIVOBEXDocument.FK_SysRef.ToString.Trim + ".TempNew.xls"


        ' CreateObject starts Excel by ProgID. The workbook is saved and closed and Excel is quit
        ' before the viewer loads the file.
        Dim ExApp = CreateObject("Excel.Application")
        Dim ExWBk As Microsoft.Office.Interop.Excel.Workbooks = ExApp.Workbooks
        Dim ExIns = ExWBk.Add
        ExIns.SaveAs(DocFilename)
        ExIns.Close()
        ExApp.Quit()
        ReleaseObject(ExApp)
        ReleaseObject(ExWBk)

        LoadDocument(DocFilename.Trim)
    End Sub

    ''' <summary>
    ''' Reads the file at _FilePath into objBRIVOBEXDocument's Blob, with the given summary and its
    ''' extension. It then updates the record when SysRef is above zero, or otherwise sets the
    ''' foreign keys and inserts, so the foreign-key parameters only matter for inserts. Returns
    ''' True once Update or Insert returns without throwing; any exception is logged and gives
    ''' False.
    ''' </summary>
    Public Function SaveDocumentToSQL(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer,
                                      ByVal inSummary As String) As Boolean

        Dim FileWasSaved As Boolean = False
        Dim inPath As String = _FilePath

        Try

            With objBRIVOBEXDocument
                ' If the file is locked or read-only, the user is asked to close it. The loop then
                ' polls isFileOpenOrReadOnly without pause and holds this method until it reports
                ' False.
                If System.IO.File.Exists(inPath) AndAlso isFileOpenOrReadOnly(inPath) = True Then
                    MessageBox.Show("The Document is still open in the background." + vbCrLf + "Please close the document and press OK to continue..", "Cannot Access Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    While isFileOpenOrReadOnly(inPath) = True
                        'Do nothing until file is open or it has been updated.
                    End While
                End If

                .Summary = inSummary
                ' ReadAllBytes throws for an empty or missing path, which lands in the Catch and
                ' returns False.
                .Blob = System.IO.File.ReadAllBytes(inPath)
                .FileExtension = System.IO.Path.GetExtension(inPath.Trim)

                If .SysRef > 0 Then
                    .Update()
                    FileWasSaved = True
                Else
                    .FK_SysRef = inFK_SysRef
                    .FK_TableRef = inFK_TableRef
                    .Insert()
                    FileWasSaved = True

                End If

            End With

        Catch ex As Exception
            Dim LogErr As New RalnoTor.ErrorLogger
            LogErr.ErrorLog(ex, "SaveDocumentToSQL", False)

        End Try

        Return FileWasSaved

    End Function

    ''' <summary>
    ''' Copies the current file to inSaveToPath and records that path instead of the bytes. The Blob
    ''' is filled from _FilePath and written out, then set to Nothing before Update or Insert, so
    ''' the record keeps only PathToFile, summary and extension. Return value and error handling
    ''' match SaveDocumentToSQL.
    ''' </summary>
    Public Function SaveDocumentToFile(ByVal inFK_TableRef As String, ByVal inFK_SysRef As Integer,
                                      ByVal inSummary As String, ByVal inSaveToPath As String) As Boolean

        Dim FileWasSaved As Boolean = False


        Try

            With objBRIVOBEXDocument
                If System.IO.File.Exists(_FilePath) AndAlso isFileOpenOrReadOnly(_FilePath) = True Then
                    MessageBox.Show("The Document is still open in the background." + vbCrLf + "Please close the document and press OK to continue..", "Cannot Access Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    While isFileOpenOrReadOnly(_FilePath) = True
                        'Do nothing until file is open or it has been updated.
                    End While
                End If

                .Summary = inSummary
                .Blob = System.IO.File.ReadAllBytes(_FilePath)
                .FileExtension = System.IO.Path.GetExtension(_FilePath.Trim)

                'Store the new file to PathToFile.
                System.IO.File.WriteAllBytes(inSaveToPath, .Blob)


                'Store this information in SQL Directly.
                .PathToFile = inSaveToPath
                ' With the Blob cleared and PathToFile set, OpenDocumentFromSQL takes its on-disk
                ' branch for this record.
                .Blob = Nothing

                If .SysRef > 0 Then
                    .Update()
                    FileWasSaved = True
                Else
                    .FK_SysRef = inFK_SysRef
                    .FK_TableRef = inFK_TableRef
                    .Insert()
                    FileWasSaved = True
                End If

            End With

        Catch ex As Exception
            Dim LogErr As New RalnoTor.ErrorLogger
            LogErr.ErrorLog(ex, "SaveDocumentToFile", False)

        End Try

        Return FileWasSaved


    End Function

    ''' <summary>
    ''' Returns True when the file is read-only, when it cannot be opened without sharing, or when
    ''' any step throws. It returns False only when an exclusive read opens and ReadByte does not
    ''' throw. A missing file makes GetAttributes throw, so it counts as open.
    ''' </summary>
    Public Function isFileOpenOrReadOnly(ByVal inFile As String) As Boolean
        Try
            ' Only the ReadOnly bit is masked out; any other attribute bits do not matter.
            If (System.IO.File.GetAttributes(inFile) And IO.FileAttributes.ReadOnly) <> IO.FileAttributes.ReadOnly Then
                'File Is Not Read Only.
                Using s As System.IO.FileStream =
                    New System.IO.FileStream(inFile,
                        System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read, System.IO.FileShare.None)
                    ' Opening with FileShare.None fails while another process still holds the
                    ' file, and that exception is caught by the outer Catch as True.
                    Try
                        s.ReadByte()
                        Return False
                    Catch ex As Exception
                        Return True
                    Finally
                        s.Close()
                        s.Dispose()
                    End Try
                End Using
            Else
                'File Is Read Only.
                Return True
            End If
        Catch ex As Exception
            'File Is Read Only.
            Return True
        End Try

    End Function

    Private Sub BRIVOBEXDocumentViewer_ControlRemoved(sender As Object, e As ControlEventArgs) Handles Me.ControlRemoved

    End Sub

    Public Sub Print()

    End Sub

    ''' <summary>
    ''' Writes HTMLString to a file named from the current record's foreign keys, such as
    ''' Jobs.42.TempNew.html, optionally loads it, and returns its path. File.CreateText truncates
    ''' an existing file, so each call replaces the previous page for that record.
    ''' </summary>
    Public Function CreateHTMLFile(ByVal HTMLString As String, Optional inAutoLoadDoc As Boolean = True) As String
        'Check if Temp Directory exists and if not create it.
        If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
            System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
        End If

        'Create a File Handle.
        Dim SaveHandle As String = RootPath + TempFolderName + objBRIVOBEXDocument.FK_TableRef.Trim + "." + objBRIVOBEXDocument.FK_SysRef.ToString.Trim + ".TempNew.html"
        Dim sw As System.IO.StreamWriter
        sw = System.IO.File.CreateText(SaveHandle)
        sw.Write(HTMLString)
        sw.Close()
        ' With True, the returned path has also become _FilePath by the time this returns, which
        ' is why callers that want to keep another path must restore it.
        If inAutoLoadDoc = True Then
            LoadDocument(SaveHandle.Trim)
        End If

        Return SaveHandle.Trim


    End Function

    ''' <summary>
    ''' Accepts a drag carrying the RenPrivateMessages format, or a file drop whose first file has a
    ''' PDF, HTML or image extension. Word, Excel and .msg files dropped as files are refused.
    ''' </summary>
    Private Sub BRIVOBEXDocumentViewer_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If (e.Data.GetDataPresent("RenPrivateMessages")) Then
            e.Effect = DragDropEffects.All
        ElseIf (e.Data.GetDataPresent("FileNameW", False)) Then
            ' FileNameW holds an array of path strings; only the first one is checked.
            Dim inExt As String = IO.Path.GetExtension(CType(e.Data.GetData("FileNameW", False), System.Array).GetValue(0))
            If ".pdf, .htm, .html, .bmp, .jpg, .gif, .png".ToUpper.Contains(inExt.ToUpper.Trim) = True Then
                e.Effect = DragDropEffects.All
            Else
                e.Effect = DragDropEffects.None
            End If

        Else
            e.Effect = DragDropEffects.None
        End If


    End Sub

    ''' <summary>
    ''' Handles the two formats DragEnter accepts. For a mail drag, the item selected in Outlook is
    ''' saved as a .msg into a cleared temp folder and loaded. For a file drop, the first file is
    ''' loaded from where it lies, without a temp copy. Either way, a fresh record built from the
    ''' parent's _FK_TableRef and _FK_SysRef replaces objBRIVOBEXDocument, and a successful load
    ''' updates the parent's summary and mode.
    ''' </summary>
    Private Sub BRIVOBEXDocumentViewer_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        If (e.Data.GetDataPresent("RenPrivateMessages")) Then
            Dim objData As String = e.Data.GetData(DataFormats.UnicodeText).ToString
            Dim dataHash As Hashtable = ParseOutlookDropData(objData)
            Dim objEMail = FindOutlookItem(dataHash)

            'Save an E-Mail file in TEMP as an MSG.
            Dim TempFN = My.Computer.FileSystem.GetTempFileName()
            Dim SavePath As String = ""

            'Delete the temp folder.
            Try
                System.IO.Directory.Delete(RootPath + TempFolderName, True)
            Catch ex As Exception
            End Try

            'Create the temp folder.
            If System.IO.Directory.Exists(RootPath + TempFolderName) = False Then
                System.IO.Directory.CreateDirectory(RootPath + TempFolderName)
            End If
            ' Only the base name of the unique temp file name is used, so tmp1A2B.tmp becomes
            ' tmp1A2B.msg inside the viewer's temp folder.
            SavePath = RootPath + TempFolderName + System.IO.Path.GetFileNameWithoutExtension(TempFN) + ".msg"

            objEMail.SaveAs(SavePath)
            If _FilePath <> SavePath Then
                _FilePath = SavePath

                Try
                    ' If building the record fails, the error is ignored and the previous record
                    ' stays in objBRIVOBEXDocument.
                    objBRIVOBEXDocument = New BRIVOBEXDocuments(CType(Me.ParentForm, Form_WordEditor)._FK_TableRef,
                                                  CType(Me.ParentForm, Form_WordEditor)._FK_SysRef, False)
                Catch ex As Exception

                End Try

                If LoadDocument(SavePath) = True Then
                    Try
                        CType(Me.ParentForm, Form_WordEditor).RefreshEMailInfo()
                        ' VB string concatenation treats a Nothing SenderName as empty, giving
                        ' just 'E-Mail From '.
                        CType(Me.ParentForm, Form_WordEditor).txtSummary.Text = "E-Mail From " + objEMail.SenderName
                        CType(Me.ParentForm, Form_WordEditor).ChangeControlMode(Me.ParentForm, RalnoTor.ObjectStatus.Created, True)

                    Catch ex As Exception

                    End Try
                End If


            End If

        ElseIf (e.Data.GetDataPresent("FileNameW", False)) Then
            Dim strArr As System.Array = CType(e.Data.GetData("FileNameW", False), System.Array)

            ' GetValue returns an Object that is compared as a String, so dropping the path
            ' already stored does nothing.
            If Not (_FilePath = strArr.GetValue(0)) Then
                _FilePath = CStr(strArr.GetValue(0))
                Try
                    objBRIVOBEXDocument = New BRIVOBEXDocuments(CType(Me.ParentForm, Form_WordEditor)._FK_TableRef,
                                                      CType(Me.ParentForm, Form_WordEditor)._FK_SysRef, False)
                Catch ex As Exception

                End Try

                If LoadDocument(strArr.GetValue(0)) = True Then
                    Try
                        CType(Me.ParentForm, Form_WordEditor).RefreshEMailInfo()
                        ' The summary becomes the file name without folder or extension:
                        ' C:\In\Invoice 7.pdf gives 'Invoice 7'.
                        CType(Me.ParentForm, Form_WordEditor).txtSummary.Text = System.IO.Path.GetFileNameWithoutExtension(CType(strArr.GetValue(0), String))
                        CType(Me.ParentForm, Form_WordEditor).ChangeControlMode(Me.ParentForm, RalnoTor.ObjectStatus.Created, True)

                    Catch ex As Exception

                    End Try

                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Treats the text as a header line and a value line of tab-separated fields and pairs them by
    ''' position, so 'Subject\tSize\nHello\t12 KB' gives Subject→Hello and Size→12 KB. Fewer than
    ''' two lines, fewer values than keys, or a repeated key throws.
    ''' </summary>
    Private Function ParseOutlookDropData(ByVal data As String) As Hashtable
        Dim lines() As String = data.Split(Microsoft.VisualBasic.vbLf)
        Dim keys() As String = lines(0).Split(Microsoft.VisualBasic.vbTab)
        Dim vals() As String = lines(1).Split(Microsoft.VisualBasic.vbTab)
        Dim dataHash As Hashtable = New Hashtable
        Dim i As Integer = 0
        i = 0
        Do While (i < keys.Length)
            dataHash.Add(keys(i), vals(i))
            ' Interlocked.Increment adds one to i, and the Math.Min result is discarded, so this
            ' line advances i by one.
            Math.Min(System.Threading.Interlocked.Increment(i), i - 1)
        Loop
        Return dataHash
    End Function

    ''' <summary>
    ''' Returns the first item of the active Outlook explorer's selection; Selection is one-based.
    ''' The call throws when no explorer is open or nothing is selected, and a selected item that is
    ''' not a mail fails the conversion to MailItem.
    ''' </summary>
    Private Function FindOutlookItem(ByVal mailData As Hashtable) As Microsoft.Office.Interop.Outlook.MailItem
        Dim app As Microsoft.Office.Interop.Outlook.Application = BRIVOBEXOutlookAutomation.GetOutlookApp
        Dim exp As Microsoft.Office.Interop.Outlook.Explorer = app.ActiveExplorer()
        Return exp.Selection.Item(1)

    End Function

    Private Sub BRIVOBEXDocumentViewer_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver


    End Sub

    ''' <summary>
    ''' Queries WMI for every process and appends the id of each one whose name contains WINWORD,
    ''' each followed by ', '. Ids 100 and 200 give '100, , 200, '. Only ManagementException is
    ''' caught and reported; other exceptions reach the caller.
    ''' </summary>
    Public Function GetCurrentWordProcesses() As String
        Dim strArray As String = ""
        Dim QueryService As System.Management.ManagementObjectSearcher
        Try
            QueryService =
                New System.Management.ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_Process")
            Dim Process As System.Management.ManagementObject

            For Each Process In QueryService.Get
                If Process("Name").ToString.ToUpper.Contains("WINWORD") = True Then
                    strArray &= IIf(strArray = "", "", ", ") & Process("ProcessId").ToString & ", "
                End If
            Next

        Catch WinWordException As System.Management.ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " + WinWordException.Message)
        End Try

        Return strArray


    End Function

    Private Sub btnOpenDocument_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenDocument.Click
        Try
            ' Process.Start opens _FilePath with the shell's associated program, which is how Word
            ' and Excel documents are viewed and edited; failures are ignored.
            Process.Start(_FilePath)

            'If this is a new Document, then change the control mode to Edit once the File Browse has been performed.
            If CType(Me.ParentForm, Form_WordEditor).objStatus = RalnoTor.ObjectStatus.Creating Then
                ' A document still being created switches the parent to Editing once it has been
                ' opened externally.
                CType(Me.ParentForm, Form_WordEditor).ChangeControlMode(CType(Me.ParentForm, Form_WordEditor), RalnoTor.ObjectStatus.Editing, True)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Set by LoadDocument: images and rendered mail are recorded as HTML, and http paths leave the
    ''' value unchanged.
    ''' </summary>
    Public Enum DOCTYPE
        WORD = 1
        EXCEL = 2
        PDF = 3
        HTML = 4
    End Enum

    ''' <summary>
    ''' Starts at 0, which is no DOCTYPE member, and keeps its last value when a load matches no
    ''' branch or fails.
    ''' </summary>
    Public _DocType As DOCTYPE


End Class
