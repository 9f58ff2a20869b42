' Dialog that adds a role or edits the description of an existing one. The parameterless
' constructor opens in Creating mode with no role loaded, and the other loads the role by its
' SysRef and shows its description. Submit inserts or updates according to the mode and closes
' with OK on success.
Imports RalnoTor

Public Class frmRoles

    Dim objRole As RalnoTor.UserRole

    ' add new
    Public Sub New()

        MyBase.New()
        InitializeComponent()
        ChangeControlMode(Me, ObjectStatus.Creating, True)
    End Sub

    ' browse or edit
    Public Sub New(ByVal inRoleSysRef As Integer)

        MyBase.New()
        InitializeComponent()
        ChangeControlMode(Me, ObjectStatus.Editing, True)

        objRole = New RalnoTor.UserRole
        objRole.Load(inRoleSysRef, DateTime.MinValue)

        PopulateUI()
    End Sub

    Private Sub PopulateUI()
        txtDesc.Text = objRole.RoleDescription
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        If objStatus = ObjectStatus.Creating Then
            ' A fresh role is built on each click in Creating mode, so a retry after a failed
            ' insert starts from a new object.
            objRole = New RalnoTor.UserRole()
        End If

        objRole.RoleDescription = txtDesc.Text

        Try
            If objStatus = ObjectStatus.Creating Then
                objRole.Insert()
            ElseIf objStatus = ObjectStatus.Editing Then
                objRole.Update()
            End If

            ChangeControlMode(Me, ObjectStatus.Browsing, True)
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
