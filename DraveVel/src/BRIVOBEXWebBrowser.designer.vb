<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXWebBrowser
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXWebBrowser))
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.BrivobexTabControl1 = New DraveVel.BRIVOBEXTabControl(Me.components)
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.WebBrowser = New DraveVel.BRIVOBEXWebBrowserControl()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbBack = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbForward = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbStop = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbRefresh = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbHome = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tstxtAddress = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbGo = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbNewTab = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbCloseTab = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSearch = New DraveVel.BRIVOBEXToolStripButton()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.BrivobexTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BrivobexTabControl1.SuspendLayout()
        Me.UltraTabSharedControlsPage1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.WebBrowser)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(2, 21)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(788, 496)
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.HostControl = Me
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaLeft
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaLeft"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.TabIndex = 2
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaRight
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Location = New System.Drawing.Point(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaRight"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.TabIndex = 3
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaTop
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaTop"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Size = New System.Drawing.Size(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.TabIndex = 4
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaBottom
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaBottom"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Size = New System.Drawing.Size(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.TabIndex = 5
        '
        '_BRIVOBEXBaseFormAutoHideControl
        '
        Me._BRIVOBEXBaseFormAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormAutoHideControl.Location = New System.Drawing.Point(0, 21)
        Me._BRIVOBEXBaseFormAutoHideControl.Name = "_BRIVOBEXBaseFormAutoHideControl"
        Me._BRIVOBEXBaseFormAutoHideControl.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormAutoHideControl.Size = New System.Drawing.Size(702, 100)
        Me._BRIVOBEXBaseFormAutoHideControl.TabIndex = 6
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BrivobexTabControl1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 519)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 544)
        Me.ToolStripContainer1.TabIndex = 11
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'BrivobexTabControl1
        '
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.BrivobexTabControl1.Appearance = Appearance1
        Me.BrivobexTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.BrivobexTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.BrivobexTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrivobexTabControl1.EnabledIn_Ignore = False
        Me.BrivobexTabControl1.EnabledInBlank = True
        Me.BrivobexTabControl1.EnabledInBrowsing = True
        Me.BrivobexTabControl1.EnabledInCreating = True
        Me.BrivobexTabControl1.EnabledInDisabled = True
        Me.BrivobexTabControl1.EnabledInEditing = True
        Me.BrivobexTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.BrivobexTabControl1.Name = "BrivobexTabControl1"
        Me.BrivobexTabControl1.SharedControls.AddRange(New System.Windows.Forms.Control() {Me.WebBrowser})
        Me.BrivobexTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.BrivobexTabControl1.Size = New System.Drawing.Size(792, 519)
        Me.BrivobexTabControl1.TabIndex = 1
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "tab1"
        Me.BrivobexTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.BrivobexTabControl1.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Office2003
        Me.BrivobexTabControl1.VisibleIn_Ignore = False
        Me.BrivobexTabControl1.VisibleInBlank = True
        Me.BrivobexTabControl1.VisibleInBrowsing = True
        Me.BrivobexTabControl1.VisibleInCreating = True
        Me.BrivobexTabControl1.VisibleInDisabled = True
        Me.BrivobexTabControl1.VisibleInEditing = True
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Controls.Add(Me.WebBrowser)
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(788, 496)
        '
        'WebBrowser
        '
        Me.WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(788, 496)
        Me.WebBrowser.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBack, Me.tsbForward, Me.ToolStripSeparator2, Me.tsbStop, Me.tsbRefresh, Me.tsbHome, Me.ToolStripSeparator3, Me.ToolStripLabel1, Me.tstxtAddress, Me.tsbGo, Me.tsbNewTab, Me.tsbCloseTab, Me.ToolStripSeparator, Me.tsbSearch})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(638, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbBack
        '
        Me.tsbBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBack.EnabledIn_Ignore = False
        Me.tsbBack.EnabledInBlank = True
        Me.tsbBack.EnabledInBrowsing = True
        Me.tsbBack.EnabledInCreating = True
        Me.tsbBack.EnabledInDisabled = True
        Me.tsbBack.EnabledInEditing = True
        Me.tsbBack.Image = CType(resources.GetObject("tsbBack.Image"), System.Drawing.Image)
        Me.tsbBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBack.Name = "tsbBack"
        Me.tsbBack.Size = New System.Drawing.Size(23, 22)
        Me.tsbBack.Text = "Back"
        Me.tsbBack.VisibleIn_Ignore = True
        Me.tsbBack.VisibleInBlank = True
        Me.tsbBack.VisibleInBrowsing = True
        Me.tsbBack.VisibleInCreating = True
        Me.tsbBack.VisibleInDisabled = True
        Me.tsbBack.VisibleInEditing = True
        '
        'tsbForward
        '
        Me.tsbForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbForward.EnabledIn_Ignore = False
        Me.tsbForward.EnabledInBlank = True
        Me.tsbForward.EnabledInBrowsing = True
        Me.tsbForward.EnabledInCreating = True
        Me.tsbForward.EnabledInDisabled = True
        Me.tsbForward.EnabledInEditing = True
        Me.tsbForward.Image = CType(resources.GetObject("tsbForward.Image"), System.Drawing.Image)
        Me.tsbForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbForward.Name = "tsbForward"
        Me.tsbForward.Size = New System.Drawing.Size(23, 22)
        Me.tsbForward.Text = "Forward"
        Me.tsbForward.VisibleIn_Ignore = True
        Me.tsbForward.VisibleInBlank = True
        Me.tsbForward.VisibleInBrowsing = True
        Me.tsbForward.VisibleInCreating = True
        Me.tsbForward.VisibleInDisabled = True
        Me.tsbForward.VisibleInEditing = True
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbStop
        '
        Me.tsbStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStop.EnabledIn_Ignore = False
        Me.tsbStop.EnabledInBlank = True
        Me.tsbStop.EnabledInBrowsing = True
        Me.tsbStop.EnabledInCreating = True
        Me.tsbStop.EnabledInDisabled = True
        Me.tsbStop.EnabledInEditing = True
        Me.tsbStop.Image = CType(resources.GetObject("tsbStop.Image"), System.Drawing.Image)
        Me.tsbStop.ImageTransparentColor = System.Drawing.Color.Cyan
        Me.tsbStop.Name = "tsbStop"
        Me.tsbStop.Size = New System.Drawing.Size(23, 22)
        Me.tsbStop.Text = "Stop"
        Me.tsbStop.VisibleIn_Ignore = True
        Me.tsbStop.VisibleInBlank = True
        Me.tsbStop.VisibleInBrowsing = True
        Me.tsbStop.VisibleInCreating = True
        Me.tsbStop.VisibleInDisabled = True
        Me.tsbStop.VisibleInEditing = True
        '
        'tsbRefresh
        '
        Me.tsbRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRefresh.EnabledIn_Ignore = False
        Me.tsbRefresh.EnabledInBlank = True
        Me.tsbRefresh.EnabledInBrowsing = True
        Me.tsbRefresh.EnabledInCreating = True
        Me.tsbRefresh.EnabledInDisabled = True
        Me.tsbRefresh.EnabledInEditing = True
        Me.tsbRefresh.Image = CType(resources.GetObject("tsbRefresh.Image"), System.Drawing.Image)
        Me.tsbRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRefresh.Name = "tsbRefresh"
        Me.tsbRefresh.Size = New System.Drawing.Size(23, 22)
        Me.tsbRefresh.Text = "Refresh"
        Me.tsbRefresh.VisibleIn_Ignore = True
        Me.tsbRefresh.VisibleInBlank = True
        Me.tsbRefresh.VisibleInBrowsing = True
        Me.tsbRefresh.VisibleInCreating = True
        Me.tsbRefresh.VisibleInDisabled = True
        Me.tsbRefresh.VisibleInEditing = True
        '
        'tsbHome
        '
        Me.tsbHome.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHome.EnabledIn_Ignore = False
        Me.tsbHome.EnabledInBlank = True
        Me.tsbHome.EnabledInBrowsing = True
        Me.tsbHome.EnabledInCreating = True
        Me.tsbHome.EnabledInDisabled = True
        Me.tsbHome.EnabledInEditing = True
        Me.tsbHome.Image = CType(resources.GetObject("tsbHome.Image"), System.Drawing.Image)
        Me.tsbHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHome.Name = "tsbHome"
        Me.tsbHome.Size = New System.Drawing.Size(23, 22)
        Me.tsbHome.Text = "Home"
        Me.tsbHome.VisibleIn_Ignore = True
        Me.tsbHome.VisibleInBlank = True
        Me.tsbHome.VisibleInBrowsing = True
        Me.tsbHome.VisibleInCreating = True
        Me.tsbHome.VisibleInDisabled = True
        Me.tsbHome.VisibleInEditing = True
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripLabel1.Text = "Address"
        '
        'tstxtAddress
        '
        Me.tstxtAddress.AutoSize = False
        Me.tstxtAddress.Name = "tstxtAddress"
        Me.tstxtAddress.Size = New System.Drawing.Size(300, 25)
        '
        'tsbGo
        '
        Me.tsbGo.EnabledIn_Ignore = False
        Me.tsbGo.EnabledInBlank = True
        Me.tsbGo.EnabledInBrowsing = True
        Me.tsbGo.EnabledInCreating = True
        Me.tsbGo.EnabledInDisabled = True
        Me.tsbGo.EnabledInEditing = True
        Me.tsbGo.Image = CType(resources.GetObject("tsbGo.Image"), System.Drawing.Image)
        Me.tsbGo.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbGo.Name = "tsbGo"
        Me.tsbGo.Size = New System.Drawing.Size(42, 22)
        Me.tsbGo.Text = "Go"
        Me.tsbGo.VisibleIn_Ignore = True
        Me.tsbGo.VisibleInBlank = True
        Me.tsbGo.VisibleInBrowsing = True
        Me.tsbGo.VisibleInCreating = True
        Me.tsbGo.VisibleInDisabled = True
        Me.tsbGo.VisibleInEditing = True
        '
        'tsbNewTab
        '
        Me.tsbNewTab.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNewTab.EnabledIn_Ignore = False
        Me.tsbNewTab.EnabledInBlank = True
        Me.tsbNewTab.EnabledInBrowsing = True
        Me.tsbNewTab.EnabledInCreating = True
        Me.tsbNewTab.EnabledInDisabled = True
        Me.tsbNewTab.EnabledInEditing = True
        Me.tsbNewTab.Image = CType(resources.GetObject("tsbNewTab.Image"), System.Drawing.Image)
        Me.tsbNewTab.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbNewTab.Name = "tsbNewTab"
        Me.tsbNewTab.Size = New System.Drawing.Size(23, 22)
        Me.tsbNewTab.Text = "New Tab"
        Me.tsbNewTab.VisibleIn_Ignore = True
        Me.tsbNewTab.VisibleInBlank = True
        Me.tsbNewTab.VisibleInBrowsing = True
        Me.tsbNewTab.VisibleInCreating = True
        Me.tsbNewTab.VisibleInDisabled = True
        Me.tsbNewTab.VisibleInEditing = True
        '
        'tsbCloseTab
        '
        Me.tsbCloseTab.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCloseTab.EnabledIn_Ignore = False
        Me.tsbCloseTab.EnabledInBlank = True
        Me.tsbCloseTab.EnabledInBrowsing = True
        Me.tsbCloseTab.EnabledInCreating = True
        Me.tsbCloseTab.EnabledInDisabled = True
        Me.tsbCloseTab.EnabledInEditing = True
        Me.tsbCloseTab.Image = CType(resources.GetObject("tsbCloseTab.Image"), System.Drawing.Image)
        Me.tsbCloseTab.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCloseTab.Name = "tsbCloseTab"
        Me.tsbCloseTab.Size = New System.Drawing.Size(23, 22)
        Me.tsbCloseTab.Text = "Close Current Tab"
        Me.tsbCloseTab.VisibleIn_Ignore = True
        Me.tsbCloseTab.VisibleInBlank = True
        Me.tsbCloseTab.VisibleInBrowsing = True
        Me.tsbCloseTab.VisibleInCreating = True
        Me.tsbCloseTab.VisibleInDisabled = True
        Me.tsbCloseTab.VisibleInEditing = True
        '
        'ToolStripSeparator
        '
        Me.ToolStripSeparator.Name = "ToolStripSeparator"
        Me.ToolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSearch.EnabledIn_Ignore = False
        Me.tsbSearch.EnabledInBlank = True
        Me.tsbSearch.EnabledInBrowsing = True
        Me.tsbSearch.EnabledInCreating = True
        Me.tsbSearch.EnabledInDisabled = True
        Me.tsbSearch.EnabledInEditing = True
        Me.tsbSearch.Image = CType(resources.GetObject("tsbSearch.Image"), System.Drawing.Image)
        Me.tsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Size = New System.Drawing.Size(23, 22)
        Me.tsbSearch.Text = "Search"
        Me.tsbSearch.VisibleIn_Ignore = True
        Me.tsbSearch.VisibleInBlank = True
        Me.tsbSearch.VisibleInBrowsing = True
        Me.tsbSearch.VisibleInCreating = True
        Me.tsbSearch.VisibleInDisabled = True
        Me.tsbSearch.VisibleInEditing = True
        '
        'BRIVOBEXWebBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me._BRIVOBEXBaseFormAutoHideControl)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaTop)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaRight)
        Me.DisplayStatusStrip = True
        Me.Name = "BRIVOBEXWebBrowser"
        Me.Text = "BRIVOBEXWebBrowser"
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaRight, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaTop, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom, 0)
        Me.Controls.SetChildIndex(Me.ToolStripContainer1, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormAutoHideControl, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.BrivobexTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BrivobexTabControl1.ResumeLayout(False)
        Me.UltraTabSharedControlsPage1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents _BRIVOBEXBaseFormAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstxtAddress As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbGo As BRIVOBEXToolStripButton
    Friend WithEvents ToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRefresh As BRIVOBEXToolStripButton
    Friend WithEvents tsbBack As BRIVOBEXToolStripButton
    Friend WithEvents tsbForward As BRIVOBEXToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbHome As BRIVOBEXToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSearch As BRIVOBEXToolStripButton
    Friend WithEvents tsbStop As BRIVOBEXToolStripButton
    Friend WithEvents BrivobexTabControl1 As BRIVOBEXTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tsbNewTab As BRIVOBEXToolStripButton
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tsbCloseTab As BRIVOBEXToolStripButton
    Friend WithEvents WebBrowser As BRIVOBEXWebBrowserControl
End Class
