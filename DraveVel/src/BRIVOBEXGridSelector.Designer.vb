<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXGridSelector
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
        Me.btnOK = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnCancel = New DraveVel.BRIVOBEXButton(Me.components)
        Me.grdData = New DraveVel.BRIVOBEXBaseGrid()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.EnabledIn_Ignore = False
        Me.btnOK.EnabledInBlank = False
        Me.btnOK.EnabledInBrowsing = False
        Me.btnOK.EnabledInCreating = True
        Me.btnOK.EnabledInDisabled = False
        Me.btnOK.EnabledInEditing = True
        Me.btnOK.Location = New System.Drawing.Point(264, 321)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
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
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.EnabledIn_Ignore = False
        Me.btnCancel.EnabledInBlank = False
        Me.btnCancel.EnabledInBrowsing = False
        Me.btnCancel.EnabledInCreating = True
        Me.btnCancel.EnabledInDisabled = False
        Me.btnCancel.EnabledInEditing = True
        Me.btnCancel.Location = New System.Drawing.Point(345, 321)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.VisibleIn_Ignore = False
        Me.btnCancel.VisibleInBlank = True
        Me.btnCancel.VisibleInBrowsing = True
        Me.btnCancel.VisibleInCreating = True
        Me.btnCancel.VisibleInDisabled = True
        Me.btnCancel.VisibleInEditing = True
        '
        'grdData
        '
        Me.grdData.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdData.AllowFilters = False
        Me.grdData.AllowSummaries = False
        Me.grdData.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdData.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdData.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdData.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdData.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdData.AutoExpandGrid = True
        Me.grdData.AutoScroll = True
        Me.grdData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdData.DataSource = Nothing
        Me.grdData.DisplayExpandCollapseButtons = False
        Me.grdData.DisplayExportToCSV = False
        Me.grdData.DisplayExportToExcel = False
        Me.grdData.DisplayFilteringButton = False
        Me.grdData.DisplayGrouping = False
        Me.grdData.DisplayPrintButton = False
        Me.grdData.DisplayRowCount = True
        Me.grdData.DisplayToolStrip = True
        Me.grdData.EnabledInBlank = True
        Me.grdData.EnabledInBrowsing = True
        Me.grdData.EnabledInCreating = True
        Me.grdData.EnabledInDisabled = True
        Me.grdData.EnabledInEditing = True
        Me.grdData.Location = New System.Drawing.Point(0, 0)
        Me.grdData.Name = "grdData"
        Me.grdData.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdData.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdData.Size = New System.Drawing.Size(428, 315)
        Me.grdData.TabIndex = 3
        Me.grdData.VisibleInBlank = True
        Me.grdData.VisibleInBrowsing = True
        Me.grdData.VisibleInCreating = True
        Me.grdData.VisibleInDisabled = True
        Me.grdData.VisibleInEditing = True
        Me.grdData.XLDataTable = Nothing
        Me.grdData.XLHeader = ""
        '
        'BRIVOBEXGridSelector
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(428, 373)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.DisplayStatusStrip = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MinimumSize = New System.Drawing.Size(181, 203)
        Me.Name = "BRIVOBEXGridSelector"
        Me.Text = ""
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.grdData, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As BRIVOBEXButton
    Friend WithEvents btnCancel As BRIVOBEXButton
    Friend WithEvents grdData As BRIVOBEXBaseGrid
End Class
