Imports RalnoTor
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserExplorer
    Inherits DraveVel.BRIVOBEXBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeView As System.Windows.Forms.TreeView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserExplorer))
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer = New System.Windows.Forms.SplitContainer
        Me.TreeView = New System.Windows.Forms.TreeView
        Me.BrivobexBaseGrid = New DraveVel.BRIVOBEXBaseGrid
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsddBtnCentric = New System.Windows.Forms.ToolStripDropDownButton
        Me.UserCentricToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RoleCentricToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnNew = New System.Windows.Forms.ToolStripButton
        Me.tsBtnEdit = New System.Windows.Forms.ToolStripButton
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnUndo = New System.Windows.Forms.ToolStripButton
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton
        Me.tsBtnPreview = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnFind = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnInsert = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnModify = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnRemove = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tsBtnHelp = New System.Windows.Forms.ToolStripButton
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "roles.gif")
        Me.TreeNodeImageList.Images.SetKeyName(1, "user.GIF")
        Me.TreeNodeImageList.Images.SetKeyName(2, "group.GIF")
        Me.TreeNodeImageList.Images.SetKeyName(3, "selected_user.GIF")
        Me.TreeNodeImageList.Images.SetKeyName(4, "selectedgroup.GIF")
        Me.TreeNodeImageList.Images.SetKeyName(5, "SelectedRoles.GIF")
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(706, 461)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(706, 484)
        Me.ToolStripContainer.TabIndex = 7
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer.TopToolStripPanel.MaximumSize = New System.Drawing.Size(0, 23)
        Me.ToolStripContainer.TopToolStripPanel.MinimumSize = New System.Drawing.Size(0, 23)
        '
        'SplitContainer
        '
        Me.SplitContainer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.TreeView)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.BrivobexBaseGrid)
        Me.SplitContainer.Size = New System.Drawing.Size(706, 461)
        Me.SplitContainer.SplitterDistance = 172
        Me.SplitContainer.TabIndex = 0
        Me.SplitContainer.Text = "SplitContainer1"
        '
        'TreeView
        '
        Me.TreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView.ImageIndex = 1
        Me.TreeView.ImageList = Me.TreeNodeImageList
        Me.TreeView.Location = New System.Drawing.Point(0, 0)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.SelectedImageIndex = 3
        Me.TreeView.ShowLines = False
        Me.TreeView.Size = New System.Drawing.Size(169, 456)
        Me.TreeView.TabIndex = 0
        '
        'BrivobexBaseGrid
        '
        Me.BrivobexBaseGrid.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowDragToMoveRow = False
        Me.BrivobexBaseGrid.AllowFilters = False
        Me.BrivobexBaseGrid.AllowSummaries = False
        Me.BrivobexBaseGrid.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid.AlternateRowBackColour = System.Drawing.Color.Empty
        Me.BrivobexBaseGrid.AutoExpandGrid = False
        Me.BrivobexBaseGrid.AutoScroll = True
        Me.BrivobexBaseGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.BrivobexBaseGrid.DataSource = Nothing
        Me.BrivobexBaseGrid.DisplayExpandCollapseButtons = False
        Me.BrivobexBaseGrid.DisplayExportToCSV = True
        Me.BrivobexBaseGrid.DisplayExportToExcel = True
        Me.BrivobexBaseGrid.DisplayExportToExcelHidden = True
        Me.BrivobexBaseGrid.DisplayExportToPDF = True
        Me.BrivobexBaseGrid.DisplayFilteringButton = True
        Me.BrivobexBaseGrid.DisplayGrouping = True
        Me.BrivobexBaseGrid.DisplayPrintButton = True
        Me.BrivobexBaseGrid.DisplayRowCount = True
        Me.BrivobexBaseGrid.DisplayToolStrip = True
        Me.BrivobexBaseGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrivobexBaseGrid.EnabledInBlank = True
        Me.BrivobexBaseGrid.EnabledInBrowsing = True
        Me.BrivobexBaseGrid.EnabledInCreating = True
        Me.BrivobexBaseGrid.EnabledInDisabled = True
        Me.BrivobexBaseGrid.EnabledInEditing = True
        Me.BrivobexBaseGrid.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexBaseGrid.Location = New System.Drawing.Point(0, 0)
        Me.BrivobexBaseGrid.Name = "BrivobexBaseGrid"
        Me.BrivobexBaseGrid.Print_DefaultLandscape = False
        Me.BrivobexBaseGrid.PrintFontSize = 8
        Me.BrivobexBaseGrid.PrintPreviewTopMost = False
        Me.BrivobexBaseGrid.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BrivobexBaseGrid.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.BrivobexBaseGrid.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.BrivobexBaseGrid.ShowToolStripInPrint = True
        Me.BrivobexBaseGrid.Size = New System.Drawing.Size(528, 459)
        Me.BrivobexBaseGrid.TabIndex = 1
        Me.BrivobexBaseGrid.VisibleInBlank = True
        Me.BrivobexBaseGrid.VisibleInBrowsing = True
        Me.BrivobexBaseGrid.VisibleInCreating = True
        Me.BrivobexBaseGrid.VisibleInDisabled = True
        Me.BrivobexBaseGrid.VisibleInEditing = True
        Me.BrivobexBaseGrid.XLDataTable = Nothing
        Me.BrivobexBaseGrid.XLHeader = ""
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsddBtnCentric, Me.ToolStripSeparator, Me.tsBtnNew, Me.tsBtnEdit, Me.tsBtnDelete, Me.ToolStripSeparator6, Me.tsBtnUndo, Me.tsBtnSave, Me.ToolStripSeparator4, Me.tsBtnPrint, Me.tsBtnPreview, Me.ToolStripSeparator5, Me.tsBtnFind, Me.ToolStripSeparator3, Me.tsBtnInsert, Me.ToolStripSeparator8, Me.tsBtnModify, Me.ToolStripSeparator7, Me.tsBtnRemove, Me.ToolStripSeparator9, Me.tsBtnHelp})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(421, 23)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsddBtnCentric
        '
        Me.tsddBtnCentric.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddBtnCentric.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserCentricToolStripMenuItem, Me.RoleCentricToolStripMenuItem})
        Me.tsddBtnCentric.Image = CType(resources.GetObject("tsddBtnCentric.Image"), System.Drawing.Image)
        Me.tsddBtnCentric.ImageTransparentColor = System.Drawing.Color.White
        Me.tsddBtnCentric.Name = "tsddBtnCentric"
        Me.tsddBtnCentric.Size = New System.Drawing.Size(29, 20)
        Me.tsddBtnCentric.Text = "Choose tree view settings"
        '
        'UserCentricToolStripMenuItem
        '
        Me.UserCentricToolStripMenuItem.Image = CType(resources.GetObject("UserCentricToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UserCentricToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.UserCentricToolStripMenuItem.Name = "UserCentricToolStripMenuItem"
        Me.UserCentricToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.UserCentricToolStripMenuItem.Text = "User Centric"
        '
        'RoleCentricToolStripMenuItem
        '
        Me.RoleCentricToolStripMenuItem.Image = CType(resources.GetObject("RoleCentricToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RoleCentricToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.RoleCentricToolStripMenuItem.Name = "RoleCentricToolStripMenuItem"
        Me.RoleCentricToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.RoleCentricToolStripMenuItem.Text = "Role Centric"
        '
        'ToolStripSeparator
        '
        Me.ToolStripSeparator.Name = "ToolStripSeparator"
        Me.ToolStripSeparator.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtnNew
        '
        Me.tsBtnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnNew.Image = CType(resources.GetObject("tsBtnNew.Image"), System.Drawing.Image)
        Me.tsBtnNew.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnNew.Name = "tsBtnNew"
        Me.tsBtnNew.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnNew.Text = "New"
        '
        'tsBtnEdit
        '
        Me.tsBtnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnEdit.Image = CType(resources.GetObject("tsBtnEdit.Image"), System.Drawing.Image)
        Me.tsBtnEdit.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnEdit.Name = "tsBtnEdit"
        Me.tsBtnEdit.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnEdit.Text = "EditToolStripButton"
        Me.tsBtnEdit.ToolTipText = "Edit"
        '
        'tsBtnDelete
        '
        Me.tsBtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnDelete.Image = CType(resources.GetObject("tsBtnDelete.Image"), System.Drawing.Image)
        Me.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnDelete.Name = "tsBtnDelete"
        Me.tsBtnDelete.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnDelete.ToolTipText = "Delete"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 23)
        Me.ToolStripSeparator6.Visible = False
        '
        'tsBtnUndo
        '
        Me.tsBtnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnUndo.Image = CType(resources.GetObject("tsBtnUndo.Image"), System.Drawing.Image)
        Me.tsBtnUndo.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnUndo.Name = "tsBtnUndo"
        Me.tsBtnUndo.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnUndo.Text = "ToolStripButton1"
        Me.tsBtnUndo.ToolTipText = "Undo"
        Me.tsBtnUndo.Visible = False
        '
        'tsBtnSave
        '
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnSave.Image = CType(resources.GetObject("tsBtnSave.Image"), System.Drawing.Image)
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnSave.Text = "Save"
        Me.tsBtnSave.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        Me.ToolStripSeparator4.Visible = False
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnPrint.Text = "Print"
        Me.tsBtnPrint.Visible = False
        '
        'tsBtnPreview
        '
        Me.tsBtnPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPreview.Image = CType(resources.GetObject("tsBtnPreview.Image"), System.Drawing.Image)
        Me.tsBtnPreview.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnPreview.Name = "tsBtnPreview"
        Me.tsBtnPreview.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnPreview.Text = "Print Preview"
        Me.tsBtnPreview.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        Me.ToolStripSeparator5.Visible = False
        '
        'tsBtnFind
        '
        Me.tsBtnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnFind.Image = CType(resources.GetObject("tsBtnFind.Image"), System.Drawing.Image)
        Me.tsBtnFind.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnFind.Name = "tsBtnFind"
        Me.tsBtnFind.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnFind.Text = "ToolStripButton1"
        Me.tsBtnFind.ToolTipText = "Find"
        Me.tsBtnFind.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtnInsert
        '
        Me.tsBtnInsert.Image = CType(resources.GetObject("tsBtnInsert.Image"), System.Drawing.Image)
        Me.tsBtnInsert.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnInsert.Name = "tsBtnInsert"
        Me.tsBtnInsert.Size = New System.Drawing.Size(82, 20)
        Me.tsBtnInsert.Text = "Insert User"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtnModify
        '
        Me.tsBtnModify.Image = CType(resources.GetObject("tsBtnModify.Image"), System.Drawing.Image)
        Me.tsBtnModify.ImageTransparentColor = System.Drawing.Color.White
        Me.tsBtnModify.Name = "tsBtnModify"
        Me.tsBtnModify.Size = New System.Drawing.Size(91, 20)
        Me.tsBtnModify.Text = "Modify User"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtnRemove
        '
        Me.tsBtnRemove.Image = CType(resources.GetObject("tsBtnRemove.Image"), System.Drawing.Image)
        Me.tsBtnRemove.ImageTransparentColor = System.Drawing.Color.Cyan
        Me.tsBtnRemove.Name = "tsBtnRemove"
        Me.tsBtnRemove.Size = New System.Drawing.Size(96, 20)
        Me.tsBtnRemove.Text = "Remove User"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 23)
        '
        'tsBtnHelp
        '
        Me.tsBtnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnHelp.Image = CType(resources.GetObject("tsBtnHelp.Image"), System.Drawing.Image)
        Me.tsBtnHelp.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsBtnHelp.Name = "tsBtnHelp"
        Me.tsBtnHelp.Size = New System.Drawing.Size(23, 20)
        Me.tsBtnHelp.Text = "Help"
        '
        'UserExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 506)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UserExplorer"
        Me.Text = "UserExplorer"
        Me.Controls.SetChildIndex(Me.ToolStripContainer, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsddBtnCentric As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents UserCentricToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoleCentricToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnInsert As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BrivobexBaseGrid As BRIVOBEXBaseGrid
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnModify As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
End Class
