Imports RalnoTor
Imports System.IO

''' <summary>
''' Note editor, opened by ctrlNotes and frmNotesSearch. The selected tab is the kind of note
''' (NotesRef) that is saved: TEXT keeps the rich text in Blob and its plain text in BlobText (what
''' the search reads), IMAGE and PDF keep the file in Blob and its name in BlobText, PATH keeps the
''' path in BlobText.
''' </summary>
Public Class frmNotes
    Private objNote As New Notes
    Private mFK_SysRef As Integer
    Private mFK_TableRef As String = ""
    Private mCaller As Control
    Private mAdditionalPrintingInfo As String = ""
    Private mImage As Byte() = Nothing
    Private mImageName As String = ""
    Private mPdf As Byte() = Nothing
    Private mPdfName As String = ""

    ''' <summary>
    ''' Opens a stored note. A valid date (a row of the history list) loads the version valid at
    ''' that time, read-only: saving it would overwrite the current note.
    ''' </summary>
    Public Sub New(ByVal inSysRef As Integer, ByVal inMode As ObjectStatus, ByVal inValidDate As Date, ByVal inCaller As Control, ByVal inAdditionalPrintingInfo As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mCaller = inCaller
        mAdditionalPrintingInfo = inAdditionalPrintingInfo
        If objNote.Load(inSysRef, inValidDate) Then
            mFK_SysRef = objNote.FK_SysRef
            mFK_TableRef = objNote.FK_tableRef
            PopulateUI()
            If inValidDate <> Nothing Then
                btnEdit.EnabledInBrowsing = False
                inMode = ObjectStatus.Browse
            End If
        Else
            lblInfo.Text = "The note could not be loaded."
            inMode = ObjectStatus.Disabled
        End If
        ChangeControlMode(Me, inMode, True)
        SetAdditionalInfo()
    End Sub

    ''' <summary>
    ''' A new note on the record inFK_SysRef of inFK_TableRef. inNoteType picks the kind (TEXT,
    ''' IMAGE, PATH or PDF); any other value starts a text note.
    ''' </summary>
    Public Sub New(ByVal inFK_SysRef As Integer, ByVal inFK_TableRef As String, ByVal inSummary As String, ByVal inNoteType As String, ByVal inCaller As Control, ByVal inAdditionalPrintingInfo As String)
        InitializeComponent()

        mFK_SysRef = inFK_SysRef
        mFK_TableRef = inFK_TableRef
        mCaller = inCaller
        mAdditionalPrintingInfo = inAdditionalPrintingInfo
        txtSummary.Text = inSummary
        SelectKind(inNoteType)
        ChangeControlMode(Me, ObjectStatus.Create, True)
        SetAdditionalInfo()
    End Sub

    ''' <summary>
    ''' Puts the caller's printing text into the editor's print footer, "[heading]footer". A text
    ''' without a bracketed heading gets the summary as heading. RTFComponent calls this before each
    ''' printed page, since printing a page cuts the heading out of the footer.
    ''' </summary>
    Public Sub SetAdditionalInfo()
        Dim info As String = mAdditionalPrintingInfo
        If info = "" OrElse (info.IndexOf("[") >= 0 AndAlso info.IndexOf("]") > info.IndexOf("[")) Then
            rtfNote.RTFFooter = info
        Else
            rtfNote.RTFFooter = "[" & txtSummary.Text.Trim.Replace("[", "(").Replace("]", ")") & "]" & info
        End If
    End Sub

    Private Sub PopulateUI()
        With objNote
            txtSummary.Text = .Summary
            lblInfo.Text = "Last changed " & .NoteDate.ToString("G") & " by " & .UserName
            Select Case .NotesRef.Trim.ToUpper
                Case "IMAGE"
                    mImage = .Blob
                    mImageName = .BlobText
                    ShowImage(mImage)
                Case "PATH"
                    txtPath.Text = .BlobText
                Case "PDF"
                    mPdf = .Blob
                    mPdfName = .BlobText
                    lblPdfFile.Text = mPdfName
                Case Else
                    Dim strRtf As String = ""
                    If .Blob IsNot Nothing Then strRtf = System.Text.Encoding.UTF8.GetString(.Blob)
                    If strRtf.StartsWith("{\rtf") Then
                        rtfNote.RTFContent = strRtf
                    Else
                        rtfNote.RTFTextBox.Text = .BlobText
                    End If
            End Select
            SelectKind(.NotesRef)
        End With
    End Sub

    Private Sub SelectKind(ByVal inKind As String)
        Select Case inKind.Trim.ToUpper
            Case "IMAGE"
                tabNote.SelectedTab = tpImage
            Case "PATH"
                tabNote.SelectedTab = tpPath
            Case "PDF"
                tabNote.SelectedTab = tpPdf
            Case Else
                tabNote.SelectedTab = tpText
        End Select
    End Sub

    ''' <summary>
    ''' Returns False when the bytes are not an image; the picture is then cleared.
    ''' </summary>
    Private Function ShowImage(ByVal inBytes As Byte()) As Boolean
        picImage.Image = Nothing
        If inBytes Is Nothing OrElse inBytes.Length = 0 Then Return False
        Try
            ' A copy, so the picture does not depend on the stream staying open.
            Using msImage As New MemoryStream(inBytes)
                Using imgFile As Image = Image.FromStream(msImage)
                    picImage.Image = New Bitmap(imgFile)
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ChangeControlMode(Me, ObjectStatus.Edit, True)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ErrorProvider1.Clear()
        If txtSummary.Text.Trim = "" Then
            ErrorProvider1.SetError(txtSummary, "Please enter a summary.")
            Exit Sub
        End If

        Dim kind As String = CStr(tabNote.SelectedTab.Tag)
        Select Case kind
            Case "IMAGE"
                If mImage Is Nothing Then
                    ErrorProvider1.SetError(btnLoadImage, "Please choose an image.")
                    Exit Sub
                End If
                objNote.Blob = mImage
                objNote.BlobText = mImageName
            Case "PATH"
                If txtPath.Text.Trim = "" Then
                    ErrorProvider1.SetError(txtPath, "Please enter a path.")
                    Exit Sub
                End If
                ' Blob may not be NULL, so a path note stores no bytes.
                objNote.Blob = New Byte() {}
                objNote.BlobText = txtPath.Text.Trim
            Case "PDF"
                If mPdf Is Nothing Then
                    ErrorProvider1.SetError(btnLoadPdf, "Please choose a PDF file.")
                    Exit Sub
                End If
                objNote.Blob = mPdf
                objNote.BlobText = mPdfName
            Case Else
                objNote.Blob = System.Text.Encoding.UTF8.GetBytes(rtfNote.RTFContent)
                objNote.BlobText = rtfNote.RTFTextBox.Text
        End Select
        objNote.NotesRef = kind
        objNote.Summary = txtSummary.Text.Trim
        objNote.FK_SysRef = mFK_SysRef
        objNote.FK_tableRef = mFK_TableRef

        If objStatus = ObjectStatus.Create Then
            ' Insert logs its own errors and then returns -1.
            If objNote.Insert() = -1 Then
                MessageBox.Show("The note could not be saved.", "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            objNote.Update()
        End If
        ChangeControlMode(Me, ObjectStatus.Browse, True)

        ' The notes list that opened this note shows the change.
        If TypeOf mCaller Is ctrlNotes Then
            CType(mCaller, ctrlNotes).mLoad(CType(mCaller, ctrlNotes).isShowingHistory)
        End If
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The editor's own print menu is locked outside Edit and Create, so a shown note is
        ' printed from here, through the same print document.
        If tabNote.SelectedTab IsNot tpText Then
            MessageBox.Show("Only a text note is printed.", "Notes", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        rtfNote.PrintDialog1.Document = rtfNote.PrintDocument1
        If rtfNote.PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                rtfNote.PrintDocument1.Print()
            Catch ex As Exception
                ' e.g. no printer installed
                MessageBox.Show("The note could not be printed: " & ex.Message, "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnLoadImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadImage.Click
        OpenFileDialog1.Title = "Choose an image"
        OpenFileDialog1.Filter = "Image Files|*.bmp;*.jpg;*.jpeg;*.gif;*.png;*.tif;*.tiff|All Files|*.*"
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim bytes As Byte() = ReadFile(OpenFileDialog1.FileName)
        If bytes Is Nothing Then Exit Sub
        If ShowImage(bytes) Then
            mImage = bytes
            mImageName = Path.GetFileName(OpenFileDialog1.FileName)
        Else
            ShowImage(mImage)
            MessageBox.Show("The file chosen is not an image.", "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub btnBrowsePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePath.Click
        OpenFileDialog1.Title = "Choose a file"
        OpenFileDialog1.Filter = "All Files|*.*"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtPath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnOpenPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenPath.Click
        OpenWithShell(txtPath.Text.Trim)
    End Sub

    Private Sub btnLoadPdf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPdf.Click
        OpenFileDialog1.Title = "Choose a PDF file"
        OpenFileDialog1.Filter = "PDF Files|*.pdf|All Files|*.*"
        If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim bytes As Byte() = ReadFile(OpenFileDialog1.FileName)
        If bytes Is Nothing Then Exit Sub
        mPdf = bytes
        mPdfName = Path.GetFileName(OpenFileDialog1.FileName)
        lblPdfFile.Text = mPdfName
    End Sub

    Private Sub btnOpenPdf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenPdf.Click
        If mPdf Is Nothing Then Exit Sub
        ' The stored file is opened from a copy in the temp folder.
        Dim fileName As String = mPdfName
        If fileName = "" Then fileName = "Note.pdf"
        Dim tempFile As String = Path.Combine(Path.GetTempPath(), fileName)
        Try
            File.WriteAllBytes(tempFile, mPdf)
        Catch ex As Exception
            MessageBox.Show("The PDF could not be written to " & tempFile & ": " & ex.Message, "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        OpenWithShell(tempFile)
    End Sub

    ''' <summary>
    ''' Nothing, after saying so, when the file cannot be read.
    ''' </summary>
    Private Function ReadFile(ByVal inFileName As String) As Byte()
        Try
            Return File.ReadAllBytes(inFileName)
        Catch ex As Exception
            MessageBox.Show("'" & inFileName & "' could not be read: " & ex.Message, "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Private Sub OpenWithShell(ByVal inPath As String)
        If inPath = "" Then Exit Sub
        Try
            System.Diagnostics.Process.Start(inPath)
        Catch ex As Exception
            MessageBox.Show("'" & inPath & "' could not be opened: " & ex.Message, "Notes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
