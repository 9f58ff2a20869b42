<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlNotes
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
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlNotes))
      Me.btnRefresh = New DraveVel.BRIVOBEXButton(Me.components)
      Me.grdNotes = New DraveVel.BRIVOBEXBaseGrid()
      Me.btnDelete = New DraveVel.BRIVOBEXButton(Me.components)
      Me.btnEdit = New DraveVel.BRIVOBEXButton(Me.components)
      Me.btnNew = New DraveVel.BRIVOBEXButton(Me.components)
      Me.btnEditAddress = New DraveVel.BRIVOBEXButton(Me.components)
      Me.DeleteAddress = New DraveVel.BRIVOBEXButton(Me.components)
      Me.SuspendLayout()
      '
      'btnRefresh
      '
      Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnRefresh.BackColor = System.Drawing.Color.Transparent
      Me.btnRefresh.DisableDuringClick = False
      Me.btnRefresh.EnabledIn_Ignore = False
      Me.btnRefresh.EnabledInBlank = False
      Me.btnRefresh.EnabledInBrowsing = True
      Me.btnRefresh.EnabledInCreating = True
      Me.btnRefresh.EnabledInDisabled = False
      Me.btnRefresh.EnabledInEditing = True
      Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
      Me.btnRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
      Me.btnRefresh.Location = New System.Drawing.Point(388, 87)
      Me.btnRefresh.Name = "btnRefresh"
      Me.btnRefresh.Size = New System.Drawing.Size(75, 24)
      Me.btnRefresh.TabIndex = 61
      Me.btnRefresh.Text = " Refresh"
      Me.btnRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.btnRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.btnRefresh.UseVisualStyleBackColor = True
      Me.btnRefresh.VisibleIn_Ignore = False
      Me.btnRefresh.VisibleInBlank = True
      Me.btnRefresh.VisibleInBrowsing = True
      Me.btnRefresh.VisibleInCreating = True
      Me.btnRefresh.VisibleInDisabled = True
      Me.btnRefresh.VisibleInEditing = True
      '
      'grdNotes
      '
      Me.grdNotes.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowDragToMoveRow = False
      Me.grdNotes.AllowFilters = True
      Me.grdNotes.AllowSummaries = True
      Me.grdNotes.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
      Me.grdNotes.AlternateRowBackColour = System.Drawing.Color.Empty
      Me.grdNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.grdNotes.AutoExpandGrid = True
      Me.grdNotes.AutoScroll = True
      Me.grdNotes.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
      Me.grdNotes.DataSource = Nothing
      Me.grdNotes.DisplayExpandCollapseButtons = False
      Me.grdNotes.DisplayExportToCSV = False
      Me.grdNotes.DisplayExportToExcel = True
      Me.grdNotes.DisplayExportToExcelHidden = True
      Me.grdNotes.DisplayExportToPDF = True
      Me.grdNotes.DisplayFilteringButton = True
      Me.grdNotes.DisplayGrouping = True
      Me.grdNotes.DisplayPrintButton = False
      Me.grdNotes.DisplayRowCount = True
      Me.grdNotes.DisplayToolStrip = True
      Me.grdNotes.EnabledInBlank = True
      Me.grdNotes.EnabledInBrowsing = True
      Me.grdNotes.EnabledInCreating = True
      Me.grdNotes.EnabledInDisabled = True
      Me.grdNotes.EnabledInEditing = True
      Me.grdNotes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.grdNotes.Location = New System.Drawing.Point(0, 6)
      Me.grdNotes.Name = "grdNotes"
      Me.grdNotes.Print_DefaultLandscape = False
      Me.grdNotes.PrintFontSize = 8
      Me.grdNotes.PrintPreviewTopMost = False
      Me.grdNotes.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.None
      Me.grdNotes.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
      Me.grdNotes.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
      Me.grdNotes.ShowToolStripInPrint = True
      Me.grdNotes.Size = New System.Drawing.Size(382, 109)
      Me.grdNotes.TabIndex = 60
      Me.grdNotes.VisibleInBlank = True
      Me.grdNotes.VisibleInBrowsing = True
      Me.grdNotes.VisibleInCreating = True
      Me.grdNotes.VisibleInDisabled = True
      Me.grdNotes.VisibleInEditing = True
      Me.grdNotes.XLDataTable = Nothing
      Me.grdNotes.XLHeader = ""
      '
      'btnDelete
      '
      Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnDelete.BackColor = System.Drawing.Color.Transparent
      Me.btnDelete.DisableDuringClick = False
      Me.btnDelete.EnabledIn_Ignore = False
      Me.btnDelete.EnabledInBlank = False
      Me.btnDelete.EnabledInBrowsing = True
      Me.btnDelete.EnabledInCreating = False
      Me.btnDelete.EnabledInDisabled = False
      Me.btnDelete.EnabledInEditing = True
      Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnDelete.Location = New System.Drawing.Point(388, 58)
      Me.btnDelete.Name = "btnDelete"
      Me.btnDelete.Size = New System.Drawing.Size(75, 23)
      Me.btnDelete.TabIndex = 59
      Me.btnDelete.Text = " Delete"
      Me.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.btnDelete.UseVisualStyleBackColor = True
      Me.btnDelete.Visible = False
      Me.btnDelete.VisibleIn_Ignore = False
      Me.btnDelete.VisibleInBlank = True
      Me.btnDelete.VisibleInBrowsing = True
      Me.btnDelete.VisibleInCreating = True
      Me.btnDelete.VisibleInDisabled = True
      Me.btnDelete.VisibleInEditing = True
      '
      'btnEdit
      '
      Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnEdit.BackColor = System.Drawing.Color.Transparent
      Me.btnEdit.DisableDuringClick = False
      Me.btnEdit.EnabledIn_Ignore = False
      Me.btnEdit.EnabledInBlank = False
      Me.btnEdit.EnabledInBrowsing = True
      Me.btnEdit.EnabledInCreating = False
      Me.btnEdit.EnabledInDisabled = False
      Me.btnEdit.EnabledInEditing = True
      Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnEdit.Location = New System.Drawing.Point(388, 32)
      Me.btnEdit.Name = "btnEdit"
      Me.btnEdit.Size = New System.Drawing.Size(75, 23)
      Me.btnEdit.TabIndex = 58
      Me.btnEdit.Text = " View / Edit"
      Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.btnEdit.UseVisualStyleBackColor = True
      Me.btnEdit.VisibleIn_Ignore = False
      Me.btnEdit.VisibleInBlank = True
      Me.btnEdit.VisibleInBrowsing = True
      Me.btnEdit.VisibleInCreating = True
      Me.btnEdit.VisibleInDisabled = True
      Me.btnEdit.VisibleInEditing = True
      '
      'btnNew
      '
      Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnNew.BackColor = System.Drawing.Color.Transparent
      Me.btnNew.DisableDuringClick = False
      Me.btnNew.EnabledIn_Ignore = False
      Me.btnNew.EnabledInBlank = False
      Me.btnNew.EnabledInBrowsing = True
      Me.btnNew.EnabledInCreating = False
      Me.btnNew.EnabledInDisabled = False
      Me.btnNew.EnabledInEditing = True
      Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnNew.Location = New System.Drawing.Point(388, 6)
      Me.btnNew.Name = "btnNew"
      Me.btnNew.Size = New System.Drawing.Size(75, 23)
      Me.btnNew.TabIndex = 57
      Me.btnNew.Text = " New"
      Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.btnNew.UseVisualStyleBackColor = True
      Me.btnNew.VisibleIn_Ignore = False
      Me.btnNew.VisibleInBlank = True
      Me.btnNew.VisibleInBrowsing = True
      Me.btnNew.VisibleInCreating = True
      Me.btnNew.VisibleInDisabled = True
      Me.btnNew.VisibleInEditing = True
      '
      'btnEditAddress
      '
      Me.btnEditAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnEditAddress.BackColor = System.Drawing.Color.Transparent
      Me.btnEditAddress.DisableDuringClick = False
      Me.btnEditAddress.EnabledIn_Ignore = False
      Me.btnEditAddress.EnabledInBlank = False
      Me.btnEditAddress.EnabledInBrowsing = False
      Me.btnEditAddress.EnabledInCreating = True
      Me.btnEditAddress.EnabledInDisabled = False
      Me.btnEditAddress.EnabledInEditing = True
      Me.btnEditAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnEditAddress.Location = New System.Drawing.Point(658, 127)
      Me.btnEditAddress.Name = "btnEditAddress"
      Me.btnEditAddress.Size = New System.Drawing.Size(75, 23)
      Me.btnEditAddress.TabIndex = 11
      Me.btnEditAddress.Text = " View/Edit"
      Me.btnEditAddress.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.btnEditAddress.UseVisualStyleBackColor = True
      Me.btnEditAddress.VisibleIn_Ignore = False
      Me.btnEditAddress.VisibleInBlank = True
      Me.btnEditAddress.VisibleInBrowsing = True
      Me.btnEditAddress.VisibleInCreating = True
      Me.btnEditAddress.VisibleInDisabled = True
      Me.btnEditAddress.VisibleInEditing = True
      '
      'DeleteAddress
      '
      Me.DeleteAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.DeleteAddress.BackColor = System.Drawing.Color.Transparent
      Me.DeleteAddress.DisableDuringClick = False
      Me.DeleteAddress.EnabledIn_Ignore = False
      Me.DeleteAddress.EnabledInBlank = False
      Me.DeleteAddress.EnabledInBrowsing = False
      Me.DeleteAddress.EnabledInCreating = True
      Me.DeleteAddress.EnabledInDisabled = False
      Me.DeleteAddress.EnabledInEditing = True
      Me.DeleteAddress.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.DeleteAddress.Location = New System.Drawing.Point(658, 156)
      Me.DeleteAddress.Name = "DeleteAddress"
      Me.DeleteAddress.Size = New System.Drawing.Size(75, 23)
      Me.DeleteAddress.TabIndex = 10
      Me.DeleteAddress.Text = " Delete"
      Me.DeleteAddress.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.DeleteAddress.UseVisualStyleBackColor = True
      Me.DeleteAddress.VisibleIn_Ignore = False
      Me.DeleteAddress.VisibleInBlank = True
      Me.DeleteAddress.VisibleInBrowsing = True
      Me.DeleteAddress.VisibleInCreating = True
      Me.DeleteAddress.VisibleInDisabled = True
      Me.DeleteAddress.VisibleInEditing = True
      '
      'ctrlNotes
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.Color.White
      Me.Controls.Add(Me.btnRefresh)
      Me.Controls.Add(Me.grdNotes)
      Me.Controls.Add(Me.btnDelete)
      Me.Controls.Add(Me.btnEdit)
      Me.Controls.Add(Me.btnNew)
      Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Name = "ctrlNotes"
      Me.Size = New System.Drawing.Size(467, 115)
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnEditAddress As DraveVel.BRIVOBEXButton
    Friend WithEvents DeleteAddress As DraveVel.BRIVOBEXButton
    Friend WithEvents btnNew As DraveVel.BRIVOBEXButton
    Friend WithEvents btnEdit As DraveVel.BRIVOBEXButton
    Friend WithEvents btnDelete As DraveVel.BRIVOBEXButton
    Friend WithEvents grdNotes As DraveVel.BRIVOBEXBaseGrid
    Friend WithEvents btnRefresh As DraveVel.BRIVOBEXButton

End Class
