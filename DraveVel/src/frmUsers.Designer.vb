<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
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
        Me.txtPassword = New DraveVel.BRIVOBEXTextBox()
        Me.cbIsSubAgent = New System.Windows.Forms.CheckBox()
        Me.cmbSubagent = New DraveVel.BRIVOBEXComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.cmbActiveDirectory = New DraveVel.BRIVOBEXComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFullName = New DraveVel.BRIVOBEXTextBox()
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
        Me.txtName.MaxLength = 100
        Me.txtName.MaxLines = 0
        Me.txtName.Name = "txtName"
        Me.txtName.BRIVOBEXText = ""
        Me.txtName.Size = New System.Drawing.Size(105, 22)
        Me.txtName.TabIndex = 1
        Me.txtName.VisibleIn_Ignore = False
        Me.txtName.VisibleInBlank = True
        Me.txtName.VisibleInBrowsing = True
        Me.txtName.VisibleInCreating = True
        Me.txtName.VisibleInDisabled = True
        Me.txtName.VisibleInEditing = True
        '
        'txtPassword
        '
        Me.txtPassword.AlwaysTrimTextboxValue = True
        Me.txtPassword.EnabledIn_Ignore = False
        Me.txtPassword.EnabledInBlank = False
        Me.txtPassword.EnabledInBrowsing = False
        Me.txtPassword.EnabledInCreating = True
        Me.txtPassword.EnabledInDisabled = False
        Me.txtPassword.EnabledInEditing = True
        Me.txtPassword.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.HighlightTextOnFocus = False
        Me.txtPassword.Location = New System.Drawing.Point(275, 12)
        Me.txtPassword.MaxLines = 0
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.BRIVOBEXText = ""
        Me.txtPassword.Size = New System.Drawing.Size(105, 22)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.VisibleIn_Ignore = False
        Me.txtPassword.VisibleInBlank = True
        Me.txtPassword.VisibleInBrowsing = True
        Me.txtPassword.VisibleInCreating = True
        Me.txtPassword.VisibleInDisabled = True
        Me.txtPassword.VisibleInEditing = True
        '
        'cbIsSubAgent
        '
        Me.cbIsSubAgent.AutoSize = True
        Me.cbIsSubAgent.Location = New System.Drawing.Point(6, 66)
        Me.cbIsSubAgent.Name = "cbIsSubAgent"
        Me.cbIsSubAgent.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbIsSubAgent.Size = New System.Drawing.Size(95, 17)
        Me.cbIsSubAgent.TabIndex = 6
        Me.cbIsSubAgent.Text = "Is a TII/Broker"
        Me.cbIsSubAgent.UseVisualStyleBackColor = True
        '
        'cmbSubagent
        '
        Me.cmbSubagent.DropDownOnFocus = True
        Me.cmbSubagent.DropDownWidth_AutoSize = True
        Me.cmbSubagent.Enabled = False
        Me.cmbSubagent.EnabledIn_Ignore = False
        Me.cmbSubagent.EnabledInBlank = False
        Me.cmbSubagent.EnabledInBrowsing = False
        Me.cmbSubagent.EnabledInCreating = True
        Me.cmbSubagent.EnabledInDisabled = False
        Me.cmbSubagent.EnabledInEditing = True
        Me.cmbSubagent.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbSubagent.FormattingEnabled = True
        Me.cmbSubagent.Location = New System.Drawing.Point(108, 64)
        Me.cmbSubagent.Name = "cmbSubagent"
        Me.cmbSubagent.RdOnly = False
        Me.cmbSubagent.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbSubagent.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSubagent.Size = New System.Drawing.Size(150, 21)
        Me.cmbSubagent.TabIndex = 7
        Me.cmbSubagent.VisibleIn_Ignore = False
        Me.cmbSubagent.VisibleInBlank = True
        Me.cmbSubagent.VisibleInBrowsing = True
        Me.cmbSubagent.VisibleInCreating = True
        Me.cmbSubagent.VisibleInDisabled = True
        Me.cmbSubagent.VisibleInEditing = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(219, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(264, 89)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(57, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(323, 89)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(57, 24)
        Me.btnSubmit.TabIndex = 11
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'cmbActiveDirectory
        '
        Me.cmbActiveDirectory.DropDownOnFocus = True
        Me.cmbActiveDirectory.DropDownWidth_AutoSize = True
        Me.cmbActiveDirectory.Enabled = False
        Me.cmbActiveDirectory.EnabledIn_Ignore = False
        Me.cmbActiveDirectory.EnabledInBlank = False
        Me.cmbActiveDirectory.EnabledInBrowsing = False
        Me.cmbActiveDirectory.EnabledInCreating = True
        Me.cmbActiveDirectory.EnabledInDisabled = False
        Me.cmbActiveDirectory.EnabledInEditing = True
        Me.cmbActiveDirectory.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbActiveDirectory.FormattingEnabled = True
        Me.cmbActiveDirectory.Location = New System.Drawing.Point(108, 91)
        Me.cmbActiveDirectory.Name = "cmbActiveDirectory"
        Me.cmbActiveDirectory.RdOnly = False
        Me.cmbActiveDirectory.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbActiveDirectory.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbActiveDirectory.Size = New System.Drawing.Size(150, 21)
        Me.cmbActiveDirectory.TabIndex = 9
        Me.cmbActiveDirectory.VisibleIn_Ignore = False
        Me.cmbActiveDirectory.VisibleInBlank = True
        Me.cmbActiveDirectory.VisibleInBrowsing = True
        Me.cmbActiveDirectory.VisibleInCreating = True
        Me.cmbActiveDirectory.VisibleInDisabled = True
        Me.cmbActiveDirectory.VisibleInEditing = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Active Directory ID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Full Name"
        '
        'txtFullName
        '
        Me.txtFullName.AlwaysTrimTextboxValue = True
        Me.txtFullName.EnabledIn_Ignore = False
        Me.txtFullName.EnabledInBlank = False
        Me.txtFullName.EnabledInBrowsing = False
        Me.txtFullName.EnabledInCreating = True
        Me.txtFullName.EnabledInDisabled = False
        Me.txtFullName.EnabledInEditing = True
        Me.txtFullName.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFullName.HighlightTextOnFocus = False
        Me.txtFullName.Location = New System.Drawing.Point(108, 38)
        Me.txtFullName.MaxLength = 100
        Me.txtFullName.MaxLines = 0
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.BRIVOBEXText = ""
        Me.txtFullName.Size = New System.Drawing.Size(272, 22)
        Me.txtFullName.TabIndex = 5
        Me.txtFullName.VisibleIn_Ignore = False
        Me.txtFullName.VisibleInBlank = True
        Me.txtFullName.VisibleInBrowsing = True
        Me.txtFullName.VisibleInCreating = True
        Me.txtFullName.VisibleInDisabled = True
        Me.txtFullName.VisibleInEditing = True
        '
        'frmUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(382, 140)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFullName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbActiveDirectory)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbSubagent)
        Me.Controls.Add(Me.cbIsSubAgent)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtName)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(398, 178)
        Me.MinimumSize = New System.Drawing.Size(398, 178)
        Me.Name = "frmUsers"
        Me.Text = "User Definition"
        Me.Controls.SetChildIndex(Me.txtName, 0)
        Me.Controls.SetChildIndex(Me.txtPassword, 0)
        Me.Controls.SetChildIndex(Me.cbIsSubAgent, 0)
        Me.Controls.SetChildIndex(Me.cmbSubagent, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.btnSubmit, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.cmbActiveDirectory, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.txtFullName, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtName As BRIVOBEXTextBox
    Friend WithEvents txtPassword As BRIVOBEXTextBox
    Friend WithEvents cbIsSubAgent As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSubagent As BRIVOBEXComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents cmbActiveDirectory As BRIVOBEXComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFullName As BRIVOBEXTextBox
End Class
