Imports System.IO
Imports RalnoTor
Imports Xunit

' BRIVOBEXBaseClass helpers: serialisation and clone, strings, dates and working days, files and
' hashes, HTML stripping. (MSG to EML: MsgAndIbanTests.)
Public Class HelperTests

    ''' <summary>
    ''' The Serializable attribute is needed for the binary serialisation calls. Inheriting
    ''' BRIVOBEXBaseClass gives Sample its Clone method.
    ''' </summary>
    <Serializable>
    Public Class Sample
        Inherits BRIVOBEXBaseClass
        Public Name As String
        ''' <summary>
        ''' Public fields, so XML serialisation also writes the DataTable.
        ''' </summary>
        Public Rows As DataTable
    End Class

    <Fact>
    Public Sub ObjectsAreClonedAndSerialised()
        Dim original As New Sample With {.Name = "first", .Rows = New DataTable("Rows")}
        original.Rows.Columns.Add("Value")
        original.Rows.Rows.Add("x")
        ' Clone is deep. Changing the copy's DataTable must leave the original's cell as "x".
        Dim copy As Sample = CType(original.Clone(), Sample)
        copy.Rows.Rows(0)(0) = "changed"
        Assert.Equal("x", original.Rows.Rows(0)(0))

        Dim folder As String = Path.Combine(Path.GetTempPath(), "helpers_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        BRIVOBEXBaseClass.SerialiseObjectToXML(original, Path.Combine(folder, "s.xml"))
        ' XML deserialisation fills an existing object passed ByRef, so a Sample is created first.
        Dim fromXml As Object = New Sample
        BRIVOBEXBaseClass.DeSerialiseObjectFromXML(Path.Combine(folder, "s.xml"), fromXml)
        Assert.Equal("x", CType(fromXml, Sample).Rows.Rows(0)(0))
        BRIVOBEXBaseClass.SerialiseObjectToBinary(original, Path.Combine(folder, "s.dat"))
        ' Binary deserialisation builds the object itself, so the variable can start as Nothing.
        Dim fromBinary As Object = Nothing
        BRIVOBEXBaseClass.DeSerialiseObjectFromBinary(Path.Combine(folder, "s.dat"), fromBinary)
        Assert.Equal("first", CType(fromBinary, Sample).Name)
        Assert.Equal("first", CType(BRIVOBEXBaseClass.DeserializeByteArrayToObject(BRIVOBEXBaseClass.SerialiseObjectToByteArray(original)), Sample).Name)

        Dim untouched As Object = "kept"
        ' A missing file leaves the ByRef argument unchanged instead of throwing.
        BRIVOBEXBaseClass.DeSerialiseObjectFromXML(Path.Combine(folder, "missing.xml"), untouched)
        Assert.Equal("kept", untouched)
    End Sub

    <Fact>
    Public Sub StringsAndDatesAreWorkedOut()
        Assert.Equal("none", BRIVOBEXBaseClass.NVL(DBNull.Value, "none"))
        Assert.Equal("abc", BRIVOBEXBaseClass.Left("abcdef", 3))
        Assert.Equal("def", BRIVOBEXBaseClass.Right("abcdef", 3))
        ' Doubling single quotes lets the value sit inside a SQL string literal.
        Assert.Equal("O''Brien", BRIVOBEXBaseClass.FixSQLQuotes("O'Brien"))
        ' With True, spaces and case are ignored: "Hello World" becomes "helloworld", which
        ' contains "lowo".
        Assert.True(BRIVOBEXBaseClass.String_Contains("Hello World", "lowo", True))
        Assert.Equal("Creme brulee", BRIVOBEXBaseClass.UnAccent("Crème brûlée"))
        ' Capitals start new words, but with True a run of capitals such as "HTML" stays one word.
        Assert.Equal("This Is HTML Text", BRIVOBEXBaseClass.AddSpacesToSentence("ThisIsHTMLText", True))
        Assert.True(BRIVOBEXBaseClass.ParseBoolean("yes"))
        ' Text that is neither true nor false gives the default passed as the second argument.
        Assert.False(BRIVOBEXBaseClass.ParseBoolean("maybe", False))

        Dim friday As New Date(2024, 3, 1)
        ' One working day after a Friday skips the weekend and lands on Monday.
        Assert.Equal(New Date(2024, 3, 4), BRIVOBEXBaseClass.AddWorkingDays(friday, 1))
        ' Three working days back from Friday are Thursday, Wednesday and Tuesday, so the result
        ' is Tuesday.
        Assert.Equal(New Date(2024, 2, 27), BRIVOBEXBaseClass.SubtractWorkingDays(friday, 3))
        Assert.Equal(New Date(2024, 1, 1), BRIVOBEXBaseClass.FirstDayOfQuarter(friday))
        Assert.Equal(New Date(2024, 3, 31), BRIVOBEXBaseClass.LastDayOfQuarter(friday))
        ' The birthday falls one day after the reference date, so the 34th year is not complete
        ' and the age is 33.
        Assert.Equal(33, BRIVOBEXBaseClass.GetAge(New Date(1990, 3, 2), friday))
        ' With these flags the result is the date and time as "yyyy-MM-dd HH:mm:ss", with no
        ' quotes.
        Assert.Equal("2024-03-01 00:00:00", BRIVOBEXBaseClass.GetDate_SQLFormat(friday, True, False, True))
        ' A date that early gives Nothing rather than text.
        Assert.Null(BRIVOBEXBaseClass.GetDate_SQLFormat(New Date(1700, 1, 1)))
    End Sub

    <Fact>
    Public Sub FilesAreHashedCopiedAndRemoved()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "helpers_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "src", "sub"))
        File.WriteAllText(Path.Combine(folder, "src", "sub", "a.txt"), "abc")
        ' The hash is 32 uppercase hex characters for the three bytes "abc". A missing file gives
        ' an empty string, not an exception.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", BRIVOBEXBaseClass.GetFileHash(Path.Combine(folder, "src", "sub", "a.txt")))
        Assert.Equal("", BRIVOBEXBaseClass.GetFileHash(Path.Combine(folder, "missing.txt")))

        ' The copy is recursive, so the sub folder and a.txt appear under copy.
        BRIVOBEXBaseClass.CopyFullDirectory(Path.Combine(folder, "src"), Path.Combine(folder, "copy"))
        ' copy\sub\a.txt already exists, so the first free name gets " (1)" before the extension.
        Assert.Equal(Path.Combine(folder, "copy", "sub", "a (1).txt"), BRIVOBEXBaseClass.GetRenamedFilenameIfFilenameAleadyExists(Path.Combine(folder, "copy", "sub", "a.txt")))
        ' The file starts with "%PDF". The check reads the content, so the same file fails as PNG.
        File.WriteAllBytes(Path.Combine(folder, "doc.pdf"), Text.Encoding.ASCII.GetBytes("%PDF-1.4 test file"))
        Assert.True(BRIVOBEXBaseClass.IsFileFormatCorrect(BRIVOBEXBaseClass.FileType.PDF, Path.Combine(folder, "doc.pdf")))
        Assert.False(BRIVOBEXBaseClass.IsFileFormatCorrect(BRIVOBEXBaseClass.FileType.PNG, Path.Combine(folder, "doc.pdf")))

        Assert.True(BRIVOBEXBaseClass.TryDeleteFolder(Path.Combine(folder, "copy")))
        Assert.False(Directory.Exists(Path.Combine(folder, "copy")))
        ' Deleting a file that does not exist still counts as success.
        Assert.True(BRIVOBEXBaseClass.TryDeleteFile(Path.Combine(folder, "missing.txt")))
    End Sub

    <Fact>
    Public Sub HtmlIsStrippedToText()
        Dim problem As String = ""
        Dim text As String = BRIVOBEXBaseClass.StripHTML("<html><head><title>T</title></head><body>" & vbCrLf &
            "<p>Hello&nbsp;<b>World</b> &amp; more</p><br>Next line<table><tr><td>a</td><td>b</td></tr></table></body></html>", problem)
        ' The head and its title are dropped, and the source line break becomes a space. Two CRs
        ' come before the paragraph, one CR for the paragraph end and the br together, two CRs
        ' before the table, and a tab before each cell. &nbsp; becomes a space and &amp; is
        ' removed, which leaves two spaces before "more".
        Assert.Equal(" " & vbCr & vbCr & "Hello World  more" & vbCr & "Next line" & vbCr & vbCr & vbTab & "a" & vbTab & "b", text)
        Assert.Equal("", problem)
        ' Text between two script or style blocks stays.
        Assert.Equal("a b", BRIVOBEXBaseClass.StripHTML("<script>x()</script>a<style>p {}</style> b<script>y()</script>", problem))

        ' Nothing as input gives Nothing and puts a message in the ByRef problem argument.
        Assert.Null(BRIVOBEXBaseClass.StripHTML(Nothing, problem))
        Assert.NotEqual("", problem)
    End Sub

End Class
