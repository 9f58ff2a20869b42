<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXBaseForm
#Region "Windows Form Designer generated code"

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXBaseForm))
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsbTools = New System.Windows.Forms.ToolStripSplitButton()
        Me.ScreenShotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScreenShotEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TeamViewerClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator0 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewErrorLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewChangeLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFormStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblWingDing = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BackgroundWork = New System.ComponentModel.BackgroundWorker()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ContextMenuStrip_NotifyIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.StatusStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_NotifyIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip
        '
        Me.ToolTip.AutoPopDelay = 10000
        Me.ToolTip.InitialDelay = 100
        Me.ToolTip.ReshowDelay = 100
        Me.ToolTip.ShowAlways = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbTools, Me.lblFormStatus, Me.lblStatusInfo, Me.StatusProgressBar, Me.lblVersion, Me.lblWingDing})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 517)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(936, 34)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsbTools
        '
        Me.tsbTools.BackColor = System.Drawing.Color.Transparent
        Me.tsbTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScreenShotToolStripMenuItem, Me.ScreenShotEmailToolStripMenuItem, Me.TeamViewerClientToolStripMenuItem, Me.ToolStripSeparator0, Me.ViewErrorLogToolStripMenuItem, Me.ToolStripSeparator1, Me.ViewChangeLogToolStripMenuItem})
        Me.tsbTools.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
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
        'ToolStripSeparator0
        '
        Me.ToolStripSeparator0.Name = "ToolStripSeparator0"
        Me.ToolStripSeparator0.Size = New System.Drawing.Size(173, 6)
        '
        'ViewErrorLogToolStripMenuItem
        '
        Me.ViewErrorLogToolStripMenuItem.Image = CType(resources.GetObject("ViewErrorLogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewErrorLogToolStripMenuItem.Name = "ViewErrorLogToolStripMenuItem"
        Me.ViewErrorLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ViewErrorLogToolStripMenuItem.Text = "View Error Log"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'ViewChangeLogToolStripMenuItem
        '
        Me.ViewChangeLogToolStripMenuItem.Image = CType(resources.GetObject("ViewChangeLogToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewChangeLogToolStripMenuItem.Name = "ViewChangeLogToolStripMenuItem"
        Me.ViewChangeLogToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ViewChangeLogToolStripMenuItem.Text = "View Change Log"
        '
        'lblFormStatus
        '
        Me.lblFormStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblFormStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.lblFormStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lblFormStatus.Name = "lblFormStatus"
        Me.lblFormStatus.Size = New System.Drawing.Size(80, 29)
        Me.lblFormStatus.Text = "lblFormStatus"
        Me.lblFormStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatusInfo
        '
        Me.lblStatusInfo.AutoToolTip = True
        Me.lblStatusInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblStatusInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.lblStatusInfo.Name = "lblStatusInfo"
        Me.lblStatusInfo.Size = New System.Drawing.Size(576, 29)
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
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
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
        'BRIVOBEXBaseForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(936, 551)
        Me.Controls.Add(Me.StatusStrip1)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "BRIVOBEXBaseForm"
        Me.Text = "Remember to set this value!!"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_NotifyIcon.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents BackgroundWork As System.ComponentModel.BackgroundWorker
    Public WithEvents lblStatusInfo As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusProgressBar As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents lblFormStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbTools As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ScreenShotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScreenShotEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewErrorLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWingDing As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewChangeLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TeamViewerClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip_NotifyIcon As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon

#End Region

End Class
