' Holds process-wide shared state: the current user, a log text, progress counters with their
' display target, and a settings table persisted as XML beside the executable. GetSettings reloads
' that table from disk, adds any of seven default keys it lacks, and writes the file back only
' when it added one. SaveSettings applies the same defaults to the in-memory table and always
' writes it. Both clear the file's read-only attribute first and swallow file errors, so a failed
' write leaves only memory updated.
Imports System.IO

''' <summary>
''' This class stores information about the user currently logged in to the application
''' and the application's local settings
''' </summary>
Public Class LoggedUser
    Public Shared dtCurrentUser As New DataTable
    Public Shared CurrentUser As New User(False)
    Public Shared CurrentLog As String = ""
    Public Shared ProgressTotal As Integer = -1
    Public Shared ProgressCurrent As Integer = -1
    Public Shared ProgressDisplayObject As Object = Nothing
    ''' <summary>
    ''' This must be set to the type of the ProgressDisplayObject so it can be correctly properly invoked.
    ''' </summary>
    Public Shared ProgressDisplayObjectType As Type = Nothing

    Public Shared dtSettings As New DataTable
    Public Shared SystemBackColor As System.Drawing.Color = System.Drawing.Color.White

    ''' <summary>
    ''' Replaces dtSettings with a new instance and returns it, so a reference held to the previous
    ''' table no longer reflects the shared settings.
    ''' </summary>
    Public Shared Function GetSettings() As DataTable
        'Saved in clients local drive
        Dim xmlSettings As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "DraveVel_Settings.xml")
        dtSettings = New DataTable
        If IO.File.Exists(xmlSettings) Then

            Dim fi As New System.IO.FileInfo(xmlSettings)
            Try
                ' Clearing read-only lets the later WriteXml succeed; if the attribute cannot be
                ' changed, the error is ignored and the write then fails silently as well.
                If (fi.Attributes And System.IO.FileAttributes.ReadOnly) <> 0 Then
                    fi.Attributes = fi.Attributes And (Not System.IO.FileAttributes.ReadOnly)
                End If
            Catch ex As Exception

            End Try

            Try
                ' Example: a corrupt file lands in the catch, the empty table receives all seven
                ' defaults, and the file is then overwritten, losing every stored value.
                dtSettings.ReadXml(xmlSettings)
            Catch ex As Exception
                dtSettings = New DataTable
                dtSettings.TableName = "Settings"
                dtSettings.Columns.Add("Key", GetType(String))
                dtSettings.Columns.Add("StringValue", GetType(String))
                dtSettings.Columns.Add("BooleanValue", GetType(Boolean))
            End Try

        Else
            dtSettings = New DataTable
            dtSettings.TableName = "Settings"
            dtSettings.Columns.Add("Key", GetType(String))
            dtSettings.Columns.Add("StringValue", GetType(String))
            dtSettings.Columns.Add("BooleanValue", GetType(Boolean))
        End If


        Dim bolToSave As Boolean = False

        ' Each default is added only when no row has that key, so values the user edited are never
        ' overwritten and existing duplicate rows are left alone.
        If dtSettings.Select("Key = 'Login_PopulateUserID'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow("Key") = "Login_PopulateUserID"
            ' Flag settings fill both StringValue and BooleanValue; text settings leave
            ' BooleanValue as DBNull.
            drow("StringValue") = "TRUE"
            drow("BooleanValue") = True
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        If dtSettings.Select("Key = 'EMAIL_Host'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "EMAIL_Host"
            drow("StringValue") = "aspmx.l.google.com"
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        If dtSettings.Select("Key = 'EMAIL_Port'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "EMAIL_Port"
            drow("StringValue") = "25"
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If


        If dtSettings.Select("Key = 'ErrorEMail_Send'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_Send"
            drow("StringValue") = "FALSE"
            drow("BooleanValue") = False
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        If dtSettings.Select("Key = 'ErrorEMail_From'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_From"
            drow("StringValue") = "errorlogger@company.example"
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        If dtSettings.Select("Key = 'ErrorEMail_To'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_To"
            drow("StringValue") = "software@company.example"
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        If dtSettings.Select("Key = 'ErrorEMail_Subject'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_Subject"
            drow("StringValue") = "xxx installed at xxx"
            dtSettings.Rows.Add(drow)
            bolToSave = True
        End If

        'Save updated settings
        If bolToSave Then
            Try
                ' The embedded schema is needed because DataTable.ReadXml cannot infer columns,
                ' and it restores BooleanValue as Boolean on the next load.
                dtSettings.WriteXml(xmlSettings, XmlWriteMode.WriteSchema)
            Catch ex As Exception
            End Try
        End If

        Return dtSettings
    End Function


    ''' <summary>
    ''' Saves the shared table as callers left it, after restoring missing defaults; it does not
    ''' reload the file first.
    ''' </summary>
    Public Shared Sub SaveSettings()
        'Saved in clients local drive
        Dim xmlSettings As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "DraveVel_Settings.xml")
        ' The table must either have no columns, as when GetSettings was never called, or already
        ' have Key, StringValue and BooleanValue; otherwise the Select below throws before the
        ' protected write.
        If dtSettings.Columns.Count = 0 Then
            dtSettings.Columns.Add("Key", GetType(String))
            dtSettings.Columns.Add("StringValue", GetType(String))
            dtSettings.Columns.Add("BooleanValue", GetType(Boolean))
        End If
        ' DataTable.WriteXml throws for a table with no name, so one is set before saving.
        dtSettings.TableName = "Settings"

        ' Defaults are reapplied so a saved file always carries all seven keys, even after rows
        ' were removed in memory.
        If dtSettings.Select("Key = 'Login_PopulateUserID'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow("Key") = "Login_PopulateUserID"
            drow("StringValue") = "TRUE"
            drow("BooleanValue") = True
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'EMAIL_Host'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "EMAIL_Host"
            drow("StringValue") = "aspmx.l.google.com"
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'EMAIL_Port'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "EMAIL_Port"
            drow("StringValue") = "25"
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'ErrorEMail_Send'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_Send"
            drow("StringValue") = "FALSE"
            drow("BooleanValue") = False
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'ErrorEMail_From'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_From"
            drow("StringValue") = "errorlogger@company.example"
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'ErrorEMail_To'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_To"
            drow("StringValue") = "software@company.example"
            dtSettings.Rows.Add(drow)

        End If

        If dtSettings.Select("Key = 'ErrorEMail_Subject'").Length <= 0 Then
            Dim drow As DataRow = dtSettings.NewRow
            drow = dtSettings.NewRow
            drow("Key") = "ErrorEMail_Subject"
            drow("StringValue") = "xxx installed at xxx"
            dtSettings.Rows.Add(drow)

        End If


        Try

            If IO.File.Exists(xmlSettings) Then
                Dim fi As New System.IO.FileInfo(xmlSettings)
                Try
                    If (fi.Attributes And System.IO.FileAttributes.ReadOnly) <> 0 Then
                        fi.Attributes = fi.Attributes And (Not System.IO.FileAttributes.ReadOnly)
                    End If
                Catch ex As Exception
                End Try
            End If
            ' Any failure here, such as a locked file or missing write rights, is swallowed, so
            ' callers get no sign that the save failed.
            dtSettings.WriteXml(xmlSettings, XmlWriteMode.WriteSchema)
        Catch ex As Exception
        End Try
    End Sub

End Class
