<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXCalculator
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXCalculator))
        Me.UltraCalculator1 = New Infragistics.Win.UltraWinEditors.UltraWinCalc.UltraCalculator()
        Me.btnAccept = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnCancel = New DraveVel.BRIVOBEXButton(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UltraCalculator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraCalculator1
        '
        Me.UltraCalculator1.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.UltraCalculator1.Location = New System.Drawing.Point(12, 14)
        Me.UltraCalculator1.Name = "UltraCalculator1"
        Me.UltraCalculator1.Size = New System.Drawing.Size(256, 216)
        Me.UltraCalculator1.TabIndex = 1
        Me.UltraCalculator1.Text = "0."
        '
        'btnAccept
        '
        Me.btnAccept.EnabledIn_Ignore = False
        Me.btnAccept.EnabledInBlank = False
        Me.btnAccept.EnabledInBrowsing = False
        Me.btnAccept.EnabledInCreating = True
        Me.btnAccept.EnabledInDisabled = False
        Me.btnAccept.EnabledInEditing = True
        Me.btnAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAccept.ForeColor = System.Drawing.Color.ForestGreen
        Me.btnAccept.Location = New System.Drawing.Point(104, 236)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(162, 28)
        Me.btnAccept.TabIndex = 2
        Me.btnAccept.Text = "Close && Submit Result"
        Me.btnAccept.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip.SetToolTip(Me.btnAccept, "Ctrl + Enter")
        Me.btnAccept.UseVisualStyleBackColor = True
        Me.btnAccept.VisibleIn_Ignore = False
        Me.btnAccept.VisibleInBlank = True
        Me.btnAccept.VisibleInBrowsing = True
        Me.btnAccept.VisibleInCreating = True
        Me.btnAccept.VisibleInDisabled = True
        Me.btnAccept.VisibleInEditing = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.EnabledIn_Ignore = False
        Me.btnCancel.EnabledInBlank = False
        Me.btnCancel.EnabledInBrowsing = False
        Me.btnCancel.EnabledInCreating = True
        Me.btnCancel.EnabledInDisabled = False
        Me.btnCancel.EnabledInEditing = True
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(12, 236)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 28)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisibleIn_Ignore = False
        Me.btnCancel.VisibleInBlank = True
        Me.btnCancel.VisibleInBrowsing = True
        Me.btnCancel.VisibleInCreating = True
        Me.btnCancel.VisibleInDisabled = True
        Me.btnCancel.VisibleInEditing = True
        '
        'BRIVOBEXCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(269, 290)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.UltraCalculator1)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(285, 328)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(285, 328)
        Me.Name = "BRIVOBEXCalculator"
        Me.Text = "Calculator"
        Me.Controls.SetChildIndex(Me.UltraCalculator1, 0)
        Me.Controls.SetChildIndex(Me.btnAccept, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UltraCalculator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UltraCalculator1 As Infragistics.Win.UltraWinEditors.UltraWinCalc.UltraCalculator
    Friend WithEvents btnAccept As DraveVel.BRIVOBEXButton
    Friend WithEvents btnCancel As DraveVel.BRIVOBEXButton
End Class
