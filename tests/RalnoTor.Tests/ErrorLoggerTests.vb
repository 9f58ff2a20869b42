Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports RalnoTor
Imports Xunit

' ErrorLogger writes a row in ErrorLog, and e-mails the error when the settings ask for it.
Public Class ErrorLoggerTests

    <Fact>
    Public Sub ErrorIsWrittenToTheLog()
        Dim detail As String = "Test error " & Guid.NewGuid().ToString("N")
        ' ErrorLog returns True once the row is written. The unique detail lets the query below
        ' find exactly that row.
        Assert.True(New ErrorLogger().ErrorLog(New Exception("it broke"), detail, ""))

        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT * FROM ErrorLog WHERE ErrorDetail = '" & detail & "'")
        Assert.Equal("it broke", rows.Rows(0)("ErrorMessage"))
    End Sub

    <Fact>
    Public Sub ErrorIsMailedWhenTheSettingsAskForIt()
        ' Port 0 lets the OS pick a free loopback port, which is then read back from LocalEndpoint
        ' into the EMAIL_Port setting.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim received As New Text.StringBuilder()
        ' The fake server accepts a single connection on a pool thread. If the first ErrorLog call
        ' also sent mail, that mail would be the one captured, and the "keep me" assertion would
        ' fail.
        Dim server = Threading.Tasks.Task.Run(Sub() ReceiveOneMail(listener, received))
        ' LoggedUser.dtSettings is shared static state, so it is saved here and restored in the
        ' Finally block.
        Dim settings As DataTable = LoggedUser.dtSettings
        Try
            LoggedUser.dtSettings = New DataTable("Settings")
            LoggedUser.dtSettings.Columns.Add("Key")
            LoggedUser.dtSettings.Columns.Add("StringValue")
            For Each setting In {"ErrorEMail_Send=FALSE", "ErrorEMail_From=app@localhost", "ErrorEMail_To=support@localhost",
                                 "ErrorEMail_Subject=Error", "EMAIL_Host=127.0.0.1", "EMAIL_Port=" & CType(listener.LocalEndpoint, IPEndPoint).Port}
                LoggedUser.dtSettings.Rows.Add(setting.Split("="c))
            Next
            Call New ErrorLogger().ErrorLog(New Exception("keep me"), "Mailed error", "")
            LoggedUser.dtSettings.Rows(0)("StringValue") = "TRUE"
            Call New ErrorLogger().ErrorLog(New Exception("mail me"), "Mailed error", "")

            ' Waits up to 10 seconds for the server thread to finish, after QUIT or after the
            ' client closes the connection.
            Assert.True(server.Wait(10000))
            Assert.Contains("mail me", received.ToString())
            Assert.DoesNotContain("keep me", received.ToString())
        Finally
            LoggedUser.dtSettings = settings
            listener.Stop()
        End Try
    End Sub

    ''' <summary>A minimal SMTP server on loopback that takes one mail.</summary>
    Private Shared Sub ReceiveOneMail(listener As TcpListener, received As Text.StringBuilder)
        Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
              reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
            ' The 220 greeting has to come first, before the client sends any command.
            writer.WriteLine("220 localhost")
            Dim inData As Boolean = False
            Do
                Dim line As String = reader.ReadLine()
                ' ReadLine gives Nothing when the client closes the connection, which ends the
                ' session.
                If line Is Nothing Then Exit Do
                If inData Then
                    ' A line holding only "." ends the message body. Every line before it since
                    ' DATA is collected as mail text.
                    If line = "." Then
                        inData = False
                        writer.WriteLine("250 OK")
                    Else
                        received.AppendLine(line)
                    End If
                ElseIf line.StartsWith("DATA") Then
                    inData = True
                    writer.WriteLine("354 Go on")
                ElseIf line.StartsWith("QUIT") Then
                    writer.WriteLine("221 Bye")
                    Exit Do
                Else
                    ' Every other command is accepted with 250, so any sender and recipient pass.
                    writer.WriteLine("250 OK")
                End If
            Loop
        End Using
    End Sub

End Class
