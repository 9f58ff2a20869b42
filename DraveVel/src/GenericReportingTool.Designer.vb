<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenericReportingTool
    Inherits BRIVOBEXBaseControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.pgSettings = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.btnGenerate = New DraveVel.BRIVOBEXButton(Me.components)
        Me.cmbStoredProcedures = New DraveVel.BRIVOBEXComboBox()
        Me.grdParamaters = New DraveVel.BRIVOBEXBaseGrid()
        Me.pgResults = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.grdResults = New DraveVel.BRIVOBEXBaseGrid()
        Me.tbMain = New DraveVel.BRIVOBEXTabControl(Me.components)
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.pgSettings.SuspendLayout()
        Me.pgResults.SuspendLayout()
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pgSettings
        '
        Me.pgSettings.Controls.Add(Me.btnGenerate)
        Me.pgSettings.Controls.Add(Me.cmbStoredProcedures)
        Me.pgSettings.Controls.Add(Me.grdParamaters)
        Me.pgSettings.Location = New System.Drawing.Point(-10000, -10000)
        Me.pgSettings.Name = "pgSettings"
        Me.pgSettings.Size = New System.Drawing.Size(726, 285)
        '
        'btnGenerate
        '
        Me.btnGenerate.EnabledIn_Ignore = False
        Me.btnGenerate.EnabledInBlank = False
        Me.btnGenerate.EnabledInBrowsing = False
        Me.btnGenerate.EnabledInCreating = True
        Me.btnGenerate.EnabledInDisabled = False
        Me.btnGenerate.EnabledInEditing = True
        Me.btnGenerate.Location = New System.Drawing.Point(498, 3)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(225, 37)
        Me.btnGenerate.TabIndex = 2
        Me.btnGenerate.Text = "Generate"
        Me.btnGenerate.UseVisualStyleBackColor = True
        Me.btnGenerate.VisibleIn_Ignore = False
        Me.btnGenerate.VisibleInBlank = True
        Me.btnGenerate.VisibleInBrowsing = True
        Me.btnGenerate.VisibleInCreating = True
        Me.btnGenerate.VisibleInDisabled = True
        Me.btnGenerate.VisibleInEditing = True
        '
        'cmbStoredProcedures
        '
        Me.cmbStoredProcedures.DropDownOnFocus = True
        Me.cmbStoredProcedures.DropDownWidth_AutoSize = True
        Me.cmbStoredProcedures.EnabledIn_Ignore = False
        Me.cmbStoredProcedures.EnabledInBlank = False
        Me.cmbStoredProcedures.EnabledInBrowsing = False
        Me.cmbStoredProcedures.EnabledInCreating = True
        Me.cmbStoredProcedures.EnabledInDisabled = False
        Me.cmbStoredProcedures.EnabledInEditing = True
        Me.cmbStoredProcedures.FormattingEnabled = True
        Me.cmbStoredProcedures.Location = New System.Drawing.Point(3, 19)
        Me.cmbStoredProcedures.Name = "cmbStoredProcedures"
        Me.cmbStoredProcedures.RdOnly = False
        Me.cmbStoredProcedures.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbStoredProcedures.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbStoredProcedures.Size = New System.Drawing.Size(489, 21)
        Me.cmbStoredProcedures.TabIndex = 0
        Me.cmbStoredProcedures.VisibleIn_Ignore = False
        Me.cmbStoredProcedures.VisibleInBlank = True
        Me.cmbStoredProcedures.VisibleInBrowsing = True
        Me.cmbStoredProcedures.VisibleInCreating = True
        Me.cmbStoredProcedures.VisibleInDisabled = True
        Me.cmbStoredProcedures.VisibleInEditing = True
        '
        'grdParamaters
        '
        Me.grdParamaters.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdParamaters.AllowFilters = False
        Me.grdParamaters.AllowSummaries = False
        Me.grdParamaters.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdParamaters.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdParamaters.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdParamaters.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdParamaters.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdParamaters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdParamaters.AutoExpandGrid = True
        Me.grdParamaters.AutoScroll = True
        Me.grdParamaters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdParamaters.DataSource = Nothing
        Me.grdParamaters.DisplayExpandCollapseButtons = False
        Me.grdParamaters.DisplayExportToCSV = True
        Me.grdParamaters.DisplayExportToExcel = True
        Me.grdParamaters.DisplayFilteringButton = True
        Me.grdParamaters.DisplayGrouping = True
        Me.grdParamaters.DisplayPrintButton = False
        Me.grdParamaters.DisplayRowCount = True
        Me.grdParamaters.DisplayToolStrip = True
        Me.grdParamaters.EnabledInBlank = True
        Me.grdParamaters.EnabledInBrowsing = True
        Me.grdParamaters.EnabledInCreating = True
        Me.grdParamaters.EnabledInDisabled = True
        Me.grdParamaters.EnabledInEditing = True
        Me.grdParamaters.Location = New System.Drawing.Point(3, 46)
        Me.grdParamaters.Name = "grdParamaters"
        Me.grdParamaters.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdParamaters.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdParamaters.Size = New System.Drawing.Size(723, 238)
        Me.grdParamaters.TabIndex = 1
        Me.grdParamaters.VisibleInBlank = True
        Me.grdParamaters.VisibleInBrowsing = True
        Me.grdParamaters.VisibleInCreating = True
        Me.grdParamaters.VisibleInDisabled = True
        Me.grdParamaters.VisibleInEditing = True
        Me.grdParamaters.XLDataTable = Nothing
        Me.grdParamaters.XLHeader = ""
        '
        'pgResults
        '
        Me.pgResults.Controls.Add(Me.grdResults)
        Me.pgResults.Location = New System.Drawing.Point(2, 21)
        Me.pgResults.Name = "pgResults"
        Me.pgResults.Size = New System.Drawing.Size(726, 285)
        '
        'grdResults
        '
        Me.grdResults.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowFilters = False
        Me.grdResults.AllowSummaries = False
        Me.grdResults.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResults.AutoExpandGrid = True
        Me.grdResults.AutoScroll = True
        Me.grdResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdResults.DataSource = Nothing
        Me.grdResults.DisplayExpandCollapseButtons = False
        Me.grdResults.DisplayExportToCSV = True
        Me.grdResults.DisplayExportToExcel = True
        Me.grdResults.DisplayFilteringButton = True
        Me.grdResults.DisplayGrouping = True
        Me.grdResults.DisplayPrintButton = True
        Me.grdResults.DisplayRowCount = True
        Me.grdResults.DisplayToolStrip = True
        Me.grdResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResults.EnabledInBlank = True
        Me.grdResults.EnabledInBrowsing = True
        Me.grdResults.EnabledInCreating = True
        Me.grdResults.EnabledInDisabled = True
        Me.grdResults.EnabledInEditing = True
        Me.grdResults.Location = New System.Drawing.Point(0, 0)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdResults.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdResults.Size = New System.Drawing.Size(726, 285)
        Me.grdResults.TabIndex = 0
        Me.grdResults.VisibleInBlank = True
        Me.grdResults.VisibleInBrowsing = True
        Me.grdResults.VisibleInCreating = True
        Me.grdResults.VisibleInDisabled = True
        Me.grdResults.VisibleInEditing = True
        Me.grdResults.XLDataTable = Nothing
        Me.grdResults.XLHeader = ""
        '
        'tbMain
        '
        Me.tbMain.AllowDrop = True
        Me.tbMain.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Me.tbMain.Appearance = Appearance4
        Me.tbMain.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbMain.Controls.Add(Me.pgSettings)
        Me.tbMain.Controls.Add(Me.pgResults)
        Me.tbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMain.EnabledIn_Ignore = False
        Me.tbMain.EnabledInBlank = True
        Me.tbMain.EnabledInBrowsing = True
        Me.tbMain.EnabledInCreating = True
        Me.tbMain.EnabledInDisabled = True
        Me.tbMain.EnabledInEditing = True
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbMain.Size = New System.Drawing.Size(730, 308)
        Me.tbMain.TabIndex = 2
        UltraTab1.TabPage = Me.pgSettings
        UltraTab1.Text = "Settings"
        UltraTab2.TabPage = Me.pgResults
        UltraTab2.Text = "Results"
        Me.tbMain.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        Me.tbMain.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.VisualStudio
        Me.tbMain.VisibleIn_Ignore = False
        Me.tbMain.VisibleInBlank = True
        Me.tbMain.VisibleInBrowsing = True
        Me.tbMain.VisibleInCreating = True
        Me.tbMain.VisibleInDisabled = True
        Me.tbMain.VisibleInEditing = True
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(726, 285)
        '
        'GenericReportingTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Controls.Add(Me.tbMain)
        Me.Name = "GenericReportingTool"
        Me.Size = New System.Drawing.Size(730, 308)
        Me.pgSettings.ResumeLayout(False)
        Me.pgResults.ResumeLayout(False)
        CType(Me.tbMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbStoredProcedures As DraveVel.BRIVOBEXComboBox
    Friend WithEvents grdParamaters As DraveVel.BRIVOBEXBaseGrid
    Friend WithEvents tbMain As DraveVel.BRIVOBEXTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents pgSettings As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pgResults As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnGenerate As DraveVel.BRIVOBEXButton
    Friend WithEvents grdResults As DraveVel.BRIVOBEXBaseGrid
End Class
