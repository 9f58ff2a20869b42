Imports System.IO

''' <summary>
''' This is a self-contained editor panel with its own menu, toolbar, file, print and format
''' handlers. Hosts load content through RTFContent and pass print text through RTFFooter.
''' </summary>
Public Class RTFComponent

    ' vars for filename being edited and to prevent overwriting user changes
    Dim currentFile As String
    ''' <summary>
    ''' This holds the offset of the next character to print across PrintPage calls.
    ''' </summary>
    Dim checkPrint As Integer
    Dim strContent As String
    ''' <summary>
    ''' It starts empty so the footer length checks in PrintPage do not meet Nothing.
    ''' </summary>
    Dim strFooter As String = ""

    Public Property RTFContent() As String
        Get
            ' This reads the control each time, so it includes edits made after the content was
            ' set.
            Return rtbDoc.Rtf
        End Get
        Set(ByVal Value As String)
            ' The value is stored before loading. Reading the property back returns the live
            ' editor RTF, not this stored copy.
            strContent = Value
            LoadRTF(strContent)
        End Set
    End Property

    Public Property RTFFooter() As String
        Get
            Return strFooter
        End Get
        Set(ByVal Value As String)
            strFooter = Value
        End Set
    End Property

    Public ReadOnly Property RTFTextBox() As RichTextBox
        Get
            Return rtbDoc
        End Get
    End Property

    Public ReadOnly Property MenuStrip() As MenuStrip
        Get
            Return MenuStrip2
        End Get
    End Property

    Public ReadOnly Property ToolStrip() As ToolStrip
        Get
            Return ToolStrip2
        End Get
    End Property

    ''' <summary>
    ''' The getter reports only the toolbar button. The setter keeps the matching menu item in step.
    ''' </summary>
    Public Property ButtonNewVisible() As Boolean
        Get
            Return btnNew.Visible
        End Get
        Set(ByVal value As Boolean)
            btnNew.Visible = value
            mnuitmNew.Visible = value
        End Set
    End Property

    Public Property ButtonOpenVisible() As Boolean
        Get
            Return btnOpen.Visible
        End Get
        Set(ByVal value As Boolean)
            btnOpen.Visible = value
            mnuitmOpen.Visible = value
        End Set
    End Property

    Public Property ButtonSaveVisible() As Boolean
        Get
            Return btnSave.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Hiding Save also hides Save As, so a host cannot leave either one reachable on its
            ' own.
            btnSave.Visible = value
            mnuitmSave.Visible = value
            mnuitmSaveAs.Visible = value
        End Set
    End Property

    Private Sub NewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuitmNew.Click
        ' replace RichTextBox masked textbox, clear file name
        ' check if content has been modified because rich text boxes do not always raise
        ' the textchanged event when the text is changed

        If rtbDoc.Modified = True Then
            ' ask them if they want to continue and lose changes
            If MessageBox.Show("The current document has not been saved, would you like to continue without saving?", "Unsaved Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                Exit Sub
            Else
                rtbDoc.Clear()
            End If
        Else
            rtbDoc.Clear()
        End If

        ' while we are here, update the form caption
        currentFile = ""
        ' Me.Text is this control's own Text property, so a host has to read it to show the
        ' caption.
        Me.Text = "Editor: " & "New Document"
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuitmOpen.Click
        ' open file - use open file dialog, rich textbox loadfile method

        If rtbDoc.Modified = True Then
            ' ask them if they want to continue and lose changes
            If MessageBox.Show("The current document has not been saved, would you like to continue without saving?", "Unsaved Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.No Then
                OpenFile()
            End If
        Else
            OpenFile()
        End If
    End Sub

    Public Sub LoadFile(ByVal strFilename As String)
        OpenFile(strFilename)
    End Sub

    ''' <summary>
    ''' When a filename is passed in, the extension stays ".RTF". The file is then always loaded as
    ''' rich text, whatever its real extension.
    ''' </summary>
    Private Sub OpenFile(Optional ByVal strFilename As String = "")
        ' use openfiledialog to allow user to select file to open
        ' and assume it is a standard RTF file
        Dim FileExtension As String

        FileExtension = ".RTF"  ' set default

        If strFilename.Length = 0 Then
            OpenFileDialog1.Title = "RTE - Open File"
            OpenFileDialog1.DefaultExt = "rtf"
            OpenFileDialog1.Filter = "Rich Text Files|*.rtf|Text Files|*.txt|HTML Files|*.htm|All Files|*.*"
            OpenFileDialog1.FilterIndex = 1

            ' if no filename, exit sub
            ' this happens when user hit cancel on dialog box
            If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK OrElse OpenFileDialog1.FileName = "" Then Exit Sub

            ' get the filename extension. Used to choose DataFormat
            FileExtension = IO.Path.GetExtension(OpenFileDialog1.FileName)
            FileExtension = FileExtension.ToUpper
            currentFile = OpenFileDialog1.FileName
        Else
            currentFile = strFilename
        End If

        'read in datafile based on its extension
        'RTF files are read in as rich text format
        'All other file extensions are read in as plain text
        If FileExtension = ".RTF" Then
            rtbDoc.LoadFile(currentFile, RichTextBoxStreamType.RichText)
        Else
            ' read file in as text
            Dim fileReader As System.IO.StreamReader
            fileReader = New System.IO.StreamReader(currentFile)
            rtbDoc.Text = fileReader.ReadToEnd
            fileReader.Close()
            fileReader = Nothing
            'set insert cursor at the start of text
            rtbDoc.SelectionStart = 0
            rtbDoc.SelectionLength = 0
        End If

        'Load sucessful, so set the following
        'set the modified flag to false
        rtbDoc.Modified = False
        'add filename to the form caption
        Me.Text = "Editor: " & currentFile.ToString
    End Sub

    Private Sub LoadRTF(ByVal strcontent As String)
        'load the given rich text content into the editor
        If strcontent.Length Then
            rtbDoc.Rtf = strcontent
            'set insert cursor at the start of text
            rtbDoc.SelectionStart = 0
            rtbDoc.SelectionLength = 0

            'Load sucessful, so set the following
            'set the modified flag to false
            rtbDoc.Modified = False
        End If

    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuitmSave.Click
        'Save file, use filename in caption bar
        Dim FileExtension As String

        If currentFile = "" Then
            ' With no current file, saving goes through Save As to pick a name.
            SaveAsToolStripMenuItem_Click(Me, e)
        Else
            ' get the filename extension. 
            FileExtension = IO.Path.GetExtension(currentFile)
            FileExtension = FileExtension.ToUpper
            'save data to file based on its extension
            'RTF files are stored as rich text format
            'All other file extensions are stored as plain text
            If FileExtension = ".RTF" Then
                rtbDoc.SaveFile(currentFile)
                rtbDoc.Modified = False
            Else
                ' write file as text
                Dim fileWriter As System.IO.StreamWriter
                fileWriter = New System.IO.StreamWriter(currentFile)
                fileWriter.Write(rtbDoc.Text)
                fileWriter.Close()
                'set insert cursor at the start of text
                rtbDoc.SelectionStart = 0
                rtbDoc.SelectionLength = 0

                'Save successful, so set the following
                'set the modified flag to false
                rtbDoc.Modified = False
            End If
            'add filename to the form caption
            Me.Text = "Editor: " & currentFile.ToString

        End If
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles mnuitmSaveAs.Click
        'display save file dialog
        'allowing user to select name and location of file to be saved

        Dim FileExtension As String

        SaveFileDialog1.Title = "RTE - Save File"
        SaveFileDialog1.DefaultExt = "rtf"
        SaveFileDialog1.Filter = "Rich Text Files|*.rtf|Text Files|*.txt|HTML Files|*.htm|All Files|*.*"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
            ' get the filename extension. Used to choose DataFormat
            FileExtension = IO.Path.GetExtension(SaveFileDialog1.FileName)
            FileExtension = FileExtension.ToUpper

            'save data to file based on its extension
            'RTF files are stored as rich text format
            'All other file extensions are stored as plain text
            If FileExtension = ".RTF" Then
                rtbDoc.SaveFile(SaveFileDialog1.FileName, RichTextBoxStreamType.RichText)
            Else
                ' write file as text
                Dim fileWriter As System.IO.StreamWriter
                fileWriter = New System.IO.StreamWriter(SaveFileDialog1.FileName)
                fileWriter.Write(rtbDoc.Text)
                fileWriter.Close()
                'set insert cursor at the start of text
                rtbDoc.SelectionStart = 0
                rtbDoc.SelectionLength = 0
            End If
            'Save succesful, so set the modified flag to false
            currentFile = SaveFileDialog1.FileName
            rtbDoc.Modified = False

            'add filename to the form caption
            Me.Text = "Editor: " & currentFile.ToString
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem17.Click
        'close application - users are asked first
        'if the document has unsaved changes.

        If rtbDoc.Modified = True Then
            ' ask them if they want to continue and lose changes
            If MessageBox.Show("The current document has not been saved, would you like to continue without saving?", "Unsaved Document", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.No Then
                ' Application.Exit ends the whole application, not only the form hosting this
                ' panel.
                Application.Exit()
            End If
        Else
            Application.Exit()
        End If
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem23.Click
        ' select all the text in the document

        Try
            rtbDoc.SelectAll()
        Catch ex As Exception
            MessageBox.Show("Unable to select all document content.", "RTE - Select", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem24.Click
        ' copy the selected text
        Try
            rtbDoc.Copy()
        Catch ex As Exception
            MessageBox.Show("Unable to copy document content.", "RTE - Copy", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    Private Sub CutToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem25.Click
        ' copy the selected text, then delete that text from the text box
        Try
            rtbDoc.Cut()
        Catch ex As Exception
            MessageBox.Show("Unable to cut document content.", "RTE - Cut", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem26.Click
        ' paste text in windows clipboard into rich textbox
        Try
            rtbDoc.Paste()
        Catch ex As Exception
            MessageBox.Show("Unable to copy clipboard content to document.", "RTE - Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub SelectFontToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem29.Click
        ' if any text is selected, change the selected text to what is chosen
        ' if no text is selected, selection becomes default for new text

        If rtbDoc.SelectionFont IsNot Nothing Then
            'text is selected
            FontDialog1.Font = rtbDoc.SelectionFont
        Else
            ' no text selected
            FontDialog1.Font = Nothing
        End If

        'Show font dialog box allowing user to choose font characteristics
        FontDialog1.ShowApply = True
        If FontDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            rtbDoc.SelectionFont = FontDialog1.Font
        End If
    End Sub

    Private Sub FontColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem30.Click
        'sets color of font

        ColorDialog1.Color = rtbDoc.ForeColor
        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            rtbDoc.SelectionColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub BoldToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem31.Click
        ' toggle bold selection in rich textbox

        ' check for selection
        If rtbDoc.SelectionFont Is Nothing Then Exit Sub

        ' if selection bold, remove, if does not have bold, add
        Dim CurrentFont = rtbDoc.SelectionFont
        Dim NewFontStyle As FontStyle

        If rtbDoc.SelectionFont.Bold Then
            NewFontStyle = FontStyle.Regular
        Else
            NewFontStyle = FontStyle.Bold
        End If
        ' The new font carries only the one style. Italic or underline already on the selection is
        ' cleared when bold is toggled.
        rtbDoc.SelectionFont = New Font(CurrentFont.FontFamily, CurrentFont.Size, NewFontStyle)
    End Sub

    Private Sub ItalicToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem32.Click
        ' check for selection
        If rtbDoc.SelectionFont Is Nothing Then Exit Sub

        ' if selection italic, remove, if does not have italic, add
        Dim CurrentFont = rtbDoc.SelectionFont
        Dim NewFontStyle As FontStyle

        If rtbDoc.SelectionFont.Italic Then
            NewFontStyle = FontStyle.Regular
        Else
            NewFontStyle = FontStyle.Italic
        End If
        ' As with bold, only italic is kept, and any other style on the selection is dropped.
        rtbDoc.SelectionFont = New Font(CurrentFont.FontFamily, CurrentFont.Size, NewFontStyle)
    End Sub

    Private Sub UnderlineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem33.Click
        ' check for selection
        If rtbDoc.SelectionFont Is Nothing Then Exit Sub

        ' if selection underlined, remove, if does not have underline, add
        Dim CurrentFont = rtbDoc.SelectionFont
        Dim NewFontStyle As FontStyle

        If rtbDoc.SelectionFont.Underline Then
            NewFontStyle = FontStyle.Regular
        Else
            NewFontStyle = FontStyle.Underline
        End If
        ' As with bold, only underline is kept, and any other style on the selection is dropped.
        rtbDoc.SelectionFont = New Font(CurrentFont.FontFamily, CurrentFont.Size, NewFontStyle)
    End Sub

    Private Sub NormalToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem34.Click
        ' check for selection
        If rtbDoc.SelectionFont Is Nothing Then Exit Sub
        ' set selection to regular style
        Dim CurrentFont = rtbDoc.SelectionFont
        Dim NewFontStyle As FontStyle

        NewFontStyle = FontStyle.Regular

        rtbDoc.SelectionFont = New Font(CurrentFont.FontFamily, CurrentFont.Size, NewFontStyle)
    End Sub

    Private Sub PageColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem35.Click
        'Set the background color of the page

        ColorDialog1.Color = rtbDoc.BackColor
        If ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            rtbDoc.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub mnuUndo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem19.Click
        ' reverse the last change in text if possible
        If rtbDoc.CanUndo = True Then
            rtbDoc.Undo()
        End If
    End Sub

    Private Sub mnuRedo_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem20.Click
        ' reapply the last undone change in text if possible
        If rtbDoc.CanRedo = True Then
            rtbDoc.Redo()
        End If
    End Sub

    Private Sub LeftToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem44.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub CenterToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem45.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub RightToolStripMenuItem_Click_1(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem46.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    Private Sub AddBulletsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem48.Click
        'add bullets to selected text

        ' Set the value fo the BulletIndent property to provide spacing between bulleted
        ' items and the bullets
        rtbDoc.BulletIndent = 10
        ' set the value of SelectionBullet property to True to display bullets in the
        ' current selection or at the insertion point.
        rtbDoc.SelectionBullet = True
    End Sub

    Private Sub RemoveBulletsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem49.Click
        ' remove bullets from selected text
        rtbDoc.SelectionBullet = False
    End Sub

    Private Sub mnuIndent0_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem38.Click
        'set indent value
        rtbDoc.SelectionIndent = 0
    End Sub

    Private Sub mnuIndent5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem39.Click
        'set indent value
        rtbDoc.SelectionIndent = 5
    End Sub

    Private Sub mnuIndent10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem40.Click
        'set indent value
        rtbDoc.SelectionIndent = 10
    End Sub

    Private Sub mnuIndent15_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem41.Click
        'set indent value
        rtbDoc.SelectionIndent = 15
    End Sub

    Private Sub mnuIndent20_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem42.Click
        'set indent value
        rtbDoc.SelectionIndent = 20
    End Sub

    Private Sub FindToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem21.Click
        ' display the find dialog box
        Dim MyFind As New frmRTFFind(rtbDoc)
        MyFind.Show()

    End Sub

    Private Sub FindAndReplaceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem22.Click
        ' display the find and replace dialog box
        Dim MyReplace As New frmRTFReplace(rtbDoc)
        MyReplace.Show()
    End Sub

    Private Sub PreviewToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem15.Click
        'let user preview document before printing
        ' Mono's preview leaves its own print controller (pages to the screen) on the document: the
        ' one it had is put back after the preview, so that Print prints on the printer again.
        Dim printController As System.Drawing.Printing.PrintController = PrintDocument1.PrintController
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.ShowDialog()
        PrintDocument1.PrintController = printController
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem16.Click
        ' let user print document

        PrintDialog1.Document = PrintDocument1
        ' The document prints only when the dialog is confirmed. Page settings chosen in Page
        ' Setup apply because the same PrintDocument1 is shared.
        If PrintDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            PrintDocument1.Print()
        End If

    End Sub

    Private Sub mnuPageSetup_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click
        PageSetupDialog1.Document = PrintDocument1
        PageSetupDialog1.ShowDialog()
    End Sub

    Private Sub InsertImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem27.Click
        ' paste an image to the RichTextBox

        ' get filename of file with image to be added
        OpenFileDialog1.Title = "RTE - Insert Image File"
        OpenFileDialog1.DefaultExt = "rtf"
        OpenFileDialog1.Filter = "Bitmap Files|*.bmp|JPEG Files|*.jpg|GIF Files|*.gif"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' only add the file if a filename is selected and OK button is pushed
            ' if filename is blank or cancel was pushed, don't do anything
            If OpenFileDialog1.FileName <> "" Then
                ' to add the image file, first copy the file image to clipboard
                Try
                    ' The image goes through the clipboard, so whatever the user had copied is
                    ' replaced.
                    Clipboard.SetDataObject(Image.FromFile(OpenFileDialog1.FileName))
                    ' then paste the clipboard contents to the RichTextBox at insertion point
                    Dim MyCfTyp As DataFormats.Format = DataFormats.GetFormat(DataFormats.Bitmap)
                    ' The paste is skipped silently when the clipboard content cannot be pasted as
                    ' a bitmap.
                    If rtbDoc.CanPaste(MyCfTyp) = True Then
                        rtbDoc.Paste(MyCfTyp)
                    End If
                Catch ex As Exception
                    MessageBox.Show("Unable to insert image format selected.", "RTE - Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End If
    End Sub


    ' the following routines are used to call the toolbar subs referencing their
    ' menu item counterparts. Doing this helps reduce redundant code
    Private Sub tbrSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        SaveToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrOpen_Click(sender As System.Object, e As System.EventArgs) Handles btnOpen.Click
        OpenToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        NewToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrBold_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton8.Click
        BoldToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrItalic_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton9.Click
        ItalicToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrUnderline_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton10.Click
        UnderlineToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrFont_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        SelectFontToolStripMenuItem_Click(Me, e)
    End Sub

    Private Sub tbrLeft_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton5.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub tbrCenter_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton6.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub tbrRight_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton7.Click
        rtbDoc.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    Private Sub tbrFind_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton11.Click
        Dim MyFind As New frmRTFFind(rtbDoc)
        MyFind.Show()
    End Sub

    ''' <summary>
    ''' Resetting the offset here makes every print and every preview start again from the first
    ''' character.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' called at the start of print to initialize variables used in this sub
        checkPrint = 0
    End Sub

    ''' <summary>
    ''' This runs once for each page. The footer block is composed again on every call where
    ''' RTFFooter is not empty.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim strMain As String
        Dim fntAdditional As Font


        ' Save the contents of the rich textbox. Useful if you are doing special
        ' edits only for the print version of the document.
        strMain = rtbDoc.Text


        'Check for an additional text block for the RichTexBox
        Dim blnRebuilt As Boolean = RTFFooter.Length > 0
        If blnRebuilt Then
            ' Printing with a footer requires this control to sit exactly four parent levels below
            ' a frmNotes. Any other nesting makes this cast fail before anything is printed.
            CType(rtbDoc.Parent.Parent.Parent.Parent, frmNotes).SetAdditionalInfo()

            'Grab the text in between the brackets
            Dim PrintText As Object = RTFFooter.Remove(RTFFooter.IndexOf("]")).Substring(RTFFooter.IndexOf("[") + 1)
            ' For printing, the editor text is rebuilt as header, three blank lines, the document
            ' and four blank lines. The footer is then appended after that.
            rtbDoc.Text = PrintText
            rtbDoc.Text += vbNewLine & vbNewLine & vbNewLine
            rtbDoc.Text += strMain + vbNewLine + vbNewLine + vbNewLine + vbNewLine

            ' This overwrites RTFFooter itself by cutting out the bracketed block and both
            ' brackets. With the example above, 11 characters are removed and "Signed" is left.
            ' Later pages and later print jobs see only this remainder.
            RTFFooter = RTFFooter.Remove(RTFFooter.IndexOf("["), PrintText.ToString.Length + 2)
            fntAdditional = rtbDoc.SelectionFont
            AddAdditionalText(rtbDoc, RTFFooter)
        End If


        ' Print contents of RichTextBox. Store number of characters or lines printed
        ' and then send that value. Fill the page and continue until all
        ' the text is printed.
        ' libgdiplus places text on the printer in points whatever the page unit, so a printed
        ' (not previewed) page is drawn in points.
        If Not PrintDocument1.PrintController.IsPreview Then e.Graphics.PageUnit = GraphicsUnit.Point
        checkPrint = rtbDoc.Print(checkPrint, rtbDoc.TextLength, e)

        ' Check for more pages
        If checkPrint < rtbDoc.TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

        ' The saved text is put back after every rebuilt page, also when the footer held only the
        ' bracketed heading. The font captured after the rebuild is reapplied only if one was read.
        If blnRebuilt Then
            If Not IsNothing(fntAdditional) Then
                rtbDoc.Font = fntAdditional
            End If
            rtbDoc.Text = strMain
        End If

    End Sub

    'This function adds additional text to the end of the RichText Box.
    Public Function AddAdditionalText(ByVal RTC As RichTextBox, ByVal additionalText As String)
        Dim tempText As String
        RTC.SelectionStart = Len(RTC.Text)
        tempText = RTC.Text
        RTC.Text = tempText + additionalText

        RTC.SelectionStart = Len(RTC.Text) + 1 - Len(additionalText)
        RTC.SelectionLength = Len(additionalText)
        RTC.SelectionFont = New Font(RTC.SelectionFont, FontStyle.Regular)
        RTC.SelectionFont = New Font("Tahoma", 10, FontStyle.Regular)
    End Function

    Private Sub rtbDoc_KeyDown(sender As Object, e As KeyEventArgs) Handles rtbDoc.KeyDown
        ' Ctrl+F opens the same find window as the menu item and the toolbar button.
        If (e.KeyCode = Keys.F And e.Control) Then
            Dim MyFind As New frmRTFFind(rtbDoc)
            MyFind.Show()
        End If
    End Sub

    Private Sub rtbDoc_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles rtbDoc.LinkClicked
        Dim linkUri As Uri = Nothing
        ' Only absolute http, https and mailto links are handed to the shell. Any other scheme, or
        ' link text that does not parse, is ignored.
        If Uri.TryCreate(e.LinkText, UriKind.Absolute, linkUri) AndAlso
            (linkUri.Scheme = Uri.UriSchemeHttp OrElse linkUri.Scheme = Uri.UriSchemeHttps OrElse linkUri.Scheme = Uri.UriSchemeMailto) Then
            System.Diagnostics.Process.Start(linkUri.AbsoluteUri)
        End If
    End Sub

    Private Sub rtbDoc_TextChanged(sender As Object, e As EventArgs) Handles rtbDoc.TextChanged
    End Sub
End Class
