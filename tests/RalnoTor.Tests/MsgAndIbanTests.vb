Imports System.IO
Imports MimeKit
Imports RalnoTor
Imports Xunit

' IBAN validation. ConvertMSGtoEML: a saved mail item (.msg) written again as .eml.
Public Class MsgAndIbanTests
    ''' <summary>
    ''' The folder is created once when the class is first used. Each test then works in its own
    ''' GUID subfolder.
    ''' </summary>
    Private Shared ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "MsgAndIbanTests")).FullName

    <Fact>
    Public Sub IbanChecked()
        ' Spaces inside the IBAN are accepted, and the check digits of both samples are valid.
        Assert.True(BRIVOBEXBaseClass.ValidateIBAN("GB82 WEST 1234 5698 7654 32"))
        Assert.True(BRIVOBEXBaseClass.ValidateIBAN("DE89370400440532013000"))
        ' Changing only the last digit breaks the checksum.
        Assert.False(BRIVOBEXBaseClass.ValidateIBAN("GB82 WEST 1234 5698 7654 33"))
        ' Lowercase letters are rejected even though the characters are otherwise valid.
        Assert.False(BRIVOBEXBaseClass.ValidateIBAN("gb82 west 1234 5698 7654 32"))
        Assert.False(BRIVOBEXBaseClass.ValidateIBAN("GB8"))
        ' Nothing gives False instead of throwing.
        Assert.False(BRIVOBEXBaseClass.ValidateIBAN(Nothing))
    End Sub

    ''' <summary>
    ''' Writes a MIME message with HTML, a linked image and an attachment to a file named mail.msg,
    ''' which ConvertMSGtoEML accepts as input.
    ''' </summary>
    Private Shared Function NewMsg(folder As String) As String
        Dim builder As New BodyBuilder With {.HtmlBody = "<p>See <img src=""cid:logo.png""></p>"}
        builder.LinkedResources.Add("logo.png", New Byte() {137, 80, 78, 71})
        builder.Attachments.Add("report.txt", System.Text.Encoding.ASCII.GetBytes("numbers"))
        Dim message As New MimeMessage()
        message.From.Add(New MailboxAddress("Ann", "ann@example.com"))
        message.To.Add(New MailboxAddress("Bob", "bob@example.com"))
        message.Cc.Add(New MailboxAddress("Cid", "cid@example.com"))
        message.Subject = "Quarter"
        message.Date = New DateTimeOffset(2024, 3, 1, 9, 0, 0, TimeSpan.Zero)
        message.Body = builder.ToMessageBody()
        Dim file As String = Path.Combine(Directory.CreateDirectory(folder).FullName, "mail.msg")
        message.WriteTo(file)
        Return file
    End Function

    <Fact>
    Public Sub MsgConvertedToEml()
        Dim folder As String = Path.Combine(Work, Guid.NewGuid().ToString("N"))
        Dim msg As String = NewMsg(folder)
        Dim message As String = Nothing

        Dim eml As String = BRIVOBEXBaseClass.ConvertMSGtoEML(msg, message, folder, False)

        Assert.Equal("", message)
        Assert.False(File.Exists(msg))
        Dim converted = MimeMessage.Load(eml)
        Assert.Equal("Quarter", converted.Subject)
        Assert.Equal("bob@example.com", converted.To.Mailboxes.Single().Address)
        Assert.Equal("cid@example.com", converted.Cc.Mailboxes.Single().Address)
        Assert.Contains("cid:logo.png", converted.HtmlBody)
        ' Parts are keyed by file name. ToDictionary would throw if two parts shared a name.
        Dim parts = converted.BodyParts.OfType(Of MimePart)().Where(Function(p) p.FileName IsNot Nothing).ToDictionary(Function(p) p.FileName)
        Assert.Equal("image/png", parts("logo.png").ContentType.MimeType)
        Assert.Equal(ContentDisposition.Inline, parts("logo.png").ContentDisposition.Disposition)
        Assert.Equal(ContentDisposition.Attachment, parts("report.txt").ContentDisposition.Disposition)
    End Sub

    <Fact>
    Public Sub ExistingEmlIsReported()
        Dim folder As String = Path.Combine(Work, Guid.NewGuid().ToString("N"))
        Dim msg As String = NewMsg(folder)
        Dim message As String = Nothing
        ' With the default arguments the source file is kept, which the second call relies on.
        BRIVOBEXBaseClass.ConvertMSGtoEML(msg, message)
        Assert.Equal("", message)

        ' The .eml now already exists, so the conversion reports this through message and leaves
        ' the source file in place.
        BRIVOBEXBaseClass.ConvertMSGtoEML(msg, message)

        Assert.NotEqual("", message)
        Assert.True(File.Exists(msg))
    End Sub
End Class
