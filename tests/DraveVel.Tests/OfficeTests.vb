Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DraveVel
Imports Xunit
Imports W = DocumentFormat.OpenXml.Wordprocessing

' Word, Excel, Outlook and OpenOffice Calc automation, on their stand-ins.
Public Class OfficeTests
    ''' <summary>
    ''' Shared scratch folder for every file these tests write; CreateDirectory returns it whether
    ''' or not it already existed.
    ''' </summary>
    Private Shared ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "OfficeTests")).FullName

    ''' <summary>
    ''' Writes a minimal .docx with each string as its own paragraph of one run, under a new GUID
    ''' name so no two tests share a template.
    ''' </summary>
    Private Shared Function NewTemplate(ParamArray lines() As String) As String
        Dim file As String = Path.Combine(Work, Guid.NewGuid().ToString("N") & ".docx")
        Using doc = WordprocessingDocument.Create(file, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            doc.AddMainDocumentPart().Document = New W.Document(New W.Body(
                lines.Select(Function(t) New W.Paragraph(New W.Run(New W.Text(t)))).ToArray()))
        End Using
        Return file
    End Function

    <Fact>
    Public Sub WordTemplateFilledAndSaved()
        ' An 8 by 8 bitmap saved as PNG gives a real image file for the IMAGEPATH: value.
        Dim logo As String = Path.Combine(Work, "logo.png")
        Using bmp As New Bitmap(8, 8)
            bmp.Save(logo, Imaging.ImageFormat.Png)
        End Using
        ' A DataTable value turns its placeholder into a Word table: the header row and the two
        ' data rows give cells Item, Qty, Pen, 2, Total, 2, followed by two empty cells.
        Dim orders As New DataTable
        orders.Columns.Add("Item")
        orders.Columns.Add("Qty", GetType(Integer))
        orders.Rows.Add("Pen", 2)
        orders.Rows.Add("Total", 2)

        ' Order of use: the new document from the template, all fields registered, one
        ' FindAndReplace applying them, then SaveAs and Quit.
        Dim word As New BRIVOBEXWordAutomation
        word.NewDocumentFromTemplate(NewTemplate("Dear [Name],", "[Orders]", "[Logo]"))
        word.AddFindReplaceFields("[Name]", "Alice")
        word.AddFindReplaceFields("[Orders]", orders)
        word.AddFindReplaceFields("[Logo]", "IMAGEPATH:" & logo)
        word.FindAndReplace()
        Dim output As String = Path.Combine(Work, "letter.docx")
        word.Document.SaveAs(output)
        word.Quit()

        ' Read back with the Open XML SDK: the name is merged into the first paragraph, one image
        ' part is embedded and no bracketed placeholder is left.
        Using doc = WordprocessingDocument.Open(output, False)
            Dim body = doc.MainDocumentPart.Document.Body
            Assert.Equal("Dear Alice,", body.Elements(Of W.Paragraph).First().InnerText)
            Assert.Equal({"Item", "Qty", "Pen", "2", "Total", "2", "", ""}, body.Descendants(Of W.TableCell).Select(Function(c) c.InnerText))
            Assert.Single(doc.MainDocumentPart.ImageParts)
            Assert.DoesNotContain("[", body.InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub WordEntryThatFailsIsSkipped()
        Dim file As String = NewTemplate("[Logo] [Count] [Name]")
        Dim word As New BRIVOBEXWordAutomation
        ' OpenDocument edits the template file itself, so Save below writes the result back to
        ' that same path.
        word.OpenDocument(file)
        word.AddFindReplaceFields("[Logo]", "IMAGEPATH:" & Path.Combine(Work, "missing.png"))
        word.AddFindReplaceFields("[Count]", 3)
        word.AddFindReplaceFields("[Name]", "")
        word.FindAndReplace()
        word.Document.Save()
        word.Quit()

        Using doc = WordprocessingDocument.Open(file, False)
            ' The missing picture and the number are skipped; a blank value becomes one space.
            Assert.Equal(" [Count]  ", doc.MainDocumentPart.Document.Body.InnerText)
        End Using
    End Sub

    <Fact>
    Public Sub WordNewDocumentWithPicturesInOrder()
        ' The same bitmap is saved in two formats, so the order of the pictures can be told by
        ' their content types.
        Dim logo As String = Path.Combine(Work, "dot.png")
        Dim photo As String = Path.Combine(Work, "dot.jpg")
        Using bmp As New Bitmap(4, 4)
            bmp.Save(logo, Imaging.ImageFormat.Png)
            bmp.Save(photo, Imaging.ImageFormat.Jpeg)
        End Using
        Dim word As New BRIVOBEXWordAutomation
        word.NewDocument()
        word.AddImage(logo)
        word.AddImage(photo)
        Dim output As String = Path.Combine(Work, "picture.docx")
        word.Document.SaveAs(output)
        word.CloseDocs()
        word.Quit()

        Using doc = WordprocessingDocument.Open(output, False)
            Dim part = doc.MainDocumentPart
            ' Each picture's embed id is resolved to its image part in body order, so the content
            ' types must come out PNG first, then JPEG.
            Dim embeds = part.Document.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.Blip)().Select(Function(b) part.GetPartById(b.Embed.Value).ContentType)
            Assert.Equal({"image/png", "image/jpeg"}, embeds)
        End Using
    End Sub

    <Fact>
    Public Sub DataSetWrittenAsWorkbook()
        ' Two tables become two sheets in the same order; the padded " Pen " is written trimmed,
        ' the date as text in the form 01-Mar-2024 09:30:00, and the empty table still gets its
        ' header row.
        Dim data As New DataSet
        Dim orders = data.Tables.Add("Orders")
        orders.Columns.Add("Item")
        orders.Columns.Add("Placed", GetType(DateTime))
        orders.Rows.Add(" Pen ", New DateTime(2024, 3, 1, 9, 30, 0))
        orders.Rows.Add("Ink", DBNull.Value)
        data.Tables.Add("Empty").Columns.Add("Note")
        Dim file As String = Path.Combine(Work, "orders.xls")
        Dim message As String = Nothing

        ' The message is passed ByRef and shown as the assertion's text if the export fails.
        Assert.True(New BRIVOBEXExcelReaderWriter().DatatableToExcel(file, data, message), message)

        Using stream = System.IO.File.OpenRead(file)
            Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook(stream)
            Assert.Equal({"Orders", "Empty"}, Enumerable.Range(0, book.NumberOfSheets).Select(Function(i) book.GetSheetName(i)))
            Dim sheet = book.GetSheet("Orders")
            Assert.Equal("Item", sheet.GetRow(0).GetCell(0).StringCellValue)
            ' Header cells carry a bold font.
            Assert.True(sheet.GetRow(0).GetCell(0).CellStyle.GetFont(book).IsBold)
            Assert.Equal("Pen", sheet.GetRow(1).GetCell(0).StringCellValue)
            Assert.Equal("01-Mar-2024 09:30:00", sheet.GetRow(1).GetCell(1).StringCellValue)
            Assert.Equal("Ink", sheet.GetRow(2).GetCell(0).StringCellValue)
            Assert.Equal("Note", book.GetSheet("Empty").GetRow(0).GetCell(0).StringCellValue)
        End Using
    End Sub

    <Fact>
    Public Sub WorkbookErrorsAreReported()
        Dim message As String = Nothing
        Dim data As New DataSet
        ' A colon in the table name makes the export fail, and the message starts with the "Error
        ' in export: " prefix.
        data.Tables.Add("Bad:Name")
        Assert.False(New BRIVOBEXExcelReaderWriter().DatatableToExcel(Path.Combine(Work, "bad.xls"), data, message))
        Assert.StartsWith("Error in export: ", message)

        data = New DataSet
        Dim big = data.Tables.Add("Big")
        big.Columns.Add("N", GetType(Integer))
        ' 65,536 data rows plus the header row make 65,537, one more than an .xls sheet holds, so
        ' the writer refuses with the row limit message.
        For i As Integer = 1 To 65536
            big.Rows.Add(i)
        Next
        Assert.False(New BRIVOBEXExcelReaderWriter().DatatableToExcel(Path.Combine(Work, "big.xls"), data, message))
        Assert.Equal("Error in export: Excel allows only 65,536 maximum rows in a sheet.", message)
    End Sub

    ''' <summary>
    ''' Mail folder under the test output, with Outbox for sent mail and Inbox for received mail as
    ''' .eml files.
    ''' </summary>
    Private Shared ReadOnly MailRoot As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mail")

    <Fact>
    Public Sub MailComposedAndSent()
        Dim attachment As String = Path.Combine(Work, "note.txt")
        System.IO.File.WriteAllText(attachment, "hello")
        ' A unique subject lets the test find its own .eml in the shared Outbox.
        Dim subject As String = "Test mail " & Guid.NewGuid().ToString("N")
        Dim mail As New BRIVOBEXOutlookAutomation
        Dim raised As Boolean = False
        ' The handler only records that Email_Send was raised; it leaves cancel as it is.
        AddHandler mail.Email_Send, Sub(ByRef cancel As Boolean) raised = True
        mail._To = "bob@example.com"
        mail._Subject = subject
        mail._Body = "Body text"
        mail._Attachments.Add(attachment)

        mail.SendEMail(False)

        Assert.True(raised)
        Assert.True(mail._MailSent)
        ' The recorded recipients end with a semicolon.
        Assert.Equal("bob@example.com;", mail._MailSentTo)
        ' The sent mail is found by its subject, parsed with MimeKit and deleted before the
        ' checks, so the Outbox does not keep it.
        Dim file As String = Directory.GetFiles(Path.Combine(MailRoot, "Outbox"), "*.eml").
            Single(Function(f) System.IO.File.ReadAllText(f).Contains(subject))
        Dim sent = MimeKit.MimeMessage.Load(file)
        System.IO.File.Delete(file)
        Assert.Equal("bob@example.com", sent.To.Mailboxes.Single().Address)
        Assert.Equal("Body text", sent.TextBody)
        Assert.Equal("note.txt", sent.Attachments.Single().ContentDisposition.FileName)
    End Sub

    <Fact>
    Public Sub InboxAndPstRead()
        Dim subject As String = "Test mail " & Guid.NewGuid().ToString("N")
        Dim message As New MimeKit.MimeMessage()
        message.From.Add(New MimeKit.MailboxAddress("Carol", "carol@example.com"))
        message.To.Add(New MimeKit.MailboxAddress("Me", "me@example.com"))
        message.Subject = subject
        message.Body = New MimeKit.TextPart("plain") With {.Text = "Inbox text"}
        ' An .eml dropped in Mail/Inbox must appear in GetInbox as a row with the display names,
        ' the body and Unread set; the Finally removes it even when an assertion fails.
        Dim file As String = Path.Combine(Directory.CreateDirectory(Path.Combine(MailRoot, "Inbox")).FullName, subject & ".eml")
        message.WriteTo(file)
        Try
            Dim row As DataRow = New BRIVOBEXOutlookAutomation().GetInbox().Select("Subject = '" & subject & "'").Single()
            Assert.Equal("Carol", row("SenderName"))
            Assert.Equal("Me", row("To"))
            Assert.Equal("Inbox text", row("Body").ToString().Trim())
            Assert.True(CBool(row("Unread")))
        Finally
            System.IO.File.Delete(file)
        End Try

        ' A PST store is a host: it is added empty, so its inbox lists no mail.
        Dim pst As New BRIVOBEXOutlookAutomation
        Assert.Equal(0, pst.GetEmailsFromPST(Path.Combine(Work, "Archive.pst"), "Archive").Rows.Count)
    End Sub

    <Fact>
    Public Sub CalcSheetStored()
        ' The path is fixed, so the old file is deleted first to make sure the sheet read below
        ' was written by this run.
        Dim file As String = Path.Combine(Path.GetTempPath(), "C", "vbtest.ods")
        System.IO.File.Delete(file)

        Call New BRIVOBEXOpenOfficeCalcAutomation().CreateTest()

        ' An .ods file is a zip, and its content.xml holds both the cell text and the cell styles.
        Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(file)
            Dim content As String = New StreamReader(zip.GetInputStream(zip.GetEntry("content.xml"))).ReadToEnd()
            Assert.Contains("<text:p>Testing 1 2 3</text:p>", content)
            ' RGB(50, 125, 255) read as UNO's &HRRGGBB.
            Assert.Contains("fo:background-color=""#ff7d32""", content)
        End Using
    End Sub
End Class
