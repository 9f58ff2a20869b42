#Region " Imports "

Imports RalnoTor
Imports System.Net.Mail
Imports DraveVel.BRIVOBEXUltraGrid
Imports DraveVel.BRIVOBEXBaseGrid
Imports DraveVel.DropDownText
Imports RalnoTor.BRIVOBEXBaseClass
Imports System.Deployment.Application


#End Region

Public Class BRIVOBEXQueryControl

    ''' <summary>
    ''' Last result bound to grdResult; the update and insert branches leave it unchanged, so after
    ''' them the grid shows the previous result again.
    ''' </summary>
    Public dtRusult As New DataTable
    Public strConnectionName As String = BRIVOBEXDefaultDB.Value
    Public _RoutingAPISettings As RoutingAPISettings = Nothing

    ''' <summary>
    ''' F5 runs the query; the prefix checks use a trimmed upper-case copy, while the original text
    ''' is what is sent.
    ''' </summary>
    Private Sub txtQuery_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQuery.KeyDown
        If e.KeyCode = Keys.F5 Then
            grdResult.DataSource = Nothing
            Try
                Dim upperQuery As String = txtQuery.Text.Trim.ToUpper
                ' Only the user named BRIVOBEX reaches the UPDATE and INSERT branches, which run
                ' the text through DoSQLCmd and fetch no rows.
                If upperQuery.StartsWith("UPDATE") And LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then

                    DoSQLCmd(txtQuery.Text, Nothing, strConnectionName, True, 60, _RoutingAPISettings, "ConnectionString")
                    MessageBox.Show("Update Complete!", "Update Complete!", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ElseIf upperQuery.StartsWith("INSERT") And LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then
                    DoSQLCmd(txtQuery.Text, Nothing, strConnectionName, True, 60, _RoutingAPISettings, "ConnectionString")

                    MessageBox.Show("Insert Complete!", "Insert Complete!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf LoggedUser.CurrentUser.UserName <> "BRIVOBEX" AndAlso (upperQuery.StartsWith("UPDATE") OrElse upperQuery.StartsWith("INSERT") OrElse upperQuery.StartsWith("DELETE") OrElse upperQuery.StartsWith("DROP")) Then
                    dtRusult = New DataTable
                    MessageBox.Show("Data changes are not permitted for this user.", "Not Permitted", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    dtRusult = GetList2(txtQuery.Text, Nothing, strConnectionName, True, 60, "", "SQL", _RoutingAPISettings, "ConnectionString")
                End If

                grdResult.DataSource = dtRusult

            Catch ex As Exception
                MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Runs after the Try, so a failed query still reaches it when the table is empty;
            ' typing CLICKIT opens the ClickIt form when no rows came back.
            If dtRusult.Rows.Count = 0 Then
                If txtQuery.Text.Trim.ToUpper = "CLICKIT" Then

                    Dim frmClick As New DraveVel.ClickIt
                    frmClick.Show()
                End If
            End If
        End If
    End Sub
End Class
