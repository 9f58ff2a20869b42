<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlContactDetails
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.btnEditAddress = New System.Windows.Forms.Button()
        Me.DeleteAddress = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.grdContactDetails = New DraveVel.BRIVOBEXBaseGrid()
        Me.SuspendLayout()
        '
        'btnEditAddress
        '
        Me.btnEditAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditAddress.Location = New System.Drawing.Point(658, 127)
        Me.btnEditAddress.Name = "btnEditAddress"
        Me.btnEditAddress.Size = New System.Drawing.Size(75, 23)
        Me.btnEditAddress.TabIndex = 11
        Me.btnEditAddress.Text = "View/Edit"
        Me.btnEditAddress.UseVisualStyleBackColor = True
        '
        'DeleteAddress
        '
        Me.DeleteAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteAddress.Location = New System.Drawing.Point(658, 156)
        Me.DeleteAddress.Name = "DeleteAddress"
        Me.DeleteAddress.Size = New System.Drawing.Size(75, 23)
        Me.DeleteAddress.TabIndex = 10
        Me.DeleteAddress.Text = "Delete"
        Me.DeleteAddress.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Location = New System.Drawing.Point(388, 6)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.TabIndex = 57
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(388, 32)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 58
        Me.btnEdit.Text = "View / Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(388, 58)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 59
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'grdContactDetails
        '
        Me.grdContactDetails.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowFilters = True
        Me.grdContactDetails.AllowSummaries = True
        Me.grdContactDetails.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdContactDetails.AlternateRowBackColour = System.Drawing.Color.Empty
        Me.grdContactDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdContactDetails.AutoExpandGrid = True
        Me.grdContactDetails.AutoScroll = True
        Me.grdContactDetails.BackColor = System.Drawing.Color.DimGray
        Me.grdContactDetails.DataSource = Nothing
        Me.grdContactDetails.DisplayExpandCollapseButtons = False
        Me.grdContactDetails.DisplayExportToCSV = False
        Me.grdContactDetails.DisplayExportToExcel = True
        Me.grdContactDetails.DisplayExportToExcelHidden = True
        Me.grdContactDetails.DisplayExportToPDF = True
        Me.grdContactDetails.DisplayFilteringButton = True
        Me.grdContactDetails.DisplayGrouping = True
        Me.grdContactDetails.DisplayPrintButton = False
        Me.grdContactDetails.DisplayRowCount = True
        Me.grdContactDetails.DisplayToolStrip = True
        Me.grdContactDetails.EnabledInBlank = True
        Me.grdContactDetails.EnabledInBrowsing = True
        Me.grdContactDetails.EnabledInCreating = True
        Me.grdContactDetails.EnabledInDisabled = True
        Me.grdContactDetails.EnabledInEditing = True
        Me.grdContactDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdContactDetails.Location = New System.Drawing.Point(0, 6)
        Me.grdContactDetails.Name = "grdContactDetails"
        Me.grdContactDetails.Print_DefaultLandscape = False
        Me.grdContactDetails.PrintFontSize = 8
        Me.grdContactDetails.PrintPreviewTopMost = False
        Me.grdContactDetails.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdContactDetails.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdContactDetails.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
        Me.grdContactDetails.ShowToolStripInPrint = True
        Me.grdContactDetails.Size = New System.Drawing.Size(382, 78)
        Me.grdContactDetails.TabIndex = 60
        Me.grdContactDetails.VisibleInBlank = True
        Me.grdContactDetails.VisibleInBrowsing = True
        Me.grdContactDetails.VisibleInCreating = True
        Me.grdContactDetails.VisibleInDisabled = True
        Me.grdContactDetails.VisibleInEditing = True
        Me.grdContactDetails.XLDataTable = Nothing
        Me.grdContactDetails.XLHeader = ""
        '
        'ctrlContactDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.grdContactDetails)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlContactDetails"
        Me.Size = New System.Drawing.Size(467, 84)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEditAddress As System.Windows.Forms.Button
    Friend WithEvents DeleteAddress As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents grdContactDetails As DraveVel.BRIVOBEXBaseGrid

End Class
