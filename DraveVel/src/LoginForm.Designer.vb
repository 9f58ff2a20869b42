<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
    Inherits DraveVel.BRIVOBEXBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents UsernameTextBox As DraveVel.BRIVOBEXTextBox
    Friend WithEvents PasswordTextBox As DraveVel.BRIVOBEXTextBox
    Friend WithEvents OK As DraveVel.BRIVOBEXButton
    Friend WithEvents Cancel As DraveVel.BRIVOBEXButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.UsernameTextBox = New DraveVel.BRIVOBEXTextBox()
        Me.PasswordTextBox = New DraveVel.BRIVOBEXTextBox()
        Me.OK = New DraveVel.BRIVOBEXButton(Me.components)
        Me.Cancel = New DraveVel.BRIVOBEXButton(Me.components)
        Me.lblAuthenticated = New System.Windows.Forms.Label()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(448, 268)
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'UsernameTextBox
        '
        Me.UsernameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.UsernameTextBox.EnabledIn_Ignore = False
        Me.UsernameTextBox.EnabledInBlank = False
        Me.UsernameTextBox.EnabledInBrowsing = False
        Me.UsernameTextBox.EnabledInCreating = True
        Me.UsernameTextBox.EnabledInDisabled = False
        Me.UsernameTextBox.EnabledInEditing = True
        Me.UsernameTextBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UsernameTextBox.HighlightTextOnFocus = False
        Me.UsernameTextBox.HintDetails.HintText = "Username"
        Me.UsernameTextBox.Location = New System.Drawing.Point(237, 47)
        Me.UsernameTextBox.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.UsernameTextBox.MaxLines = 0
        Me.UsernameTextBox.Name = "UsernameTextBox"
        Me.UsernameTextBox.BRIVOBEXText = ""
        Me.UsernameTextBox.Size = New System.Drawing.Size(184, 29)
        Me.UsernameTextBox.TabIndex = 1
        Me.UsernameTextBox.VisibleIn_Ignore = False
        Me.UsernameTextBox.VisibleInBlank = True
        Me.UsernameTextBox.VisibleInBrowsing = True
        Me.UsernameTextBox.VisibleInCreating = True
        Me.UsernameTextBox.VisibleInDisabled = True
        Me.UsernameTextBox.VisibleInEditing = True
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.AcceptsReturn = True
        Me.PasswordTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PasswordTextBox.EnabledIn_Ignore = False
        Me.PasswordTextBox.EnabledInBlank = False
        Me.PasswordTextBox.EnabledInBrowsing = False
        Me.PasswordTextBox.EnabledInCreating = True
        Me.PasswordTextBox.EnabledInDisabled = False
        Me.PasswordTextBox.EnabledInEditing = True
        Me.PasswordTextBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordTextBox.HighlightTextOnFocus = False
        Me.PasswordTextBox.HintDetails.HintText = "Password"
        Me.PasswordTextBox.Location = New System.Drawing.Point(237, 94)
        Me.PasswordTextBox.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.PasswordTextBox.MaxLines = 0
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.PasswordTextBox.BRIVOBEXText = ""
        Me.PasswordTextBox.Size = New System.Drawing.Size(184, 29)
        Me.PasswordTextBox.TabIndex = 3
        Me.PasswordTextBox.VisibleIn_Ignore = False
        Me.PasswordTextBox.VisibleInBlank = True
        Me.PasswordTextBox.VisibleInBrowsing = True
        Me.PasswordTextBox.VisibleInCreating = True
        Me.PasswordTextBox.VisibleInDisabled = True
        Me.PasswordTextBox.VisibleInEditing = True
        '
        'OK
        '
        Me.OK.BackColor = System.Drawing.Color.Transparent
        Me.OK.EnabledIn_Ignore = False
        Me.OK.EnabledInBlank = False
        Me.OK.EnabledInBrowsing = False
        Me.OK.EnabledInCreating = True
        Me.OK.EnabledInDisabled = False
        Me.OK.EnabledInEditing = True
        Me.OK.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.OK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DimGray
        Me.OK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK.ForeColor = System.Drawing.Color.Gold
        Me.OK.Location = New System.Drawing.Point(238, 165)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(82, 37)
        Me.OK.TabIndex = 4
        Me.OK.Text = "&OK"
        Me.OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.OK.UseVisualStyleBackColor = False
        Me.OK.VisibleIn_Ignore = False
        Me.OK.VisibleInBlank = True
        Me.OK.VisibleInBrowsing = True
        Me.OK.VisibleInCreating = True
        Me.OK.VisibleInDisabled = True
        Me.OK.VisibleInEditing = True
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.EnabledIn_Ignore = False
        Me.Cancel.EnabledInBlank = False
        Me.Cancel.EnabledInBrowsing = False
        Me.Cancel.EnabledInCreating = True
        Me.Cancel.EnabledInDisabled = False
        Me.Cancel.EnabledInEditing = True
        Me.Cancel.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Cancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.DimGray
        Me.Cancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel.ForeColor = System.Drawing.Color.Gold
        Me.Cancel.Location = New System.Drawing.Point(339, 165)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(82, 37)
        Me.Cancel.TabIndex = 5
        Me.Cancel.Text = "&Cancel"
        Me.Cancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Cancel.UseVisualStyleBackColor = False
        Me.Cancel.VisibleIn_Ignore = False
        Me.Cancel.VisibleInBlank = True
        Me.Cancel.VisibleInBrowsing = True
        Me.Cancel.VisibleInCreating = True
        Me.Cancel.VisibleInDisabled = True
        Me.Cancel.VisibleInEditing = True
        '
        'lblAuthenticated
        '
        Me.lblAuthenticated.AutoSize = True
        Me.lblAuthenticated.BackColor = System.Drawing.Color.Transparent
        Me.lblAuthenticated.ForeColor = System.Drawing.Color.Gold
        Me.lblAuthenticated.Location = New System.Drawing.Point(235, 137)
        Me.lblAuthenticated.Name = "lblAuthenticated"
        Me.lblAuthenticated.Size = New System.Drawing.Size(25, 13)
        Me.lblAuthenticated.TabIndex = 8
        Me.lblAuthenticated.Text = "OK:"
        Me.lblAuthenticated.Visible = False
        '
        'LoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(448, 289)
        Me.Controls.Add(Me.lblAuthenticated)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.UsernameTextBox)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LoginForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Login"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Controls.SetChildIndex(Me.LogoPictureBox, 0)
        Me.Controls.SetChildIndex(Me.UsernameTextBox, 0)
        Me.Controls.SetChildIndex(Me.PasswordTextBox, 0)
        Me.Controls.SetChildIndex(Me.OK, 0)
        Me.Controls.SetChildIndex(Me.Cancel, 0)
        Me.Controls.SetChildIndex(Me.lblAuthenticated, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAuthenticated As System.Windows.Forms.Label
End Class
