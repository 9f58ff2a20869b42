<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ctrl_DocumentsList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ctrl_DocumentsList))
        Me.btnDelete = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnAddFile = New DraveVel.BRIVOBEXButton(Me.components)
        Me.grdDocuments = New DraveVel.BRIVOBEXBaseGrid()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.Transparent
        Me.btnDelete.DisableDuringClick = False
        Me.btnDelete.EnabledIn_Ignore = True
        Me.btnDelete.EnabledInBlank = False
        Me.btnDelete.EnabledInBrowsing = True
        Me.btnDelete.EnabledInCreating = False
        Me.btnDelete.EnabledInDisabled = False
        Me.btnDelete.EnabledInEditing = False
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(267, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(122, 24)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete Document"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.VisibleIn_Ignore = False
        Me.btnDelete.VisibleInBlank = True
        Me.btnDelete.VisibleInBrowsing = True
        Me.btnDelete.VisibleInCreating = True
        Me.btnDelete.VisibleInDisabled = True
        Me.btnDelete.VisibleInEditing = True
        '
        'btnAddFile
        '
        Me.btnAddFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFile.BackColor = System.Drawing.Color.Transparent
        Me.btnAddFile.DisableDuringClick = False
        Me.btnAddFile.EnabledIn_Ignore = False
        Me.btnAddFile.EnabledInBlank = False
        Me.btnAddFile.EnabledInBrowsing = True
        Me.btnAddFile.EnabledInCreating = False
        Me.btnAddFile.EnabledInDisabled = False
        Me.btnAddFile.EnabledInEditing = False
        Me.btnAddFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAddFile.Image = CType(resources.GetObject("btnAddFile.Image"), System.Drawing.Image)
        Me.btnAddFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAddFile.Location = New System.Drawing.Point(395, 8)
        Me.btnAddFile.Name = "btnAddFile"
        Me.btnAddFile.Size = New System.Drawing.Size(119, 24)
        Me.btnAddFile.TabIndex = 9
        Me.btnAddFile.Text = "Add a Document"
        Me.btnAddFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAddFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddFile.UseVisualStyleBackColor = True
        Me.btnAddFile.VisibleIn_Ignore = False
        Me.btnAddFile.VisibleInBlank = True
        Me.btnAddFile.VisibleInBrowsing = True
        Me.btnAddFile.VisibleInCreating = True
        Me.btnAddFile.VisibleInDisabled = True
        Me.btnAddFile.VisibleInEditing = True
        '
        'grdDocuments
        '
        Me.grdDocuments.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowFilters = False
        Me.grdDocuments.AllowSummaries = False
        Me.grdDocuments.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdDocuments.AlternateRowBackColour = System.Drawing.Color.Empty
        Me.grdDocuments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdDocuments.AutoExpandGrid = True
        Me.grdDocuments.AutoScroll = True
        Me.grdDocuments.BackColor = System.Drawing.Color.DimGray
        Me.grdDocuments.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdDocuments.DataSource = Nothing
        Me.grdDocuments.DisplayExpandCollapseButtons = False
        Me.grdDocuments.DisplayExportToCSV = False
        Me.grdDocuments.DisplayExportToExcel = True
        Me.grdDocuments.DisplayExportToExcelHidden = True
        Me.grdDocuments.DisplayExportToPDF = True
        Me.grdDocuments.DisplayFilteringButton = True
        Me.grdDocuments.DisplayGrouping = True
        Me.grdDocuments.DisplayPrintButton = True
        Me.grdDocuments.DisplayRowCount = True
        Me.grdDocuments.DisplayToolStrip = True
        Me.grdDocuments.EnabledInBlank = True
        Me.grdDocuments.EnabledInBrowsing = True
        Me.grdDocuments.EnabledInCreating = True
        Me.grdDocuments.EnabledInDisabled = True
        Me.grdDocuments.EnabledInEditing = True
        Me.grdDocuments.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDocuments.Location = New System.Drawing.Point(5, 36)
        Me.grdDocuments.Name = "grdDocuments"
        Me.grdDocuments.Print_DefaultLandscape = False
        Me.grdDocuments.PrintFontSize = 8
        Me.grdDocuments.PrintPreviewTopMost = False
        Me.grdDocuments.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdDocuments.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdDocuments.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.grdDocuments.ShowToolStripInPrint = True
        Me.grdDocuments.Size = New System.Drawing.Size(510, 470)
        Me.grdDocuments.TabIndex = 8
        Me.grdDocuments.VisibleInBlank = True
        Me.grdDocuments.VisibleInBrowsing = True
        Me.grdDocuments.VisibleInCreating = True
        Me.grdDocuments.VisibleInDisabled = True
        Me.grdDocuments.VisibleInEditing = True
        Me.grdDocuments.XLDataTable = Nothing
        Me.grdDocuments.XLHeader = ""
        '
        'Ctrl_DocumentsList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAddFile)
        Me.Controls.Add(Me.grdDocuments)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Ctrl_DocumentsList"
        Me.Size = New System.Drawing.Size(517, 517)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdDocuments As BRIVOBEXBaseGrid
    Friend WithEvents btnAddFile As BRIVOBEXButton
    Friend WithEvents btnDelete As BRIVOBEXButton

End Class
