<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePassword
    Inherits DraveVel.BRIVOBEXBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtName = New DraveVel.BRIVOBEXTextBox()
        Me.txtOldPassword = New DraveVel.BRIVOBEXTextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNewPassword = New DraveVel.BRIVOBEXTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtConfirmPassword = New DraveVel.BRIVOBEXTextBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.AlwaysTrimTextboxValue = True
        Me.txtName.EnabledIn_Ignore = False
        Me.txtName.EnabledInBlank = False
        Me.txtName.EnabledInBrowsing = False
        Me.txtName.EnabledInCreating = True
        Me.txtName.EnabledInDisabled = False
        Me.txtName.EnabledInEditing = True
        Me.txtName.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.HighlightTextOnFocus = False
        Me.txtName.Location = New System.Drawing.Point(108, 12)
        Me.txtName.MaxLines = 0
        Me.txtName.Name = "txtName"
        Me.txtName.BRIVOBEXText = ""
        Me.txtName.Size = New System.Drawing.Size(150, 22)
        Me.txtName.TabIndex = 1
        Me.txtName.VisibleIn_Ignore = False
        Me.txtName.VisibleInBlank = True
        Me.txtName.VisibleInBrowsing = True
        Me.txtName.VisibleInCreating = True
        Me.txtName.VisibleInDisabled = True
        Me.txtName.VisibleInEditing = True
        '
        'txtOldPassword
        '
        Me.txtOldPassword.AlwaysTrimTextboxValue = True
        Me.txtOldPassword.EnabledIn_Ignore = False
        Me.txtOldPassword.EnabledInBlank = False
        Me.txtOldPassword.EnabledInBrowsing = False
        Me.txtOldPassword.EnabledInCreating = True
        Me.txtOldPassword.EnabledInDisabled = False
        Me.txtOldPassword.EnabledInEditing = True
        Me.txtOldPassword.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOldPassword.HighlightTextOnFocus = False
        Me.txtOldPassword.Location = New System.Drawing.Point(108, 38)
        Me.txtOldPassword.MaxLines = 0
        Me.txtOldPassword.Name = "txtOldPassword"
        Me.txtOldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOldPassword.BRIVOBEXText = ""
        Me.txtOldPassword.Size = New System.Drawing.Size(150, 22)
        Me.txtOldPassword.TabIndex = 2
        Me.txtOldPassword.VisibleIn_Ignore = False
        Me.txtOldPassword.VisibleInBlank = True
        Me.txtOldPassword.VisibleInBrowsing = True
        Me.txtOldPassword.VisibleInCreating = True
        Me.txtOldPassword.VisibleInDisabled = True
        Me.txtOldPassword.VisibleInEditing = True
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(8, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(62, 13)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "User Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Old Password"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(277, 102)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(277, 78)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.TabIndex = 10
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "New Password"
        '
        'txtNewPassword
        '
        Me.txtNewPassword.AlwaysTrimTextboxValue = True
        Me.txtNewPassword.EnabledIn_Ignore = False
        Me.txtNewPassword.EnabledInBlank = False
        Me.txtNewPassword.EnabledInBrowsing = False
        Me.txtNewPassword.EnabledInCreating = True
        Me.txtNewPassword.EnabledInDisabled = False
        Me.txtNewPassword.EnabledInEditing = True
        Me.txtNewPassword.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewPassword.HighlightTextOnFocus = False
        Me.txtNewPassword.Location = New System.Drawing.Point(108, 79)
        Me.txtNewPassword.MaxLines = 0
        Me.txtNewPassword.Name = "txtNewPassword"
        Me.txtNewPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNewPassword.BRIVOBEXText = ""
        Me.txtNewPassword.Size = New System.Drawing.Size(150, 22)
        Me.txtNewPassword.TabIndex = 3
        Me.txtNewPassword.VisibleIn_Ignore = False
        Me.txtNewPassword.VisibleInBlank = True
        Me.txtNewPassword.VisibleInBrowsing = True
        Me.txtNewPassword.VisibleInCreating = True
        Me.txtNewPassword.VisibleInDisabled = True
        Me.txtNewPassword.VisibleInEditing = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Confirm Password"
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.AlwaysTrimTextboxValue = True
        Me.txtConfirmPassword.EnabledIn_Ignore = False
        Me.txtConfirmPassword.EnabledInBlank = False
        Me.txtConfirmPassword.EnabledInBrowsing = False
        Me.txtConfirmPassword.EnabledInCreating = True
        Me.txtConfirmPassword.EnabledInDisabled = False
        Me.txtConfirmPassword.EnabledInEditing = True
        Me.txtConfirmPassword.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfirmPassword.HighlightTextOnFocus = False
        Me.txtConfirmPassword.Location = New System.Drawing.Point(108, 105)
        Me.txtConfirmPassword.MaxLines = 0
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmPassword.BRIVOBEXText = ""
        Me.txtConfirmPassword.Size = New System.Drawing.Size(150, 22)
        Me.txtConfirmPassword.TabIndex = 4
        Me.txtConfirmPassword.VisibleIn_Ignore = False
        Me.txtConfirmPassword.VisibleInBlank = True
        Me.txtConfirmPassword.VisibleInBrowsing = True
        Me.txtConfirmPassword.VisibleInCreating = True
        Me.txtConfirmPassword.VisibleInDisabled = True
        Me.txtConfirmPassword.VisibleInEditing = True
        '
        'frmChangePassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(356, 162)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtConfirmPassword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtNewPassword)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtOldPassword)
        Me.Controls.Add(Me.txtName)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(372, 200)
        Me.MinimumSize = New System.Drawing.Size(372, 200)
        Me.Name = "frmChangePassword"
        Me.Text = "Change Password"
        Me.Controls.SetChildIndex(Me.txtName, 0)
        Me.Controls.SetChildIndex(Me.txtOldPassword, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.btnSubmit, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.txtNewPassword, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.txtConfirmPassword, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtName As BRIVOBEXTextBox
    Friend WithEvents txtOldPassword As BRIVOBEXTextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNewPassword As BRIVOBEXTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtConfirmPassword As BRIVOBEXTextBox
End Class
