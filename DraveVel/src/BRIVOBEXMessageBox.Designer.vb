<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXMessageBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pnlButtons = New DraveVel.BRIVOBEXPanel()
        Me.btn1 = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btn2 = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btn3 = New DraveVel.BRIVOBEXButton(Me.components)
        Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(15, 27)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 44
        Me.picIcon.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
        Me.lblMessage.Location = New System.Drawing.Point(60, 20)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(395, 100)
        Me.lblMessage.TabIndex = 43
        Me.lblMessage.Text = "Message content of the messagebox"
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.Transparent
        Me.pnlButtons.BorderColor = System.Drawing.Color.Black
        Me.pnlButtons.BorderWidth = 1
        Me.pnlButtons.Controls.Add(Me.btn1)
        Me.pnlButtons.Controls.Add(Me.btn2)
        Me.pnlButtons.Controls.Add(Me.btn3)
        Me.pnlButtons.CustomBorder = True
        Me.pnlButtons.Location = New System.Drawing.Point(0, 128)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(467, 55)
        Me.pnlButtons.TabIndex = 0
        Me.pnlButtons.TransparentClicks = False
        '
        'btn1
        '
        Me.btn1.DisableDuringClick = False
        Me.btn1.EnabledIn_Ignore = True
        Me.btn1.EnabledInBlank = True
        Me.btn1.EnabledInBrowsing = True
        Me.btn1.EnabledInCreating = True
        Me.btn1.EnabledInDisabled = True
        Me.btn1.EnabledInEditing = True
        Me.btn1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn1.Location = New System.Drawing.Point(191, 18)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(85, 24)
        Me.btn1.TabIndex = 0
        Me.btn1.UseVisualStyleBackColor = False
        Me.btn1.VisibleIn_Ignore = True
        Me.btn1.VisibleInBlank = True
        Me.btn1.VisibleInBrowsing = True
        Me.btn1.VisibleInCreating = True
        Me.btn1.VisibleInDisabled = True
        Me.btn1.VisibleInEditing = True
        '
        'btn2
        '
        Me.btn2.DisableDuringClick = False
        Me.btn2.EnabledIn_Ignore = True
        Me.btn2.EnabledInBlank = True
        Me.btn2.EnabledInBrowsing = True
        Me.btn2.EnabledInCreating = True
        Me.btn2.EnabledInDisabled = True
        Me.btn2.EnabledInEditing = True
        Me.btn2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn2.Location = New System.Drawing.Point(281, 18)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(85, 24)
        Me.btn2.TabIndex = 1
        Me.btn2.UseVisualStyleBackColor = False
        Me.btn2.VisibleIn_Ignore = True
        Me.btn2.VisibleInBlank = True
        Me.btn2.VisibleInBrowsing = True
        Me.btn2.VisibleInCreating = True
        Me.btn2.VisibleInDisabled = True
        Me.btn2.VisibleInEditing = True
        '
        'btn3
        '
        Me.btn3.DisableDuringClick = False
        Me.btn3.EnabledIn_Ignore = True
        Me.btn3.EnabledInBlank = True
        Me.btn3.EnabledInBrowsing = True
        Me.btn3.EnabledInCreating = True
        Me.btn3.EnabledInDisabled = True
        Me.btn3.EnabledInEditing = True
        Me.btn3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn3.Location = New System.Drawing.Point(371, 18)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(85, 24)
        Me.btn3.TabIndex = 2
        Me.btn3.UseVisualStyleBackColor = False
        Me.btn3.VisibleIn_Ignore = True
        Me.btn3.VisibleInBlank = True
        Me.btn3.VisibleInBrowsing = True
        Me.btn3.VisibleInCreating = True
        Me.btn3.VisibleInDisabled = True
        Me.btn3.VisibleInEditing = True
        '
        'tmrTimeout
        '
        Me.tmrTimeout.Interval = 1000
        '
        'BRIVOBEXMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 183)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BRIVOBEXMessageBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BRIVOBEXMessageBox"
        Me.TopMost = True
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As DraveVel.BRIVOBEXPanel
    Friend WithEvents btn1 As DraveVel.BRIVOBEXButton
    Friend WithEvents btn2 As DraveVel.BRIVOBEXButton
    Friend WithEvents btn3 As DraveVel.BRIVOBEXButton
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
End Class
