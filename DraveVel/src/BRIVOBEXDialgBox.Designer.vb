<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXDialgBox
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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pnlButtons = New DraveVel.BRIVOBEXPanel()
        Me.btnOK = New DraveVel.BRIVOBEXButton(Me.components)
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.Black
        Me.lblMessage.Location = New System.Drawing.Point(12, 27)
        Me.lblMessage.MaximumSize = New System.Drawing.Size(343, 0)
        Me.lblMessage.MinimumSize = New System.Drawing.Size(335, 80)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(335, 80)
        Me.lblMessage.TabIndex = 43
        Me.lblMessage.Text = "Message content of the messagebox"
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.Color.Transparent
        Me.pnlButtons.BorderColor = System.Drawing.Color.Black
        Me.pnlButtons.BorderWidth = 1
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.CustomBorder = True
        Me.pnlButtons.Location = New System.Drawing.Point(0, 128)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(467, 55)
        Me.pnlButtons.TabIndex = 0
        Me.pnlButtons.TransparentClicks = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DisableDuringClick = False
        Me.btnOK.EnabledIn_Ignore = False
        Me.btnOK.EnabledInBlank = False
        Me.btnOK.EnabledInBrowsing = False
        Me.btnOK.EnabledInCreating = True
        Me.btnOK.EnabledInDisabled = False
        Me.btnOK.EnabledInEditing = True
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Location = New System.Drawing.Point(381, 18)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = " OK"
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOK.UseVisualStyleBackColor = False
        Me.btnOK.VisibleIn_Ignore = False
        Me.btnOK.VisibleInBlank = True
        Me.btnOK.VisibleInBrowsing = True
        Me.btnOK.VisibleInCreating = True
        Me.btnOK.VisibleInDisabled = True
        Me.btnOK.VisibleInEditing = True
        '
        'BRIVOBEXDialgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 185)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "BRIVOBEXDialgBox"
        Me.Text = "BRIVOBEXDialgBox"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlButtons As DraveVel.BRIVOBEXPanel
    Friend WithEvents btnOK As DraveVel.BRIVOBEXButton
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
