<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InsertUserRoleMembership
    Inherits BRIVOBEXBaseForm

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
        Me.cmbSelect = New DraveVel.BRIVOBEXComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.lblSelect = New System.Windows.Forms.Label()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbSelect
        '
        Me.cmbSelect.DropDownOnFocus = True
        Me.cmbSelect.DropDownWidth_AutoSize = True
        Me.cmbSelect.EnabledIn_Ignore = False
        Me.cmbSelect.EnabledInBlank = False
        Me.cmbSelect.EnabledInBrowsing = False
        Me.cmbSelect.EnabledInCreating = True
        Me.cmbSelect.EnabledInDisabled = False
        Me.cmbSelect.EnabledInEditing = True
        Me.cmbSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbSelect.FormattingEnabled = True
        Me.cmbSelect.Location = New System.Drawing.Point(80, 14)
        Me.cmbSelect.Name = "cmbSelect"
        Me.cmbSelect.RdOnly = False
        Me.cmbSelect.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbSelect.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSelect.Size = New System.Drawing.Size(255, 21)
        Me.cmbSelect.TabIndex = 1
        Me.cmbSelect.VisibleIn_Ignore = False
        Me.cmbSelect.VisibleInBlank = True
        Me.cmbSelect.VisibleInBrowsing = True
        Me.cmbSelect.VisibleInCreating = True
        Me.cmbSelect.VisibleInDisabled = True
        Me.cmbSelect.VisibleInEditing = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(370, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(370, 12)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.TabIndex = 8
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Location = New System.Drawing.Point(25, 17)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(49, 13)
        Me.lblSelect.TabIndex = 10
        Me.lblSelect.Text = "Select...."
        '
        'InsertUserRoleMembership
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(457, 91)
        Me.Controls.Add(Me.lblSelect)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.cmbSelect)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Name = "InsertUserRoleMembership"
        Me.Text = "Assign Role"
        Me.Controls.SetChildIndex(Me.cmbSelect, 0)
        Me.Controls.SetChildIndex(Me.btnSubmit, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.lblSelect, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSelect As DraveVel.BRIVOBEXComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
End Class
