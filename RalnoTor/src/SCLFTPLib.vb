Imports System.IO
Imports System.Net

''' <summary>
''' Each operation joins server, folder and file name into one FTP URL, sends a single FtpWebRequest
''' and passes every failure on to the caller. Each method has two overloads. The longer one also
''' sets passive mode and keep-alive, and keep-alive is off unless asked for.
''' </summary>
Public Class SCLFTPLib

    ''' <summary>
    ''' Uploads the file to the target FTP server location
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to store the file under server.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inFile">Contents of the file to upload</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function UploadFile(ByVal inServer As String, _
                               ByVal inFolder As String, _
                               ByVal inUsername As String, _
                               ByVal inPassword As String, _
                               ByVal inFile As Byte(), _
                               ByVal inFileNameWithExtension As String, _
                               ByVal inUseSSL As Boolean) As Boolean

        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                ' Exactly one side carries the slash, so the two parts join as they are.
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            'Create Target File Path
            If sTarget.EndsWith("/") And inFileNameWithExtension.StartsWith("/") Then
                ' Folder and file name both carry a slash, so the extra one is dropped.
                sTarget = sTarget & inFileNameWithExtension.Substring(1)
            ElseIf Not sTarget.EndsWith("/") And Not inFileNameWithExtension.StartsWith("/") Then
                sTarget = sTarget & "/" & inFileNameWithExtension
            Else
                sTarget = sTarget & inFileNameWithExtension
            End If

            Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sTarget)

            request.Method = System.Net.WebRequestMethods.Ftp.UploadFile

            request.Credentials = New NetworkCredential(inUsername, inPassword)

            request.ContentLength = inFile.Length
            If inFile.Length > 0 Then request.ServicePoint.ConnectionLimit = inFile.Length
            ' Every setting must be in place before GetRequestStream, which opens the connection
            ' and logs in. Changing a setting after that throws.
            request.EnableSsl = inUseSSL
            'Write inFile to the Request Stream.
            Using requestStream As IO.Stream = request.GetRequestStream()
                ' The whole array goes out in one write. Closing the stream ends the transfer
                ' before the server's reply is awaited.
                requestStream.Write(inFile, 0, inFile.Length)
                requestStream.Close()
            End Using

            'Send the file to the server

            'Read the FTP Status

            Using sourceStream As IO.Stream = request.GetResponse.GetResponseStream
                ' GetResponse waits for the server's final status, and a refusal surfaces there as
                ' a WebException. The reply of an upload is drained only so the exchange
                ' completes.
                Dim result As New StreamReader(sourceStream)
                result.ReadToEnd()
            End Using

            ' Reached only when no step threw, so this function never returns False. Any failure
            ' reaches the caller as an exception.
            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Uploads the file to the target FTP server location
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to store the file under server.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inFile">Contents of the file to upload</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    ''' <param name="inUsePassive">Determines if a passive FTP connection should be used.</param>
    Public Function UploadFile(ByVal inServer As String, _
                               ByVal inFolder As String, _
                               ByVal inUsername As String, _
                               ByVal inPassword As String, _
                               ByVal inFile As Byte(), _
                               ByVal inFileNameWithExtension As String, _
                               ByVal inUseSSL As Boolean, _
                               ByVal inUsePassive As Boolean, _
                               Optional ByVal inKeepAlive As Boolean = False) As Boolean

        ' The path joining is the same as in the shorter overload. With keep-alive off, the
        ' control connection is closed after this one request.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            'Create Target File Path
            If sTarget.EndsWith("/") And inFileNameWithExtension.StartsWith("/") Then
                sTarget = sTarget & inFileNameWithExtension.Substring(1)
            ElseIf Not sTarget.EndsWith("/") And Not inFileNameWithExtension.StartsWith("/") Then
                sTarget = sTarget & "/" & inFileNameWithExtension
            Else
                sTarget = sTarget & inFileNameWithExtension
            End If

            Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sTarget)

            request.Method = System.Net.WebRequestMethods.Ftp.UploadFile

            ' In passive mode the client opens the data connection to the server.
            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)

            request.ContentLength = inFile.Length
            If inFile.Length > 0 Then request.ServicePoint.ConnectionLimit = inFile.Length
            request.EnableSsl = inUseSSL
            'Write inFile to the Request Stream.
            Using requestStream As IO.Stream = request.GetRequestStream()
                requestStream.Write(inFile, 0, inFile.Length)
                requestStream.Close()
            End Using

            'Send the file to the server

            'Read the FTP Status

            Using sourceStream As IO.Stream = request.GetResponse.GetResponseStream
                Dim result As New StreamReader(sourceStream)
                result.ReadToEnd()
            End Using

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Downloads the file from the source FTP server location
    ''' </summary>
    ''' <param name="inDestinationFolder">Destination folder to store the file under.</param>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFile">File to download from server</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    Public Function DownloadFile(ByVal inDestinationFolder As String, _
                                 ByVal inServer As String, _
                                 ByVal inFile As String, _
                                 ByVal inUsername As String, _
                                 ByVal inPassword As String) As Boolean
        ' WebClient is used here instead of FtpWebRequest, so there is no SSL or passive option. A
        ' bare host name or IP is accepted because the scheme is added when missing.
        Try
            Dim client As New System.Net.WebClient()
            client.Credentials = New System.Net.NetworkCredential(inUsername, inPassword)
            If inServer.StartsWith("ftp://") = False Then
                inServer = "ftp://" & inServer
            End If

            If inFile.StartsWith("/") Then
                inFile = inFile.Substring(1)
            End If

            If Not inServer.EndsWith("/") Then
                inServer = inServer & "/"
            End If

            Dim sFilePath As String = inServer & inFile
            ' The whole file is held in memory first, so nothing is written locally when the
            ' download fails.
            Dim arrContent() As Byte = client.DownloadData(sFilePath)
            ' Only the last segment of inFile names the local file, so "out/a.txt" is saved as
            ' "a.txt" in inDestinationFolder. Any file of that name there is overwritten.
            File.WriteAllBytes(System.IO.Path.Combine(inDestinationFolder, IO.Path.GetFileName(inFile)), arrContent)

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Downloads the file from the source FTP server location
    ''' </summary>
    ''' <param name="inDestinationFolder">Destination folder path including file name to store under.</param>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFile">File to download from server</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function DownloadFile(ByVal inDestinationFolder As String, _
                                 ByVal inServer As String, _
                                 ByVal inFile As String, _
                                 ByVal inUsername As String, _
                                 ByVal inPassword As String, _
                                 ByVal inUseSSL As Boolean, _
                                 ByVal inUsePassive As Boolean, _
                                 Optional ByVal inKeepAlive As Boolean = False) As Boolean
        Try
            Dim sTarget As String = ""

            'Create Target File Path
            If inServer.EndsWith("/") And inFile.StartsWith("/") Then
                sTarget = inServer & inFile.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFile.StartsWith("/") Then
                sTarget = inServer & inFile
            Else
                sTarget = inServer & "/" & inFile
            End If


            Dim request As System.Net.FtpWebRequest = System.Net.WebRequest.Create(sTarget)

            request.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            ' This is binary transfer mode, so the local copy matches the server copy byte for
            ' byte.
            request.UseBinary = True
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            'Read the file and write it to the destination
            Using response As System.Net.FtpWebResponse = request.GetResponse()
                Using responseStream As IO.Stream = response.GetResponseStream()
                    ' File.Create truncates any existing file at this path.
                    Using writeStream As IO.Stream = IO.File.Create(inDestinationFolder)
                        ' The data is copied straight to disk, so a large file is never held whole in memory.
                        responseStream.CopyTo(writeStream)
                        response.Close()
                        responseStream.Close()
                        writeStream.Close()
                    End Using
                End Using
            End Using

            Return True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Creates a new directory in a FTP folder target
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to create the new folder under.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function CreateDirectory(ByVal inServer As String, _
                                    ByVal inFolder As String, _
                                    ByVal inUsername As String, _
                                    ByVal inPassword As String, _
                                    ByVal inUseSSL As Boolean) As String
        ' Returns the reply body followed directly by the status text, with no separator between
        ' them. A refusal by the server throws a WebException instead, so a returned string always
        ' reports success.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            ' DirectCast throws InvalidCastException when the URL scheme is not ftp.
            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.MakeDirectory

            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            'Read the FTP Status
            Using responseStream
                ' The return value is built before the Using disposes the stream, so reading
                ' inside the block is valid.
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates a new directory in a FTP folder target
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to create the new folder under.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function CreateDirectory(ByVal inServer As String, _
                                    ByVal inFolder As String, _
                                    ByVal inUsername As String, _
                                    ByVal inPassword As String, _
                                    ByVal inUseSSL As Boolean, _
                                    ByVal inUsePassive As Boolean, _
                                    Optional ByVal inKeepAlive As Boolean = False) As String
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.MakeDirectory

            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            'Read the FTP Status
            Using responseStream
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes an FTP directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to delete.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function DeleteDirectory(ByVal inServer As String, _
                                    ByVal inFolder As String, _
                                    ByVal inUsername As String, _
                                    ByVal inPassword As String, _
                                    ByVal inUseSSL As Boolean) As String
        ' Sends a remove-directory command. The result string has the same form as in
        ' CreateDirectory, and a refusal throws.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.RemoveDirectory
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            Using responseStream
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes an FTP directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">FTP folder to delete.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function DeleteDirectory(ByVal inServer As String, _
                                    ByVal inFolder As String, _
                                    ByVal inUsername As String, _
                                    ByVal inPassword As String, _
                                    ByVal inUseSSL As Boolean, _
                                    ByVal inUsePassive As Boolean, _
                                    Optional ByVal inKeepAlive As Boolean = False) As String
        ' Same as the shorter overload, plus the passive and keep-alive settings.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.RemoveDirectory

            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            Using responseStream
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes a file from an FTP server
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to delete.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function DeleteFile(ByVal inServer As String, _
                               ByVal inFolder As String, _
                               ByVal inUsername As String, _
                               ByVal inPassword As String, _
                               ByVal inUseSSL As Boolean) As String
        ' inFolder holds the full remote path of the file to delete, not a folder.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.DeleteFile
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            Using responseStream
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes a file from an FTP server
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to delete.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function DeleteFile(ByVal inServer As String, _
                               ByVal inFolder As String, _
                               ByVal inUsername As String, _
                               ByVal inPassword As String, _
                               ByVal inUseSSL As Boolean, _
                               ByVal inUsePassive As Boolean, _
                               Optional ByVal inKeepAlive As Boolean = False) As String
        ' inFolder holds the full remote file path. The joining matches the shorter overload.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.DeleteFile

            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)

            Using responseStream
                Return (responseReader.ReadToEnd & "Status Description = " & response.StatusDescription)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches a list of directories within in a particular directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to check.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function GetDirectories(ByVal inServer As String, _
                                   ByVal inFolder As String, _
                                   ByVal inUsername As String, _
                                   ByVal inPassword As String, _
                                   ByVal inUseSSL As Boolean) As Data.DataTable
        ' ListDirectory returns bare entry names, files and folders alike. Nothing here filters
        ' out files.
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.ListDirectory

            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)
            Dim dt As New DataTable
            dt.Columns.Add("DirectoryName", GetType(System.String))

            ' The loop ends at end of stream. An empty listing gives an empty table
            ' that still has its DirectoryName column.
            Do While Not responseReader.EndOfStream
                ' Each row holds one name as the server lists it.
                dt.Rows.Add(responseReader.ReadLine)
            Loop

            responseReader.Close()
            response.Close()

            Return dt

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fetches a list of directories within a particular directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to check.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function GetDirectories(ByVal inServer As String, _
                                   ByVal inFolder As String, _
                                   ByVal inUsername As String, _
                                   ByVal inPassword As String, _
                                   ByVal inUseSSL As Boolean, _
                                   ByVal inUsePassive As Boolean, _
                                   Optional ByVal inKeepAlive As Boolean = False) As Data.DataTable
        Try
            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If
            If sTarget.EndsWith("/") = False Then sTarget &= "/"
            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.ListDirectory

            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream)
            Dim dt As New DataTable
            dt.Columns.Add("DirectoryName", GetType(System.String))

            Do While Not responseReader.EndOfStream
                ' Each row holds one name as the server lists it.
                dt.Rows.Add(responseReader.ReadLine)
            Loop

            responseReader.Close()
            response.Close()

            Return dt

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fetches a list of file names within in a particular directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to check.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function GetFileNamesInTargetDirectory(ByVal inServer As String, _
                                                  ByVal inFolder As String, _
                                                  ByVal inUsername As String, _
                                                  ByVal inPassword As String, _
                                                  ByVal inUseSSL As Boolean) As Data.DataTable

        ' This sends the same listing command as GetDirectories, but the names are stored as they
        ' arrive, without a leading line break.
        Try
            Dim dtFiles As New DataTable
            dtFiles.Columns.Add("FileName", GetType(System.String))

            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            'Get a list of files in the folder
            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.ListDirectory

            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            'Read all of the file names from the server location into a listing

            Dim arrFiles As New List(Of String)

            Dim responseStream As IO.Stream = response.GetResponseStream()

            ' All lines are buffered and the reader is disposed before any row is added. An empty
            ' listing gives an empty FileName table.
            Using responseReader As New StreamReader(responseStream)
                While Not responseReader.EndOfStream
                    arrFiles.Add(responseReader.ReadLine())
                End While
            End Using

            'Loop through the listing and add each file name to the table

            For Each s As String In arrFiles
                dtFiles.Rows.Add(s)
            Next

            response.Close()

            Return dtFiles

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches a list of file names within in a particular directory
    ''' </summary>
    ''' <param name="inServer">Server FTP URL OR IP Address</param>
    ''' <param name="inFolder">Remote file path to check.</param>
    ''' <param name="inUsername">User name for FTP server</param>
    ''' <param name="inPassword">Password for FTP server</param>
    ''' <param name="inUseSSL">Determines if a secure SSL session should be used.</param>
    Public Function GetFileNamesInTargetDirectory(ByVal inServer As String, _
                                                  ByVal inFolder As String, _
                                                  ByVal inUsername As String, _
                                                  ByVal inPassword As String, _
                                                  ByVal inUseSSL As Boolean, _
                                                  ByVal inUsePassive As Boolean, _
                                                  Optional ByVal inKeepAlive As Boolean = False) As Data.DataTable

        ' Same as the shorter overload, plus the passive and keep-alive settings.
        Try
            Dim dtFiles As New DataTable
            dtFiles.Columns.Add("FileName", GetType(System.String))

            Dim sTarget As String = ""

            'Create Target Folder
            If inServer.EndsWith("/") And inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder.Substring(1)
            ElseIf inServer.EndsWith("/") Or inFolder.StartsWith("/") Then
                sTarget = inServer & inFolder
            Else
                sTarget = inServer & "/" & inFolder
            End If

            'Get a list of files in the folder
            Dim request = DirectCast(WebRequest.Create(sTarget), FtpWebRequest)
            request.Method = WebRequestMethods.Ftp.ListDirectory

            request.UsePassive = inUsePassive
            request.KeepAlive = inKeepAlive
            request.Credentials = New NetworkCredential(inUsername, inPassword)
            request.EnableSsl = inUseSSL

            Dim response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)

            'Read all of the file names from the server location into a listing

            Dim arrFiles As New List(Of String)

            Dim responseStream As IO.Stream = response.GetResponseStream()

            Using responseReader As New StreamReader(responseStream)
                While Not responseReader.EndOfStream
                    arrFiles.Add(responseReader.ReadLine())
                End While
            End Using

            'Loop through the listing and add each file name to the table

            For Each s As String In arrFiles
                dtFiles.Rows.Add(s)
            Next

            response.Close()

            Return dtFiles

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
