Imports System.Net.Mail

''' <summary>
''' Writes an error to the ErrorLog table and, when the settings ask for it (ErrorEMail_Send), sends
''' it by e-mail. It never throws: callers use it inside their own Catch blocks.
''' </summary>
Public Class ErrorLogger

    ''' <summary>
    ''' Logs inException with inDetail (where it happened). inShowMessage (True, False, "TRUE",
    ''' "FALSE" or "") also shows the error to the user when True. Returns True when the row was saved.
    ''' </summary>
    Public Function ErrorLog(ByVal inException As Exception, Optional ByVal inDetail As String = "", Optional ByVal inShowMessage As Object = False) As Boolean
        Dim saved As Boolean = False
        Dim userName As String = ""
        Try
            userName = BRIVOBEXBaseClass.NVL(LoggedUser.CurrentUser.UserName, "")
        Catch ex As Exception
        End Try

        Try
            Dim params As Object(,) = {{"DateTime", DbType.DateTime, DateTime.Now},
                                       {"UserName", DbType.String, userName},
                                       {"MachineName", DbType.String, Environment.MachineName},
                                       {"ErrorDetail", DbType.String, BRIVOBEXBaseClass.NVL(inDetail, "")},
                                       {"ErrorMessage", DbType.String, inException.Message},
                                       {"StackTrace", DbType.String, BRIVOBEXBaseClass.NVL(inException.StackTrace, "")}}
            saved = BRIVOBEXBaseClass.DoSQLCmd("Insert Into ErrorLog ([DateTime], UserName, MachineName, ErrorDetail, ErrorMessage, StackTrace) " &
                                              "Values (@DateTime, @UserName, @MachineName, @ErrorDetail, @ErrorMessage, @StackTrace)",
                                              params, Nothing, Nothing, True)
        Catch ex As Exception
        End Try

        Try
            SendEMail(inException, inDetail, userName)
        Catch ex As Exception
        End Try

        If BRIVOBEXBaseClass.ParseBoolean(inShowMessage) Then
            MessageBox.Show(inException.Message, inDetail, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return saved
    End Function

    Private Sub SendEMail(ByVal inException As Exception, ByVal inDetail As String, ByVal inUserName As String)
        If LoggedUser.dtSettings.Rows.Count = 0 Then LoggedUser.GetSettings()
        If Not BRIVOBEXBaseClass.ParseBoolean(Setting("ErrorEMail_Send")) Then Exit Sub

        Using mail As New MailMessage(Setting("ErrorEMail_From"), Setting("ErrorEMail_To"))
            mail.Subject = Setting("ErrorEMail_Subject")
            mail.Body = "User: " & inUserName & vbCrLf & "Machine: " & Environment.MachineName & vbCrLf &
                        "Where: " & inDetail & vbCrLf & "Error: " & inException.Message & vbCrLf & vbCrLf & inException.StackTrace
            Dim client As New SmtpClient(Setting("EMAIL_Host"), CInt(Setting("EMAIL_Port")))
            client.Send(mail)
        End Using
    End Sub

    Private Shared Function Setting(ByVal inKey As String) As String
        Dim rows() As DataRow = LoggedUser.dtSettings.Select("Key = '" & inKey & "'")
        If rows.Length = 0 Then Return ""
        Return BRIVOBEXBaseClass.NVL(rows(0)("StringValue"), "").ToString()
    End Function

End Class
