<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactDetails
    Inherits DraveVel.BRIVOBEXBaseForm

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
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtValue = New DraveVel.BRIVOBEXTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDesc = New DraveVel.BRIVOBEXComboBox()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.txtComments = New DraveVel.BRIVOBEXTextBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSubmit
        '
        Me.btnSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSubmit.Location = New System.Drawing.Point(381, 114)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.TabIndex = 35
        Me.btnSubmit.Text = "Submit"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(381, 143)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 36
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.AlwaysTrimTextboxValue = True
        Me.txtValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.EnabledIn_Ignore = False
        Me.txtValue.EnabledInBlank = False
        Me.txtValue.EnabledInBrowsing = False
        Me.txtValue.EnabledInCreating = True
        Me.txtValue.EnabledInDisabled = False
        Me.txtValue.EnabledInEditing = True
        Me.txtValue.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValue.HighlightTextOnFocus = False
        Me.txtValue.Location = New System.Drawing.Point(101, 75)
        Me.txtValue.MaxLines = 0
        Me.txtValue.Multiline = True
        Me.txtValue.Name = "txtValue"
        Me.txtValue.BRIVOBEXText = ""
        Me.txtValue.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtValue.Size = New System.Drawing.Size(266, 91)
        Me.txtValue.TabIndex = 34
        Me.txtValue.VisibleIn_Ignore = False
        Me.txtValue.VisibleInBlank = True
        Me.txtValue.VisibleInBrowsing = True
        Me.txtValue.VisibleInCreating = True
        Me.txtValue.VisibleInDisabled = True
        Me.txtValue.VisibleInEditing = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(32, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Description"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Value"
        '
        'cmbDesc
        '
        Me.cmbDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDesc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbDesc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbDesc.DropDownOnFocus = True
        Me.cmbDesc.DropDownWidth_AutoSize = True
        Me.cmbDesc.EnabledIn_Ignore = False
        Me.cmbDesc.EnabledInBlank = False
        Me.cmbDesc.EnabledInBrowsing = False
        Me.cmbDesc.EnabledInCreating = True
        Me.cmbDesc.EnabledInDisabled = False
        Me.cmbDesc.EnabledInEditing = True
        Me.cmbDesc.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbDesc.FormattingEnabled = True
        Me.cmbDesc.Location = New System.Drawing.Point(101, 20)
        Me.cmbDesc.Name = "cmbDesc"
        Me.cmbDesc.RdOnly = False
        Me.cmbDesc.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbDesc.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDesc.Size = New System.Drawing.Size(266, 21)
        Me.cmbDesc.TabIndex = 33
        Me.cmbDesc.VisibleIn_Ignore = False
        Me.cmbDesc.VisibleInBlank = True
        Me.cmbDesc.VisibleInBrowsing = True
        Me.cmbDesc.VisibleInCreating = True
        Me.cmbDesc.VisibleInDisabled = True
        Me.cmbDesc.VisibleInEditing = True
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.Location = New System.Drawing.Point(32, 50)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(61, 13)
        Me.lblComments.TabIndex = 37
        Me.lblComments.Text = "Comments"
        Me.lblComments.Visible = False
        '
        'txtComments
        '
        Me.txtComments.AlwaysTrimTextboxValue = True
        Me.txtComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.EnabledIn_Ignore = False
        Me.txtComments.EnabledInBlank = False
        Me.txtComments.EnabledInBrowsing = False
        Me.txtComments.EnabledInCreating = True
        Me.txtComments.EnabledInDisabled = False
        Me.txtComments.EnabledInEditing = True
        Me.txtComments.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.HighlightTextOnFocus = False
        Me.txtComments.Location = New System.Drawing.Point(101, 47)
        Me.txtComments.MaxLines = 0
        Me.txtComments.Name = "txtComments"
        Me.txtComments.BRIVOBEXText = ""
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(266, 22)
        Me.txtComments.TabIndex = 38
        Me.txtComments.Visible = False
        Me.txtComments.VisibleIn_Ignore = False
        Me.txtComments.VisibleInBlank = True
        Me.txtComments.VisibleInBrowsing = True
        Me.txtComments.VisibleInCreating = True
        Me.txtComments.VisibleInDisabled = True
        Me.txtComments.VisibleInEditing = True
        '
        'frmContactDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 198)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.cmbDesc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnCancel)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(476, 193)
        Me.Name = "frmContactDetails"
        Me.Text = "Contact Details"
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnSubmit, 0)
        Me.Controls.SetChildIndex(Me.txtValue, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbDesc, 0)
        Me.Controls.SetChildIndex(Me.txtComments, 0)
        Me.Controls.SetChildIndex(Me.lblComments, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtValue As DraveVel.BRIVOBEXTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDesc As DraveVel.BRIVOBEXComboBox
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtComments As DraveVel.BRIVOBEXTextBox
End Class
