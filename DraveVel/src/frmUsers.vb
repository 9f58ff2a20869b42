Imports RalnoTor
''' <summary>
''' Edits a single user account in a dialog, either creating a new one or editing one loaded by its
''' system reference in the constructor. The constructor's mode decides whether submit checks for a
''' duplicate name and inserts, or updates the loaded user. When subagent support is enabled, the
''' subagent checkbox and combo stay in step. The combo is filled from a stored procedure and its
''' selected value is copied onto the user. A successful save closes the form with an OK result.
''' </summary>
Public Class frmUsers

    Dim objUser As User
    Dim _HasSubagentFunctionality As Boolean = False

    Public Sub New(ByVal inHasSubagentFunctionality As Boolean)

        InitializeComponent()
        ChangeControlMode(Me, ObjectStatus.Creating, True)
        _HasSubagentFunctionality = inHasSubagentFunctionality

        cbIsSubAgent.Visible = inHasSubagentFunctionality
        cmbSubagent.Visible = inHasSubagentFunctionality

    End Sub

    Public Sub New(ByVal inUserSysRef As Integer, ByVal inHasSubagentFunctionality As Boolean)

        InitializeComponent()
        ChangeControlMode(Me, ObjectStatus.Editing, True)
        _HasSubagentFunctionality = inHasSubagentFunctionality

        objUser = New User(_HasSubagentFunctionality)
        objUser.Load(inUserSysRef, Nothing, False)
        PopulateUI()

    End Sub

    Private Sub PopulateUI()
        ' The create-mode constructor never loads a user, so this returns early there.
        If objUser Is Nothing Then Exit Sub

        txtName.Text = objUser.UserName
        txtFullName.Text = objUser.FullName
        txtPassword.Text = objUser.Password

        If _HasSubagentFunctionality Then
            cbIsSubAgent.Checked = objUser.IsSubAgent
            ' The list is loaded before the stored subagent is chosen, so the value can match a
            ' row in it.
            Me.initSubAgentCombo()
            If cbIsSubAgent.Checked Then
                cmbSubagent.Enabled = True
                cmbSubagent.SelectedValue = objUser.SubAgent_sysref
            Else
                cmbSubagent.Enabled = False
            End If
        Else
            cbIsSubAgent.Visible = False
            cmbSubagent.Visible = False
        End If

    End Sub

    Private Sub initSubAgentCombo()
        Try
            Dim sp As String = "sp_subagent_findall"

            Dim dt As DataTable = BRIVOBEXBaseClass.GetList(sp)

            ' The expression column builds the display text, e.g. code "A1" and name "North" show
            ' as "A1: North".
            dt.Columns.Add(New DataColumn("CodeDescript", GetType(String), "code + ': ' + name"))

            With cmbSubagent
                .DisplayMember = "CodeDescript"
                .ValueMember = "sysref"
                .DataSource = dt
            End With

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnSubmit_Click(sender As System.Object, e As System.EventArgs) Handles btnSubmit.Click
        If objStatus = ObjectStatus.Creating Then

            ' Create mode makes a fresh User on each submit, so a rejected name leaves nothing
            ' half-filled.
            objUser = New User(_HasSubagentFunctionality)

            If objUser.ExistsByName(txtName.Text, Nothing) Then
                MsgBox("That username already exists!")
                txtName.Focus()
                txtName.SelectAll()
                Exit Sub
            End If

        End If

        With objUser
            .UserName = txtName.Text
            .FullName = txtFullName.Text
            .Password = txtPassword.Text
            .IsSubAgent = cbIsSubAgent.Checked
            If cbIsSubAgent.Checked Then
                ' The subagent is copied only when the box is ticked; otherwise the user keeps its
                ' earlier value.
                .SubAgent_sysref = CStr(cmbSubagent.SelectedValue)
            End If

        End With

        Try
            If objStatus = ObjectStatus.Creating Then
                objUser.Insert()

            ElseIf objStatus = ObjectStatus.Editing Then
                objUser.Update()

            End If
            ' Only reached if Insert or Update did not throw; on failure the message is shown and
            ' the form stays open.
            ChangeControlMode(Me, ObjectStatus.Browsing, True)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cbIsSubAgent_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbIsSubAgent.CheckedChanged
        Try
            If cbIsSubAgent.Checked Then
                cmbSubagent.Enabled = True

                initSubAgentCombo()

                'Initialize Subagent
                If objUser IsNot Nothing Then cmbSubagent.SelectedValue = objUser.SubAgent_sysref

            Else
                cmbSubagent.Enabled = False
                ' Unticking clears the selection so no subagent stays shown.
                cmbSubagent.SelectedValue = Nothing

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtName.TextChanged
        ' Any casing of this name is normalised to upper case. Setting Text raises this event
        ' again, but it then matches and stops.
        If txtName.Text.ToUpper = "BRIVOBEX" Then
            txtName.Text = "BRIVOBEX"
        End If

        Me.txtPassword.Enabled = Not (txtName.Text = "BRIVOBEX")
    End Sub
End Class
