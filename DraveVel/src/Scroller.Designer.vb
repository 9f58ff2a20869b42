<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Scroller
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
        Me.btnReset = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnStart = New DraveVel.BRIVOBEXButton(Me.components)
        Me.BrivobexNumberBox1 = New DraveVel.BRIVOBEXNumberBox()
        Me.lblTimer = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.White
        Me.btnReset.Enabled = False
        Me.btnReset.EnabledIn_Ignore = False
        Me.btnReset.EnabledInBlank = False
        Me.btnReset.EnabledInBrowsing = False
        Me.btnReset.EnabledInCreating = True
        Me.btnReset.EnabledInDisabled = False
        Me.btnReset.EnabledInEditing = True
        Me.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnReset.Location = New System.Drawing.Point(194, 12)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(68, 35)
        Me.btnReset.TabIndex = 3
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReset.UseVisualStyleBackColor = False
        Me.btnReset.VisibleIn_Ignore = False
        Me.btnReset.VisibleInBlank = True
        Me.btnReset.VisibleInBrowsing = True
        Me.btnReset.VisibleInCreating = True
        Me.btnReset.VisibleInDisabled = True
        Me.btnReset.VisibleInEditing = True
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.White
        Me.btnStart.EnabledIn_Ignore = False
        Me.btnStart.EnabledInBlank = False
        Me.btnStart.EnabledInBrowsing = False
        Me.btnStart.EnabledInCreating = True
        Me.btnStart.EnabledInDisabled = False
        Me.btnStart.EnabledInEditing = True
        Me.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnStart.Location = New System.Drawing.Point(123, 12)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(68, 35)
        Me.btnStart.TabIndex = 2
        Me.btnStart.Text = "Start"
        Me.btnStart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnStart.UseVisualStyleBackColor = False
        Me.btnStart.VisibleIn_Ignore = False
        Me.btnStart.VisibleInBlank = True
        Me.btnStart.VisibleInBrowsing = True
        Me.btnStart.VisibleInCreating = True
        Me.btnStart.VisibleInDisabled = True
        Me.btnStart.VisibleInEditing = True
        '
        'BrivobexNumberBox1
        '
        Me.BrivobexNumberBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BrivobexNumberBox1.EnabledIn_Ignore = False
        Me.BrivobexNumberBox1.EnabledInBlank = False
        Me.BrivobexNumberBox1.EnabledInBrowsing = False
        Me.BrivobexNumberBox1.EnabledInCreating = True
        Me.BrivobexNumberBox1.EnabledInDisabled = False
        Me.BrivobexNumberBox1.EnabledInEditing = True
        Me.BrivobexNumberBox1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexNumberBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.BrivobexNumberBox1.Location = New System.Drawing.Point(17, 12)
        Me.BrivobexNumberBox1.Name = "BrivobexNumberBox1"
        Me.BrivobexNumberBox1.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.BrivobexNumberBox1.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.BrivobexNumberBox1.RemoveTrailingZeroes = False
        Me.BrivobexNumberBox1.brivobexAbsoluteValue = False
        Me.BrivobexNumberBox1.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.BrivobexNumberBox1.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.BrivobexNumberBox1.brivobexMaxChars = 32767
        Me.BrivobexNumberBox1.brivobexMaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BrivobexNumberBox1.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.BrivobexNumberBox1.brivobexReadOnly = False
        Me.BrivobexNumberBox1.brivobexText = "0"
        Me.BrivobexNumberBox1.brivobexToolTip = ""
        Me.BrivobexNumberBox1.Size = New System.Drawing.Size(100, 35)
        Me.BrivobexNumberBox1.TabIndex = 1
        Me.BrivobexNumberBox1.Text = "0"
        Me.BrivobexNumberBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BrivobexNumberBox1.VisibleIn_Ignore = False
        Me.BrivobexNumberBox1.VisibleInBlank = True
        Me.BrivobexNumberBox1.VisibleInBrowsing = True
        Me.BrivobexNumberBox1.VisibleInCreating = True
        Me.BrivobexNumberBox1.VisibleInDisabled = True
        Me.BrivobexNumberBox1.VisibleInEditing = True
        '
        'lblTimer
        '
        Me.lblTimer.AutoSize = True
        Me.lblTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimer.Location = New System.Drawing.Point(298, 18)
        Me.lblTimer.Name = "lblTimer"
        Me.lblTimer.Size = New System.Drawing.Size(78, 25)
        Me.lblTimer.TabIndex = 4
        Me.lblTimer.Text = "Timer: "
        Me.lblTimer.Visible = False
        '
        'Scroller
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(675, 359)
        Me.Controls.Add(Me.lblTimer)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.BrivobexNumberBox1)
        Me.Name = "Scroller"
        Me.Text = "Scroller"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrivobexNumberBox1 As BRIVOBEXNumberBox
    Friend WithEvents btnStart As DraveVel.BRIVOBEXButton
    Friend WithEvents btnReset As DraveVel.BRIVOBEXButton
    Friend WithEvents lblTimer As System.Windows.Forms.Label
End Class
