Imports System.IO
Imports Ionic.Zip
Imports RalnoTor
Imports Xunit

' Zip and unzip through BRIVOBEXZip (DotNetZip), with and without a password.
Public Class ZipTests

    <Fact>
    Public Sub FilesComeBackWithAndWithoutPassword()
        ' Each test works in its own new temporary folder, so the archives and output folders of
        ' different tests never collide.
        Dim work As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(work, "in", "sub"))
        File.WriteAllText(Path.Combine(work, "in", "a.txt"), "first")
        File.WriteAllText(Path.Combine(work, "in", "sub", "b.txt"), "second")

        ' The target is given without an extension and the archive is then opened as "locked.zip",
        ' so ".zip" is expected to be appended. The sub folder must survive, giving
        ' out1/sub/b.txt.
        BRIVOBEXZip.Zip_Directory(Path.Combine(work, "in"), Path.Combine(work, "locked"), "s3cret")
        BRIVOBEXZip.Unzip(Path.Combine(work, "locked.zip"), Path.Combine(work, "out1"), "s3cret", True)
        Assert.Equal("second", File.ReadAllText(Path.Combine(work, "out1", "sub", "b.txt")))

        BRIVOBEXZip.Zip_File(Path.Combine(work, "in", "a.txt"), Path.Combine(work, "open.zip"))
        BRIVOBEXZip.Unzip(Path.Combine(work, "open.zip"), Path.Combine(work, "out2"), "", True)
        Assert.Equal("first", File.ReadAllText(Path.Combine(work, "out2", "a.txt")))
    End Sub

    <Fact>
    Public Sub WrongPasswordAndEscapingEntryAreRefused()
        Dim work As String = NewFolder()
        File.WriteAllText(Path.Combine(work, "a.txt"), "first")
        BRIVOBEXZip.Zip_Files({Path.Combine(work, "a.txt")}, Path.Combine(work, "locked.zip"), "s3cret")
        ' A wrong password is refused by the entry's check byte or, as PKZIP's encryption lets one
        ' wrong password in 256 past that byte, by the inflate that follows.
        For Each wrong As String In {"wrong", ""}
            ' Record.Exception captures the failure instead of throwing it. The empty password is
            ' tried too, and the message shows whatever exception, if any, actually came back.
            Dim refused As Exception = Record.Exception(Sub() BRIVOBEXZip.Unzip(Path.Combine(work, "locked.zip"), Path.Combine(work, "out"), wrong, True))
            Assert.True(TypeOf refused Is BadPasswordException OrElse TypeOf refused Is Ionic.Zlib.ZlibException, refused?.ToString())
        Next

        Using zip As New ZipFile()
            ' Extracting into work/out, this entry name would resolve to work/escaped.txt, one
            ' level above the target folder.
            zip.AddEntry("../escaped.txt", "out of bounds")
            zip.Save(Path.Combine(work, "slip.zip"))
        End Using
        Assert.Throws(Of IOException)(Sub() BRIVOBEXZip.Unzip(Path.Combine(work, "slip.zip"), Path.Combine(work, "out"), "", True))
        ' Beyond the IOException, no file may have been written outside the target before the
        ' refusal.
        Assert.False(File.Exists(Path.Combine(work, "escaped.txt")))
    End Sub

    Private Shared Function NewFolder() As String
        ' The "N" format gives 32 hex digits with no hyphens, which makes a unique folder name for
        ' each call.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "zip_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

End Class
