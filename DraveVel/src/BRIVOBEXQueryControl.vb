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

    Public dtRusult As New DataTable
    Public strConnectionName As String = BRIVOBEXDefaultDB.Value
    Public _RoutingAPISettings As RoutingAPISettings = Nothing

    Private Sub txtQuery_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQuery.KeyDown
        If e.KeyCode = Keys.F5 Then
            grdResult.DataSource = Nothing
            Try
                If txtQuery.Text.ToUpper.StartsWith("UPDATE") And LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then

                    DoSQLCmd(txtQuery.Text, Nothing, strConnectionName, True, 60, _RoutingAPISettings, "ConnectionString")
                    MessageBox.Show("Update Complete!", "Update Complete!", MessageBoxButtons.OK, MessageBoxIcon.Information)

                ElseIf txtQuery.Text.ToUpper.StartsWith("INSERT") And LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then
                    DoSQLCmd(txtQuery.Text, Nothing, strConnectionName, True, 60, _RoutingAPISettings, "ConnectionString")

                    MessageBox.Show("Insert Complete!", "Insert Complete!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    dtRusult = GetList2(txtQuery.Text, Nothing, strConnectionName, True, 60, "", "SQL", _RoutingAPISettings, "ConnectionString")
                End If

                grdResult.DataSource = dtRusult

            Catch ex As Exception
                MessageBox.Show(ex.Message, "SQL Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            If dtRusult.Rows.Count = 0 Then
                If txtQuery.Text.Trim.ToUpper = "CLICKIT" Then

                    Dim frmClick As New DraveVel.ClickIt
                    frmClick.Show()
                End If
            End If
        End If
    End Sub
End Class
