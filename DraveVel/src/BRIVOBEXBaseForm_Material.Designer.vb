Partial Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXBaseForm_Material))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWork = New System.ComponentModel.BackgroundWorker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FadeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip_NotifyIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.tsbTools = New System.Windows.Forms.ToolStripSplitButton()
        Me.ScreenShotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenShotEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamViewerClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewErrorLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewChangeLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrivobexPanel_FormBorder = New DraveVel.BRIVOBEXPanel()
        Me.StatusStrip1 = New DraveVel.BRIVOBEXStatusStrip(Me.components)
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsbTools_old = New System.Windows.Forms.ToolStripSplitButton()
        Me.ScreenShotToolStripMenuItem_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenShotEmailToolStripMenuItem_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamViewerClientToolStripMenuItem_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator0 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewErrorLogToolStripMenuItem_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewChangeLogToolStripMenuItem_old = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFormStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblWingDing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel2 = New DraveVel.BRIVOBEXPanel()
        Me.btnCloseWhite = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnMaximiseWhite = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnMinimiseWhite = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnCloseBlack = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnCloseRed = New DraveVel.BRIVOBEXButton(Me.components)
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.btnMinimiseBlack = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnMaximiseBlack = New DraveVel.BRIVOBEXButton(Me.components)
        Me.picFormIcon = New System.Windows.Forms.PictureBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_NotifyIcon.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picFormIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 10000
        Me.ToolTip.InitialDelay = 100
        Me.ToolTip.ReshowDelay = 100
        Me.ToolTip.ShowAlways = True
        '
        'BackgroundWork
        '
        Me.BackgroundWork.WorkerReportsProgress = True
        Me.BackgroundWork.WorkerSupportsCancellation = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'ContextMenuStrip_NotifyIcon
        '
        Me.ContextMenuStrip_NotifyIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.ContextMenuStrip_NotifyIcon.Name = "ContextMenuStrip_NotifyIcon"
        Me.ContextMenuStrip_NotifyIcon.Size = New System.Drawing.Size(105, 54)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(101, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip2.AutoSize = False
        Me.StatusStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.StatusStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbTools})
        Me.StatusStrip2.Location = New System.Drawing.Point(9, 517)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(116, 34)
        Me.StatusStrip2.SizingGrip = False
        Me.StatusStrip2.TabIndex = 16
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'tsbTools
        '
        Me.tsbTools.BackColor = System.Drawing.Color.Transparent
        Me.tsbTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScreenShotToolStripMenuItem, Me.ScreenShotEmailToolStripMenuItem, Me.TeamViewerClientToolStripMenuItem, Me.ToolStripSeparator3, Me.ViewErrorLogToolStripMenuItem, Me.ToolStripSeparator4, Me.ViewChangeLogToolStripMenuItem})
        Me.tsbTools.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.tsbTools.Image = CType(resources.GetObject("tsbTools.Image"), System.Drawing.Image)
        Me.tsbTools.Name = "tsbTools"
        Me.tsbTools.Size = New System.Drawing.Size(67, 32)
        Me.tsbTools.Text = "Tools"
        '
        'ScreenShotToolStripMenuItem
        '
        Me.ScreenShotToolStripMenuItem.Image = CType(resources.GetObject("ScreenShotToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ScreenShotToolStripMenuItem.Name = "ScreenShotToolStripMenuItem"
        Me.ScreenShotToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ScreenShotToolStripMenuItem.Text = "ScreenShot"
        '
        'ScreenShotEmailToolStripMenuItem
        '
        Me.ScreenShotEmailToolStripMenuItem.Image = CType(resources.GetObject("ScreenShotEmailToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ScreenShotEmailToolStripMenuItem.Name = "ScreenShotEmailToolStripMenuItem"
        Me.ScreenShotEmailToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ScreenShotEmailToolStripMenuItem.Text = "ScreenShot + EMail"
        '
        'TeamViewerClientToolStripMenuItem
        '
        Me.TeamViewerClientToolStripMenuItem.Image = CType(resources.GetObject("TeamViewerClientToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TeamViewerClientToolStripMenuItem.Name = "TeamViewerClientToolStripMenuItem"
        Me.TeamViewerClientToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TeamViewerClientToolStripMenuItem.Text = "TeamViewer Client"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(173, 6)
        '
        'ViewErrorLogToolStripMenuItem
        '
        Me.ViewErrorLogToolStripMenuItem.Image = CType(resources.GetObject("ViewErrorLogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewErrorLogToolStripMenuItem.Name = "ViewErrorLogToolStripMenuItem"
        Me.ViewErrorLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ViewErrorLogToolStripMenuItem.Text = "View Error Log"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(173, 6)
        '
        'ViewChangeLogToolStripMenuItem
        '
        Me.ViewChangeLogToolStripMenuItem.Image = CType(resources.GetObject("ViewChangeLogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewChangeLogToolStripMenuItem.Name = "ViewChangeLogToolStripMenuItem"
        Me.ViewChangeLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ViewChangeLogToolStripMenuItem.Text = "View Change Log"
        '
        'BrivobexPanel_FormBorder
        '
        Me.BrivobexPanel_FormBorder.BackColor = System.Drawing.Color.Transparent
        Me.BrivobexPanel_FormBorder.BorderColor = System.Drawing.Color.Black
        Me.BrivobexPanel_FormBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BrivobexPanel_FormBorder.BorderWidth = 1
        Me.BrivobexPanel_FormBorder.CustomBorder = False
        Me.BrivobexPanel_FormBorder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrivobexPanel_FormBorder.Location = New System.Drawing.Point(0, 0)
        Me.BrivobexPanel_FormBorder.Name = "BrivobexPanel_FormBorder"
        Me.BrivobexPanel_FormBorder.Size = New System.Drawing.Size(853, 517)
        Me.BrivobexPanel_FormBorder.TabIndex = 15
        Me.BrivobexPanel_FormBorder.TransparentClicks = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsbTools_old, Me.lblFormStatus, Me.lblStatusInfo, Me.StatusProgressBar, Me.lblVersion, Me.lblWingDing})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 517)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(853, 34)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 29)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'tsbTools_old
        '
        Me.tsbTools_old.BackColor = System.Drawing.Color.Transparent
        Me.tsbTools_old.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScreenShotToolStripMenuItem_old, Me.ScreenShotEmailToolStripMenuItem_old, Me.TeamViewerClientToolStripMenuItem_old, Me.ToolStripSeparator0, Me.ViewErrorLogToolStripMenuItem_old, Me.ToolStripSeparator1, Me.ViewChangeLogToolStripMenuItem_old})
        Me.tsbTools_old.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.tsbTools_old.Image = CType(resources.GetObject("tsbTools_old.Image"), System.Drawing.Image)
        Me.tsbTools_old.Name = "tsbTools_old"
        Me.tsbTools_old.Size = New System.Drawing.Size(67, 32)
        Me.tsbTools_old.Text = "Tools"
        Me.tsbTools_old.Visible = False
        '
        'ScreenShotToolStripMenuItem_old
        '
        Me.ScreenShotToolStripMenuItem_old.Image = CType(resources.GetObject("ScreenShotToolStripMenuItem_old.Image"), System.Drawing.Image)
        Me.ScreenShotToolStripMenuItem_old.Name = "ScreenShotToolStripMenuItem_old"
        Me.ScreenShotToolStripMenuItem_old.Size = New System.Drawing.Size(176, 22)
        Me.ScreenShotToolStripMenuItem_old.Text = "ScreenShot"
        '
        'ScreenShotEmailToolStripMenuItem_old
        '
        Me.ScreenShotEmailToolStripMenuItem_old.Image = CType(resources.GetObject("ScreenShotEmailToolStripMenuItem_old.Image"), System.Drawing.Image)
        Me.ScreenShotEmailToolStripMenuItem_old.Name = "ScreenShotEmailToolStripMenuItem_old"
        Me.ScreenShotEmailToolStripMenuItem_old.Size = New System.Drawing.Size(176, 22)
        Me.ScreenShotEmailToolStripMenuItem_old.Text = "ScreenShot + EMail"
        '
        'TeamViewerClientToolStripMenuItem_old
        '
        Me.TeamViewerClientToolStripMenuItem_old.Image = CType(resources.GetObject("TeamViewerClientToolStripMenuItem_old.Image"), System.Drawing.Image)
        Me.TeamViewerClientToolStripMenuItem_old.Name = "TeamViewerClientToolStripMenuItem_old"
        Me.TeamViewerClientToolStripMenuItem_old.Size = New System.Drawing.Size(176, 22)
        Me.TeamViewerClientToolStripMenuItem_old.Text = "TeamViewer Client"
        '
        'ToolStripSeparator0
        '
        Me.ToolStripSeparator0.Name = "ToolStripSeparator0"
        Me.ToolStripSeparator0.Size = New System.Drawing.Size(173, 6)
        '
        'ViewErrorLogToolStripMenuItem_old
        '
        Me.ViewErrorLogToolStripMenuItem_old.Image = CType(resources.GetObject("ViewErrorLogToolStripMenuItem_old.Image"), System.Drawing.Image)
        Me.ViewErrorLogToolStripMenuItem_old.Name = "ViewErrorLogToolStripMenuItem_old"
        Me.ViewErrorLogToolStripMenuItem_old.Size = New System.Drawing.Size(176, 22)
        Me.ViewErrorLogToolStripMenuItem_old.Text = "View Error Log"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'ViewChangeLogToolStripMenuItem_old
        '
        Me.ViewChangeLogToolStripMenuItem_old.Image = CType(resources.GetObject("ViewChangeLogToolStripMenuItem_old.Image"), System.Drawing.Image)
        Me.ViewChangeLogToolStripMenuItem_old.Name = "ViewChangeLogToolStripMenuItem_old"
        Me.ViewChangeLogToolStripMenuItem_old.Size = New System.Drawing.Size(176, 22)
        Me.ViewChangeLogToolStripMenuItem_old.Text = "View Change Log"
        '
        'lblFormStatus
        '
        Me.lblFormStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblFormStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.lblFormStatus.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFormStatus.Name = "lblFormStatus"
        Me.lblFormStatus.Size = New System.Drawing.Size(80, 29)
        Me.lblFormStatus.Text = "lblFormStatus"
        Me.lblFormStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatusInfo
        '
        Me.lblStatusInfo.AutoToolTip = True
        Me.lblStatusInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblStatusInfo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblStatusInfo.Name = "lblStatusInfo"
        Me.lblStatusInfo.Size = New System.Drawing.Size(439, 29)
        Me.lblStatusInfo.Spring = True
        Me.lblStatusInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusProgressBar
        '
        Me.StatusProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.StatusProgressBar.Name = "StatusProgressBar"
        Me.StatusProgressBar.Size = New System.Drawing.Size(133, 28)
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(58, 29)
        Me.lblVersion.Text = "lblVersion"
        Me.lblVersion.ToolTipText = "Double-Click to open the Version Change Log"
        '
        'lblWingDing
        '
        Me.lblWingDing.BackColor = System.Drawing.Color.Transparent
        Me.lblWingDing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblWingDing.Font = New System.Drawing.Font("Wingdings", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.lblWingDing.ForeColor = System.Drawing.Color.Red
        Me.lblWingDing.Name = "lblWingDing"
        Me.lblWingDing.Size = New System.Drawing.Size(31, 29)
        Me.lblWingDing.Text = ChrW(&HF028)
        Me.lblWingDing.ToolTipText = "Web service connection status"
        Me.lblWingDing.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Panel2.BorderColor = System.Drawing.Color.Black
        Me.Panel2.BorderWidth = 1
        Me.Panel2.Controls.Add(Me.btnCloseWhite)
        Me.Panel2.Controls.Add(Me.btnMaximiseWhite)
        Me.Panel2.Controls.Add(Me.btnMinimiseWhite)
        Me.Panel2.Controls.Add(Me.btnCloseBlack)
        Me.Panel2.Controls.Add(Me.btnCloseRed)
        Me.Panel2.Controls.Add(Me.lblHeader)
        Me.Panel2.Controls.Add(Me.btnMinimiseBlack)
        Me.Panel2.Controls.Add(Me.btnMaximiseBlack)
        Me.Panel2.Controls.Add(Me.picFormIcon)
        Me.Panel2.CustomBorder = True
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(851, 36)
        Me.Panel2.TabIndex = 14
        Me.Panel2.TransparentClicks = False
        '
        'btnCloseWhite
        '
        Me.btnCloseWhite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseWhite.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseWhite.DisableDuringClick = False
        Me.btnCloseWhite.EnabledIn_Ignore = False
        Me.btnCloseWhite.EnabledInBlank = False
        Me.btnCloseWhite.EnabledInBrowsing = False
        Me.btnCloseWhite.EnabledInCreating = True
        Me.btnCloseWhite.EnabledInDisabled = False
        Me.btnCloseWhite.EnabledInEditing = True
        Me.btnCloseWhite.FlatAppearance.BorderSize = 0
        Me.btnCloseWhite.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnCloseWhite.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnCloseWhite.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseWhite.Image = CType(resources.GetObject("btnCloseWhite.Image"), System.Drawing.Image)
        Me.btnCloseWhite.Location = New System.Drawing.Point(818, 5)
        Me.btnCloseWhite.Name = "btnCloseWhite"
        Me.btnCloseWhite.Size = New System.Drawing.Size(25, 25)
        Me.btnCloseWhite.TabIndex = 5
        Me.btnCloseWhite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseWhite.UseVisualStyleBackColor = False
        Me.btnCloseWhite.VisibleIn_Ignore = True
        Me.btnCloseWhite.VisibleInBlank = True
        Me.btnCloseWhite.VisibleInBrowsing = True
        Me.btnCloseWhite.VisibleInCreating = True
        Me.btnCloseWhite.VisibleInDisabled = True
        Me.btnCloseWhite.VisibleInEditing = True
        '
        'btnMaximiseWhite
        '
        Me.btnMaximiseWhite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaximiseWhite.BackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseWhite.DisableDuringClick = False
        Me.btnMaximiseWhite.EnabledIn_Ignore = False
        Me.btnMaximiseWhite.EnabledInBlank = False
        Me.btnMaximiseWhite.EnabledInBrowsing = False
        Me.btnMaximiseWhite.EnabledInCreating = True
        Me.btnMaximiseWhite.EnabledInDisabled = False
        Me.btnMaximiseWhite.EnabledInEditing = True
        Me.btnMaximiseWhite.FlatAppearance.BorderSize = 0
        Me.btnMaximiseWhite.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseWhite.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseWhite.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMaximiseWhite.Image = CType(resources.GetObject("btnMaximiseWhite.Image"), System.Drawing.Image)
        Me.btnMaximiseWhite.Location = New System.Drawing.Point(787, 5)
        Me.btnMaximiseWhite.Name = "btnMaximiseWhite"
        Me.btnMaximiseWhite.Size = New System.Drawing.Size(25, 25)
        Me.btnMaximiseWhite.TabIndex = 6
        Me.btnMaximiseWhite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMaximiseWhite.UseVisualStyleBackColor = False
        Me.btnMaximiseWhite.VisibleIn_Ignore = True
        Me.btnMaximiseWhite.VisibleInBlank = True
        Me.btnMaximiseWhite.VisibleInBrowsing = True
        Me.btnMaximiseWhite.VisibleInCreating = True
        Me.btnMaximiseWhite.VisibleInDisabled = True
        Me.btnMaximiseWhite.VisibleInEditing = True
        '
        'btnMinimiseWhite
        '
        Me.btnMinimiseWhite.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimiseWhite.BackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseWhite.DisableDuringClick = False
        Me.btnMinimiseWhite.EnabledIn_Ignore = False
        Me.btnMinimiseWhite.EnabledInBlank = False
        Me.btnMinimiseWhite.EnabledInBrowsing = False
        Me.btnMinimiseWhite.EnabledInCreating = True
        Me.btnMinimiseWhite.EnabledInDisabled = False
        Me.btnMinimiseWhite.EnabledInEditing = True
        Me.btnMinimiseWhite.FlatAppearance.BorderSize = 0
        Me.btnMinimiseWhite.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseWhite.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseWhite.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimiseWhite.Image = CType(resources.GetObject("btnMinimiseWhite.Image"), System.Drawing.Image)
        Me.btnMinimiseWhite.Location = New System.Drawing.Point(756, 5)
        Me.btnMinimiseWhite.Name = "btnMinimiseWhite"
        Me.btnMinimiseWhite.Size = New System.Drawing.Size(25, 25)
        Me.btnMinimiseWhite.TabIndex = 7
        Me.btnMinimiseWhite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMinimiseWhite.UseVisualStyleBackColor = False
        Me.btnMinimiseWhite.VisibleIn_Ignore = True
        Me.btnMinimiseWhite.VisibleInBlank = True
        Me.btnMinimiseWhite.VisibleInBrowsing = True
        Me.btnMinimiseWhite.VisibleInCreating = True
        Me.btnMinimiseWhite.VisibleInDisabled = True
        Me.btnMinimiseWhite.VisibleInEditing = True
        '
        'btnCloseBlack
        '
        Me.btnCloseBlack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseBlack.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseBlack.DisableDuringClick = False
        Me.btnCloseBlack.EnabledIn_Ignore = False
        Me.btnCloseBlack.EnabledInBlank = False
        Me.btnCloseBlack.EnabledInBrowsing = False
        Me.btnCloseBlack.EnabledInCreating = True
        Me.btnCloseBlack.EnabledInDisabled = False
        Me.btnCloseBlack.EnabledInEditing = True
        Me.btnCloseBlack.FlatAppearance.BorderSize = 0
        Me.btnCloseBlack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
        Me.btnCloseBlack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        Me.btnCloseBlack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseBlack.Image = CType(resources.GetObject("btnCloseBlack.Image"), System.Drawing.Image)
        Me.btnCloseBlack.Location = New System.Drawing.Point(818, 5)
        Me.btnCloseBlack.Name = "btnCloseBlack"
        Me.btnCloseBlack.Size = New System.Drawing.Size(25, 25)
        Me.btnCloseBlack.TabIndex = 2
        Me.btnCloseBlack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseBlack.UseVisualStyleBackColor = False
        Me.btnCloseBlack.Visible = False
        Me.btnCloseBlack.VisibleIn_Ignore = True
        Me.btnCloseBlack.VisibleInBlank = True
        Me.btnCloseBlack.VisibleInBrowsing = True
        Me.btnCloseBlack.VisibleInCreating = True
        Me.btnCloseBlack.VisibleInDisabled = True
        Me.btnCloseBlack.VisibleInEditing = True
        '
        'btnCloseRed
        '
        Me.btnCloseRed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseRed.BackColor = System.Drawing.Color.Transparent
        Me.btnCloseRed.DisableDuringClick = False
        Me.btnCloseRed.EnabledIn_Ignore = False
        Me.btnCloseRed.EnabledInBlank = False
        Me.btnCloseRed.EnabledInBrowsing = False
        Me.btnCloseRed.EnabledInCreating = True
        Me.btnCloseRed.EnabledInDisabled = False
        Me.btnCloseRed.EnabledInEditing = True
        Me.btnCloseRed.FlatAppearance.BorderSize = 0
        Me.btnCloseRed.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnCloseRed.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnCloseRed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseRed.Image = CType(resources.GetObject("btnCloseRed.Image"), System.Drawing.Image)
        Me.btnCloseRed.Location = New System.Drawing.Point(818, 5)
        Me.btnCloseRed.Name = "btnCloseRed"
        Me.btnCloseRed.Size = New System.Drawing.Size(25, 25)
        Me.btnCloseRed.TabIndex = 8
        Me.btnCloseRed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseRed.UseVisualStyleBackColor = False
        Me.btnCloseRed.Visible = False
        Me.btnCloseRed.VisibleIn_Ignore = True
        Me.btnCloseRed.VisibleInBlank = True
        Me.btnCloseRed.VisibleInBrowsing = True
        Me.btnCloseRed.VisibleInCreating = True
        Me.btnCloseRed.VisibleInDisabled = True
        Me.btnCloseRed.VisibleInEditing = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(49, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(60, 20)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Me.Text"
        '
        'btnMinimiseBlack
        '
        Me.btnMinimiseBlack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimiseBlack.BackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseBlack.DisableDuringClick = False
        Me.btnMinimiseBlack.EnabledIn_Ignore = False
        Me.btnMinimiseBlack.EnabledInBlank = False
        Me.btnMinimiseBlack.EnabledInBrowsing = False
        Me.btnMinimiseBlack.EnabledInCreating = True
        Me.btnMinimiseBlack.EnabledInDisabled = False
        Me.btnMinimiseBlack.EnabledInEditing = True
        Me.btnMinimiseBlack.FlatAppearance.BorderSize = 0
        Me.btnMinimiseBlack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseBlack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnMinimiseBlack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimiseBlack.Image = CType(resources.GetObject("btnMinimiseBlack.Image"), System.Drawing.Image)
        Me.btnMinimiseBlack.Location = New System.Drawing.Point(756, 5)
        Me.btnMinimiseBlack.Name = "btnMinimiseBlack"
        Me.btnMinimiseBlack.Size = New System.Drawing.Size(25, 25)
        Me.btnMinimiseBlack.TabIndex = 4
        Me.btnMinimiseBlack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMinimiseBlack.UseVisualStyleBackColor = False
        Me.btnMinimiseBlack.Visible = False
        Me.btnMinimiseBlack.VisibleIn_Ignore = True
        Me.btnMinimiseBlack.VisibleInBlank = True
        Me.btnMinimiseBlack.VisibleInBrowsing = True
        Me.btnMinimiseBlack.VisibleInCreating = True
        Me.btnMinimiseBlack.VisibleInDisabled = True
        Me.btnMinimiseBlack.VisibleInEditing = True
        '
        'btnMaximiseBlack
        '
        Me.btnMaximiseBlack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaximiseBlack.BackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseBlack.DisableDuringClick = False
        Me.btnMaximiseBlack.EnabledIn_Ignore = False
        Me.btnMaximiseBlack.EnabledInBlank = False
        Me.btnMaximiseBlack.EnabledInBrowsing = False
        Me.btnMaximiseBlack.EnabledInCreating = True
        Me.btnMaximiseBlack.EnabledInDisabled = False
        Me.btnMaximiseBlack.EnabledInEditing = True
        Me.btnMaximiseBlack.FlatAppearance.BorderSize = 0
        Me.btnMaximiseBlack.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseBlack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnMaximiseBlack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMaximiseBlack.Image = CType(resources.GetObject("btnMaximiseBlack.Image"), System.Drawing.Image)
        Me.btnMaximiseBlack.Location = New System.Drawing.Point(787, 5)
        Me.btnMaximiseBlack.Name = "btnMaximiseBlack"
        Me.btnMaximiseBlack.Size = New System.Drawing.Size(25, 25)
        Me.btnMaximiseBlack.TabIndex = 3
        Me.btnMaximiseBlack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMaximiseBlack.UseVisualStyleBackColor = False
        Me.btnMaximiseBlack.Visible = False
        Me.btnMaximiseBlack.VisibleIn_Ignore = True
        Me.btnMaximiseBlack.VisibleInBlank = True
        Me.btnMaximiseBlack.VisibleInBrowsing = True
        Me.btnMaximiseBlack.VisibleInCreating = True
        Me.btnMaximiseBlack.VisibleInDisabled = True
        Me.btnMaximiseBlack.VisibleInEditing = True
        '
        'picFormIcon
        '
        Me.picFormIcon.Image = CType(resources.GetObject("picFormIcon.Image"), System.Drawing.Image)
        Me.picFormIcon.Location = New System.Drawing.Point(8, 3)
        Me.picFormIcon.Name = "picFormIcon"
        Me.picFormIcon.Size = New System.Drawing.Size(30, 30)
        Me.picFormIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFormIcon.TabIndex = 1
        Me.picFormIcon.TabStop = False
        '
        'BRIVOBEXBaseForm_Material
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 551)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Controls.Add(Me.BrivobexPanel_FormBorder)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "BRIVOBEXBaseForm_Material"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Remember to set this value!!"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_NotifyIcon.ResumeLayout(False)
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picFormIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
