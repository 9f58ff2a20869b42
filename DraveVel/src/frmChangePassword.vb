' Lets the signed-in user change their own password. The constructor loads that user's record by
' the session's SysRef and fills the read-only name box; if the account is refused, it only sets a
' flag, and the Load handler closes the form. Submit checks the old password against the session
' copy and requires a non-blank new password typed the same way twice. It then saves through
' Update and copies the new password back to the session before closing with OK.
Imports RalnoTor

Public Class frmChangePassword
    Dim objUser As RalnoTor.User
    ''' <summary>
    ''' Set while the constructor runs, because the form cannot close itself before it is shown;
    ''' frmChangePassword_Load acts on it.
    ''' </summary>
    Dim blnCloseOnLoad As Boolean = False

    Public Sub New()
        InitializeComponent()
        ChangeControlMode(Me, ObjectStatus.Editing, True)

        objUser = New User(False)
        objUser.Load(LoggedUser.CurrentUser.SysRef, DateTime.MinValue, False)

        PopulateUI()

    End Sub

    Private Sub PopulateUI()
        ' The name is shown for reference only; this dialog changes just the password.
        txtName.Enabled = False
        lblName.Enabled = False

        ' The BRIVOBEX account is refused and the dialog closes.
        If Not objUser.UserName = "BRIVOBEX" Then
            If Not objUser Is Nothing Then
                txtName.Text = objUser.UserName
            Else
                MessageBox.Show("Error loading user!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                blnCloseOnLoad = True
            End If
        Else
            MessageBox.Show("You may not change the BRIVOBEX password this way!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnCloseOnLoad = True
        End If
    End Sub

    Private Sub frmChangePassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If blnCloseOnLoad Then
            Me.Close()
        End If
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        ' Compared with the session's copy of the password, not with the record loaded in the
        ' constructor.
        If txtOldPassword.Text = LoggedUser.CurrentUser.Password Then
            ' Trim is used only for this test, so a value of only spaces is rejected, while an
            ' accepted password is stored exactly as typed.
            If txtNewPassword.Text.Trim <> "" Then
                If txtConfirmPassword.Text = txtNewPassword.Text Then
                    objUser.Password = txtNewPassword.Text

                    Try
                        objUser.Update()
                        ' Runs only after Update succeeds, so a failed save leaves the session
                        ' password unchanged and the form open for another try.
                        LoggedUser.CurrentUser.Password = objUser.Password

                        ChangeControlMode(Me, ObjectStatus.Browsing, True)
                        Me.DialogResult = DialogResult.OK
                        Me.Close()

                    Catch ex As Exception
                        MessageBox.Show("Error changing password: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try


                Else
                    MessageBox.Show("New password field does not match the confirm password field!", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Both new fields are cleared, but the old password is kept so the user only
                    ' retypes the new one.
                    txtNewPassword.Text = ""
                    txtConfirmPassword.Text = ""
                    Exit Sub
                End If
            Else
                MessageBox.Show("Please enter the new password!", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            MessageBox.Show("Current Password entered is incorrect!", "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
