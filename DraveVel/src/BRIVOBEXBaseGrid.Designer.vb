<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXBaseGrid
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXBaseGrid))
        Me.Grid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UltraGridExcelExporter1 = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.UltraGridPrintDocument1 = New Infragistics.Win.UltraWinGrid.UltraGridPrintDocument(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.lblRecCount = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnGroupData = New System.Windows.Forms.ToolStripButton
        Me.btnEnableFiltering = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnExpandAll = New System.Windows.Forms.ToolStripButton
        Me.btnCollapseAll = New System.Windows.Forms.ToolStripButton
        Me.ExpandCollapseSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.btnExportToMenu = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnPDFExport = New System.Windows.Forms.ToolStripMenuItem
        Me.btnExcelExport = New System.Windows.Forms.ToolStripMenuItem
        Me.btnExcelExportInclHiddenFields = New System.Windows.Forms.ToolStripMenuItem
        Me.btnExcelExportInclFormats = New System.Windows.Forms.ToolStripMenuItem
        Me.btnCSVExport = New System.Windows.Forms.ToolStripMenuItem
        Me.btnGridPrint = New System.Windows.Forms.ToolStripButton
        Me.UltraGridDocumentExporter1 = New Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter(Me.components)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grid.Cursor = System.Windows.Forms.Cursors.Hand
        Appearance14.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance14.BackColor2 = System.Drawing.Color.WhiteSmoke
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.FontData.Name = "Segoe UI"
        Appearance14.TextVAlignAsString = "Middle"
        Me.Grid.DisplayLayout.Appearance = Appearance14
        Me.Grid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.Grid.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Appearance15.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance15.BackColor2 = System.Drawing.Color.WhiteSmoke
        Appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.None
        Appearance15.FontData.BoldAsString = "True"
        Appearance15.FontData.Name = "Segoe UI"
        Appearance15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance15.TextVAlignAsString = "Middle"
        Me.Grid.DisplayLayout.CaptionAppearance = Appearance15
        Appearance16.TextVAlignAsString = "Middle"
        Me.Grid.DisplayLayout.GroupByBox.Appearance = Appearance16
        Appearance17.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Appearance17.TextVAlignAsString = "Middle"
        Me.Grid.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.Grid.DisplayLayout.InterBandSpacing = 10
        Me.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.Grid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.Grid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.Grid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        Me.Grid.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
        Me.Grid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Appearance18.BackColor = System.Drawing.Color.Transparent
        Me.Grid.DisplayLayout.Override.CardAreaAppearance = Appearance18
        Me.Grid.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        Appearance19.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.Grid.DisplayLayout.Override.GroupByRowAppearance = Appearance19
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(185, Byte), Integer))
        Appearance20.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(185, Byte), Integer))
        Appearance20.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance20.BorderColor3DBase = System.Drawing.Color.Black
        Appearance20.FontData.Name = "Tahoma"
        Appearance20.ForeColor = System.Drawing.Color.White
        Appearance20.TextHAlignAsString = "Left"
        Appearance20.TextVAlignAsString = "Middle"
        Appearance20.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.Grid.DisplayLayout.Override.HeaderAppearance = Appearance20
        Me.Grid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Appearance21.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(167, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.Grid.DisplayLayout.Override.RowAppearance = Appearance21
        Appearance22.BackColor = System.Drawing.Color.Silver
        Appearance22.BackColor2 = System.Drawing.Color.Silver
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderAlpha = Infragistics.Win.Alpha.Transparent
        Appearance22.BorderColor = System.Drawing.Color.WhiteSmoke
        Appearance22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Grid.DisplayLayout.Override.RowSelectorAppearance = Appearance22
        Me.Grid.DisplayLayout.Override.RowSelectorWidth = 12
        Me.Grid.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.Grid.DisplayLayout.Override.RowSpacingBefore = 0
        Appearance23.BackColor = System.Drawing.Color.White
        Appearance23.BackColor2 = System.Drawing.Color.Gold
        Appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance23.ForeColor = System.Drawing.Color.Black
        Me.Grid.DisplayLayout.Override.SelectedRowAppearance = Appearance23
        Me.Grid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.Grid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.Grid.DisplayLayout.RowConnectorColor = System.Drawing.Color.Silver
        Me.Grid.DisplayLayout.RowConnectorStyle = Infragistics.Win.UltraWinGrid.RowConnectorStyle.Dashed
        Me.Grid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.Grid.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.Grid.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.Grid.Location = New System.Drawing.Point(0, 0)
        Me.Grid.Name = "Grid"
        Me.Grid.Size = New System.Drawing.Size(676, 216)
        Me.Grid.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblRecCount, Me.ToolStripSeparator1, Me.btnGroupData, Me.btnEnableFiltering, Me.ToolStripSeparator3, Me.btnExpandAll, Me.btnCollapseAll, Me.ExpandCollapseSeparator, Me.btnExportToMenu, Me.btnGridPrint})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 215)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(675, 25)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'lblRecCount
        '
        Me.lblRecCount.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecCount.Name = "lblRecCount"
        Me.lblRecCount.Size = New System.Drawing.Size(33, 22)
        Me.lblRecCount.Text = "0 rows"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnGroupData
        '
        Me.btnGroupData.Image = CType(resources.GetObject("btnGroupData.Image"), System.Drawing.Image)
        Me.btnGroupData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGroupData.Name = "btnGroupData"
        Me.btnGroupData.Size = New System.Drawing.Size(115, 22)
        Me.btnGroupData.Text = "Enable Grouping"
        '
        'btnEnableFiltering
        '
        Me.btnEnableFiltering.Image = CType(resources.GetObject("btnEnableFiltering.Image"), System.Drawing.Image)
        Me.btnEnableFiltering.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEnableFiltering.Name = "btnEnableFiltering"
        Me.btnEnableFiltering.Size = New System.Drawing.Size(108, 22)
        Me.btnEnableFiltering.Text = "Enable Filtering"
        Me.btnEnableFiltering.ToolTipText = "Toggle filter row"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnExpandAll
        '
        Me.btnExpandAll.Image = CType(resources.GetObject("btnExpandAll.Image"), System.Drawing.Image)
        Me.btnExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpandAll.Name = "btnExpandAll"
        Me.btnExpandAll.Size = New System.Drawing.Size(83, 22)
        Me.btnExpandAll.Text = "Expand All"
        Me.btnExpandAll.Visible = False
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.Image = CType(resources.GetObject("btnCollapseAll.Image"), System.Drawing.Image)
        Me.btnCollapseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapseAll.Name = "btnCollapseAll"
        Me.btnCollapseAll.Size = New System.Drawing.Size(89, 22)
        Me.btnCollapseAll.Text = "Collapse All"
        Me.btnCollapseAll.Visible = False
        '
        'ExpandCollapseSeparator
        '
        Me.ExpandCollapseSeparator.Name = "ExpandCollapseSeparator"
        Me.ExpandCollapseSeparator.Size = New System.Drawing.Size(6, 25)
        Me.ExpandCollapseSeparator.Visible = False
        '
        'btnExportToMenu
        '
        Me.btnExportToMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnExportToMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPDFExport, Me.btnExcelExport, Me.btnExcelExportInclHiddenFields, Me.btnExcelExportInclFormats, Me.btnCSVExport})
        Me.btnExportToMenu.Image = CType(resources.GetObject("btnExportToMenu.Image"), System.Drawing.Image)
        Me.btnExportToMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportToMenu.Name = "btnExportToMenu"
        Me.btnExportToMenu.Size = New System.Drawing.Size(74, 22)
        Me.btnExportToMenu.Text = "Export to.."
        '
        'btnPDFExport
        '
        Me.btnPDFExport.Image = CType(resources.GetObject("btnPDFExport.Image"), System.Drawing.Image)
        Me.btnPDFExport.Name = "btnPDFExport"
        Me.btnPDFExport.Size = New System.Drawing.Size(205, 22)
        Me.btnPDFExport.Text = "PDF"
        '
        'btnExcelExport
        '
        Me.btnExcelExport.Image = CType(resources.GetObject("btnExcelExport.Image"), System.Drawing.Image)
        Me.btnExcelExport.Name = "btnExcelExport"
        Me.btnExcelExport.Size = New System.Drawing.Size(205, 22)
        Me.btnExcelExport.Text = "Excel"
        Me.btnExcelExport.ToolTipText = "Export Grid Contents to an Excel file"
        '
        'btnExcelExportInclHiddenFields
        '
        Me.btnExcelExportInclHiddenFields.Image = CType(resources.GetObject("btnExcelExportInclHiddenFields.Image"), System.Drawing.Image)
        Me.btnExcelExportInclHiddenFields.Name = "btnExcelExportInclHiddenFields"
        Me.btnExcelExportInclHiddenFields.Size = New System.Drawing.Size(205, 22)
        Me.btnExcelExportInclHiddenFields.Text = "Excel (Incl. hidden fields)"
        '
        'btnExcelExportInclFormats
        '
        Me.btnExcelExportInclFormats.Image = CType(resources.GetObject("btnExcelExportInclFormats.Image"), System.Drawing.Image)
        Me.btnExcelExportInclFormats.Name = "btnExcelExportInclFormats"
        Me.btnExcelExportInclFormats.Size = New System.Drawing.Size(205, 22)
        Me.btnExcelExportInclFormats.Text = "Excel (Incl. formats)"
        '
        'btnCSVExport
        '
        Me.btnCSVExport.Image = CType(resources.GetObject("btnCSVExport.Image"), System.Drawing.Image)
        Me.btnCSVExport.Name = "btnCSVExport"
        Me.btnCSVExport.Size = New System.Drawing.Size(205, 22)
        Me.btnCSVExport.Text = "CSV"
        Me.btnCSVExport.ToolTipText = "Export Grid Contents to a Comma Separated Format file"
        '
        'btnGridPrint
        '
        Me.btnGridPrint.Image = CType(resources.GetObject("btnGridPrint.Image"), System.Drawing.Image)
        Me.btnGridPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGridPrint.Name = "btnGridPrint"
        Me.btnGridPrint.Size = New System.Drawing.Size(52, 22)
        Me.btnGridPrint.Text = "Print"
        Me.btnGridPrint.Visible = False
        '
        'BRIVOBEXBaseGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Grid)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BRIVOBEXBaseGrid"
        Me.Size = New System.Drawing.Size(675, 240)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Grid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents UltraGridExcelExporter1 As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnGroupData As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGridPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEnableFiltering As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblRecCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExpandCollapseSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportToMenu As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnCSVExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCollapseAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExcelExportInclHiddenFields As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnExcelExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPDFExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltraGridDocumentExporter1 As Infragistics.Win.UltraWinGrid.DocumentExport.UltraGridDocumentExporter
    Friend WithEvents btnExcelExportInclFormats As System.Windows.Forms.ToolStripMenuItem

End Class
