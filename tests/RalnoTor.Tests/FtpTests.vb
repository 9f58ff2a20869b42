Imports System.IO
Imports System.Net
Imports RalnoTor
Imports Xunit

' SCLFTPLib against Debian's vsftpd on loopback (stubs/ftp/start.sh; anonymous logins may write
' under pub/): folders and files made, listed, fetched and deleted.
Public Class FtpTests

    Private Const Server As String = "ftp://127.0.0.1:2121/"
    ''' <summary>
    ''' xUnit creates a new class instance for each test, so each test gets its own SCLFTPLib.
    ''' </summary>
    Private ReadOnly ftp As New SCLFTPLib

    <Fact>
    Public Sub FoldersAndFilesGoUpListAndComeBack()
        ' A unique folder under /pub/, the only area where anonymous logins may write, so runs
        ' don't collide.
        Dim folder As String = "/pub/ftp_test_" & Guid.NewGuid().ToString("N")
        Dim content As Byte() = Text.Encoding.UTF8.GetBytes("line one" & vbCrLf & "line two")
        Dim local As String = Path.Combine(Path.GetTempPath(), "ftp_test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(local)

        ' CreateDirectory returns the server's reply text. 257 is the FTP reply for a created
        ' path.
        Assert.Contains("257", ftp.CreateDirectory(Server, folder, "anonymous", "guest", False))
        Assert.True(ftp.UploadFile(Server, folder, "anonymous", "guest", content, "a.txt", False))
        Assert.True(ftp.UploadFile(Server, folder, "anonymous", "guest", New Byte() {1}, "one.txt", False, True))
        Assert.Contains("sub", ftp.CreateDirectory(Server, folder & "/sub", "anonymous", "guest", False, True))

        ' The names are sorted before comparing. folder.Substring(5) drops "/pub/", so each
        ' expected name reads like "ftp_test_…/a.txt".
        Dim names As DataTable = ftp.GetFileNamesInTargetDirectory(Server, folder, "anonymous", "guest", False)
        ' The server lists a folder's entries under the folder's name.
        Assert.Equal({"a.txt", "one.txt", "sub"}.Select(Function(n) folder.Substring(5) & "/" & n), names.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("FileName"))).OrderBy(Function(n) n))
        ' Substring(1) drops only the leading "/", because directory names are listed with their
        ' "pub/" prefix.
        Assert.Contains(folder.Substring(1), ftp.GetDirectories(Server, "/pub", "anonymous", "guest", False).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DirectoryName"))))

        Assert.True(ftp.DownloadFile(local, Server, folder & "/a.txt", "anonymous", "guest"))
        Assert.Equal(content, File.ReadAllBytes(Path.Combine(local, "a.txt")))
        Assert.True(ftp.DownloadFile(Path.Combine(local, "b.txt"), Server, folder & "/a.txt", "anonymous", "guest", False, True))
        Assert.Equal(content, File.ReadAllBytes(Path.Combine(local, "b.txt")))

        Assert.Contains("250", ftp.DeleteFile(Server, folder & "/a.txt", "anonymous", "guest", False))
        Assert.Contains("250", ftp.DeleteFile(Server, folder & "/one.txt", "anonymous", "guest", False, True))
        Assert.Contains("250", ftp.DeleteDirectory(Server, folder & "/sub", "anonymous", "guest", False, True))
        Assert.Contains("250", ftp.DeleteDirectory(Server, folder, "anonymous", "guest", False))
        Assert.DoesNotContain(folder.Substring(1), ftp.GetDirectories(Server, "/pub", "anonymous", "guest", False, True).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DirectoryName"))))
    End Sub

    <Fact>
    Public Sub RefusalsReachTheCaller()
        ' vsftpd takes anonymous logins only; a missing file can't be fetched; the URL must be ftp.
        Assert.Throws(Of WebException)(Function() ftp.GetDirectories(Server, "/pub", "someone", "secret", False))
        Assert.Throws(Of WebException)(Function() ftp.DownloadFile(Path.GetTempPath(), Server, "/pub/no-such-file.txt", "anonymous", "guest"))
        Assert.Throws(Of WebException)(Function() ftp.DeleteDirectory(Server, "/pub/no-such-folder", "anonymous", "guest", False))
        ' A URL with a scheme other than ftp is expected to fail with InvalidCastException, before
        ' any WebException.
        Assert.Throws(Of InvalidCastException)(Function() ftp.CreateDirectory("http://127.0.0.1:2121/", "/pub/x", "anonymous", "guest", False))
    End Sub

End Class
