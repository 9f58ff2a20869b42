<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXInputBox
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
        Me.InputBox = New DraveVel.BRIVOBEXTextBox()
        Me.btnOK = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnCancel = New DraveVel.BRIVOBEXButton(Me.components)
        Me.Label = New System.Windows.Forms.Label()
        Me.InputDateBox = New DraveVel.BRIVOBEXDateBox(Me.components)
        Me.InputNumBox = New DraveVel.BRIVOBEXNumberBox()
        Me.InputComboBox = New DraveVel.BRIVOBEXComboBox()
        CType(Me.InputDateBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'InputBox
        '
        Me.InputBox.AlwaysTrimTextboxValue = True
        Me.InputBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.InputBox.ChangeColorsOnFocus = True
        Me.InputBox.EnabledIn_Ignore = False
        Me.InputBox.EnabledInBlank = False
        Me.InputBox.EnabledInBrowsing = False
        Me.InputBox.EnabledInCreating = True
        Me.InputBox.EnabledInDisabled = False
        Me.InputBox.EnabledInEditing = True
        Me.InputBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputBox.HighlightTextOnFocus = False
        Me.InputBox.Location = New System.Drawing.Point(21, 54)
        Me.InputBox.MaxLines = 0
        Me.InputBox.Name = "InputBox"
        Me.InputBox.BRIVOBEXText = ""
        Me.InputBox.Size = New System.Drawing.Size(364, 29)
        Me.InputBox.TabIndex = 0
        Me.InputBox.Visible = False
        Me.InputBox.VisibleIn_Ignore = True
        Me.InputBox.VisibleInBlank = True
        Me.InputBox.VisibleInBrowsing = True
        Me.InputBox.VisibleInCreating = True
        Me.InputBox.VisibleInDisabled = True
        Me.InputBox.VisibleInEditing = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DisableDuringClick = False
        Me.btnOK.EnabledIn_Ignore = False
        Me.btnOK.EnabledInBlank = False
        Me.btnOK.EnabledInBrowsing = False
        Me.btnOK.EnabledInCreating = True
        Me.btnOK.EnabledInDisabled = False
        Me.btnOK.EnabledInEditing = True
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(229, 104)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = " OK"
        Me.btnOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.VisibleIn_Ignore = False
        Me.btnOK.VisibleInBlank = True
        Me.btnOK.VisibleInBrowsing = True
        Me.btnOK.VisibleInCreating = True
        Me.btnOK.VisibleInDisabled = True
        Me.btnOK.VisibleInEditing = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.DisableDuringClick = False
        Me.btnCancel.EnabledIn_Ignore = False
        Me.btnCancel.EnabledInBlank = False
        Me.btnCancel.EnabledInBrowsing = False
        Me.btnCancel.EnabledInCreating = True
        Me.btnCancel.EnabledInDisabled = False
        Me.btnCancel.EnabledInEditing = True
        Me.btnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(310, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = " Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisibleIn_Ignore = False
        Me.btnCancel.VisibleInBlank = True
        Me.btnCancel.VisibleInBrowsing = True
        Me.btnCancel.VisibleInCreating = True
        Me.btnCancel.VisibleInDisabled = True
        Me.btnCancel.VisibleInEditing = True
        '
        'Label
        '
        Me.Label.AutoSize = True
        Me.Label.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.Location = New System.Drawing.Point(18, 25)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(35, 15)
        Me.Label.TabIndex = 3
        Me.Label.Text = "Label"
        '
        'InputDateBox
        '
        Me.InputDateBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InputDateBox.DateTime = New Date(2009, 5, 12, 18, 6, 24, 248)
        Me.InputDateBox.EnabledIn_Ignore = False
        Me.InputDateBox.EnabledInBlank = False
        Me.InputDateBox.EnabledInBrowsing = False
        Me.InputDateBox.EnabledInCreating = True
        Me.InputDateBox.EnabledInDisabled = False
        Me.InputDateBox.EnabledInEditing = True
        Me.InputDateBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputDateBox.FormatString = "dd/MM/yyyy"
        Me.InputDateBox.Location = New System.Drawing.Point(21, 54)
        Me.InputDateBox.MaskInput = "{LOC}dd/mm/yyyy"
        Me.InputDateBox.Name = "InputDateBox"
        Me.InputDateBox.RdOnly = False
        Me.InputDateBox.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.InputDateBox.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.InputDateBox.BRIVOBEXBackColor = System.Drawing.SystemColors.Window
        Me.InputDateBox.BRIVOBEXValue = New Date(2009, 5, 12, 18, 6, 24, 248)
        Me.InputDateBox.Size = New System.Drawing.Size(364, 31)
        Me.InputDateBox.TabIndex = 4
        Me.InputDateBox.Value = New Date(2009, 5, 12, 18, 6, 24, 248)
        Me.InputDateBox.Visible = False
        Me.InputDateBox.VisibleIn_Ignore = False
        Me.InputDateBox.VisibleInBlank = False
        Me.InputDateBox.VisibleInBrowsing = False
        Me.InputDateBox.VisibleInCreating = False
        Me.InputDateBox.VisibleInDisabled = False
        Me.InputDateBox.VisibleInEditing = False
        '
        'InputNumBox
        '
        Me.InputNumBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InputNumBox.BackColor = System.Drawing.SystemColors.Window
        Me.InputNumBox.CustomRate = 10
        Me.InputNumBox.EnabledIn_Ignore = False
        Me.InputNumBox.EnabledInBlank = False
        Me.InputNumBox.EnabledInBrowsing = False
        Me.InputNumBox.EnabledInCreating = True
        Me.InputNumBox.EnabledInDisabled = False
        Me.InputNumBox.EnabledInEditing = True
        Me.InputNumBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputNumBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.InputNumBox.Location = New System.Drawing.Point(21, 54)
        Me.InputNumBox.Name = "InputNumBox"
        Me.InputNumBox.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.InputNumBox.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.InputNumBox.RemoveTrailingZeroes = False
        Me.InputNumBox.brivobexAbsoluteValue = False
        Me.InputNumBox.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.InputNumBox.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.InputNumBox.brivobexMaxChars = 32767
        Me.InputNumBox.brivobexMaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.InputNumBox.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.InputNumBox.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.MONEY
        Me.InputNumBox.brivobexReadOnly = False
        Me.InputNumBox.brivobexText = "0.00"
        Me.InputNumBox.brivobexToolTip = ""
        Me.InputNumBox.Size = New System.Drawing.Size(364, 29)
        Me.InputNumBox.TabIndex = 5
        Me.InputNumBox.Text = "0.00"
        Me.InputNumBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.InputNumBox.Visible = False
        Me.InputNumBox.VisibleIn_Ignore = True
        Me.InputNumBox.VisibleInBlank = True
        Me.InputNumBox.VisibleInBrowsing = True
        Me.InputNumBox.VisibleInCreating = True
        Me.InputNumBox.VisibleInDisabled = True
        Me.InputNumBox.VisibleInEditing = True
        '
        'InputComboBox
        '
        Me.InputComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InputComboBox.DropDownOnFocus = True
        Me.InputComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.InputComboBox.DropDownWidth_AutoSize = True
        Me.InputComboBox.EnabledIn_Ignore = False
        Me.InputComboBox.EnabledInBlank = False
        Me.InputComboBox.EnabledInBrowsing = False
        Me.InputComboBox.EnabledInCreating = True
        Me.InputComboBox.EnabledInDisabled = False
        Me.InputComboBox.EnabledInEditing = True
        Me.InputComboBox.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.InputComboBox.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputComboBox.FormattingEnabled = True
        Me.InputComboBox.Location = New System.Drawing.Point(21, 54)
        Me.InputComboBox.Name = "InputComboBox"
        Me.InputComboBox.RdOnly = False
        Me.InputComboBox.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.InputComboBox.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.InputComboBox.Size = New System.Drawing.Size(364, 29)
        Me.InputComboBox.TabIndex = 6
        Me.InputComboBox.VisibleIn_Ignore = False
        Me.InputComboBox.VisibleInBlank = True
        Me.InputComboBox.VisibleInBrowsing = True
        Me.InputComboBox.VisibleInCreating = True
        Me.InputComboBox.VisibleInDisabled = True
        Me.InputComboBox.VisibleInEditing = True
        '
        'BRIVOBEXInputBox
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(404, 152)
        Me.Controls.Add(Me.InputComboBox)
        Me.Controls.Add(Me.InputNumBox)
        Me.Controls.Add(Me.InputDateBox)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.InputBox)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimumSize = New System.Drawing.Size(420, 150)
        Me.Name = "BRIVOBEXInputBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.InputDateBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InputBox As DraveVel.BRIVOBEXTextBox
    Friend WithEvents btnOK As DraveVel.BRIVOBEXButton
    Friend WithEvents btnCancel As DraveVel.BRIVOBEXButton
    Friend WithEvents Label As System.Windows.Forms.Label
    Friend WithEvents InputDateBox As DraveVel.BRIVOBEXDateBox
    Friend WithEvents InputNumBox As DraveVel.BRIVOBEXNumberBox
    Friend WithEvents InputComboBox As DraveVel.BRIVOBEXComboBox
End Class
