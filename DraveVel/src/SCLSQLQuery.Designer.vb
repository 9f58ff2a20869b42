<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SCLSQLQuery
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SCLSQLQuery))
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.BrivobexQueryControl1 = New DraveVel.BRIVOBEXQueryControl()
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._BRIVOBEXBaseFormAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl()
        Me.BrivobexTabControl1 = New DraveVel.BRIVOBEXTabControl(Me.components)
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.btnCloseTab = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnNewTab = New DraveVel.BRIVOBEXButton(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BrivobexTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BrivobexTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.BrivobexQueryControl1)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(788, 467)
        '
        'BrivobexQueryControl1
        '
        Me.BrivobexQueryControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BrivobexQueryControl1.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexQueryControl1.Location = New System.Drawing.Point(0, 0)
        Me.BrivobexQueryControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.BrivobexQueryControl1.Name = "BrivobexQueryControl1"
        Me.BrivobexQueryControl1.Size = New System.Drawing.Size(788, 467)
        Me.BrivobexQueryControl1.TabIndex = 0
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.HostControl = Me
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaLeft
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaLeft"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft.TabIndex = 2
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaRight
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Location = New System.Drawing.Point(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaRight"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaRight.TabIndex = 3
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaTop
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaTop"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.Size = New System.Drawing.Size(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaTop.TabIndex = 4
        '
        '_BRIVOBEXBaseFormUnpinnedTabAreaBottom
        '
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 544)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Name = "_BRIVOBEXBaseFormUnpinnedTabAreaBottom"
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.Size = New System.Drawing.Size(792, 0)
        Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom.TabIndex = 5
        '
        '_BRIVOBEXBaseFormAutoHideControl
        '
        Me._BRIVOBEXBaseFormAutoHideControl.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._BRIVOBEXBaseFormAutoHideControl.Location = New System.Drawing.Point(0, 21)
        Me._BRIVOBEXBaseFormAutoHideControl.Name = "_BRIVOBEXBaseFormAutoHideControl"
        Me._BRIVOBEXBaseFormAutoHideControl.Owner = Me.UltraDockManager1
        Me._BRIVOBEXBaseFormAutoHideControl.Size = New System.Drawing.Size(702, 100)
        Me._BRIVOBEXBaseFormAutoHideControl.TabIndex = 6
        '
        'BrivobexTabControl1
        '
        Me.BrivobexTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColor2 = System.Drawing.SystemColors.Control
        Appearance1.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Me.BrivobexTabControl1.Appearance = Appearance1
        Me.BrivobexTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.BrivobexTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.BrivobexTabControl1.EnabledIn_Ignore = False
        Me.BrivobexTabControl1.EnabledInBlank = True
        Me.BrivobexTabControl1.EnabledInBrowsing = True
        Me.BrivobexTabControl1.EnabledInCreating = True
        Me.BrivobexTabControl1.EnabledInDisabled = True
        Me.BrivobexTabControl1.EnabledInEditing = True
        Me.BrivobexTabControl1.Location = New System.Drawing.Point(0, 46)
        Me.BrivobexTabControl1.Name = "BrivobexTabControl1"
        Me.BrivobexTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.BrivobexTabControl1.Size = New System.Drawing.Size(792, 494)
        Me.BrivobexTabControl1.TabIndex = 7
        Me.BrivobexTabControl1.TabLayoutStyle = Infragistics.Win.UltraWinTabs.TabLayoutStyle.SingleRowSizeToFit
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Tag = "1"
        UltraTab1.Text = "SQL1"
        Me.BrivobexTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1})
        Me.BrivobexTabControl1.VisibleIn_Ignore = False
        Me.BrivobexTabControl1.VisibleInBlank = True
        Me.BrivobexTabControl1.VisibleInBrowsing = True
        Me.BrivobexTabControl1.VisibleInCreating = True
        Me.BrivobexTabControl1.VisibleInDisabled = True
        Me.BrivobexTabControl1.VisibleInEditing = True
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(788, 467)
        '
        'btnCloseTab
        '
        Me.btnCloseTab.BackColor = System.Drawing.Color.White
        Me.btnCloseTab.DisableDuringClick = False
        Me.btnCloseTab.EnabledIn_Ignore = False
        Me.btnCloseTab.EnabledInBlank = False
        Me.btnCloseTab.EnabledInBrowsing = False
        Me.btnCloseTab.EnabledInCreating = True
        Me.btnCloseTab.EnabledInDisabled = False
        Me.btnCloseTab.EnabledInEditing = True
        Me.btnCloseTab.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnCloseTab.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseTab.Image = CType(resources.GetObject("btnCloseTab.Image"), System.Drawing.Image)
        Me.btnCloseTab.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCloseTab.Location = New System.Drawing.Point(112, 6)
        Me.btnCloseTab.Name = "btnCloseTab"
        Me.btnCloseTab.Size = New System.Drawing.Size(100, 35)
        Me.btnCloseTab.TabIndex = 8
        Me.btnCloseTab.Text = " Close Tab"
        Me.btnCloseTab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCloseTab.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCloseTab.UseVisualStyleBackColor = False
        Me.btnCloseTab.VisibleIn_Ignore = False
        Me.btnCloseTab.VisibleInBlank = True
        Me.btnCloseTab.VisibleInBrowsing = True
        Me.btnCloseTab.VisibleInCreating = True
        Me.btnCloseTab.VisibleInDisabled = True
        Me.btnCloseTab.VisibleInEditing = True
        '
        'btnNewTab
        '
        Me.btnNewTab.BackColor = System.Drawing.Color.White
        Me.btnNewTab.DisableDuringClick = False
        Me.btnNewTab.EnabledIn_Ignore = False
        Me.btnNewTab.EnabledInBlank = False
        Me.btnNewTab.EnabledInBrowsing = False
        Me.btnNewTab.EnabledInCreating = True
        Me.btnNewTab.EnabledInDisabled = False
        Me.btnNewTab.EnabledInEditing = True
        Me.btnNewTab.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnNewTab.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNewTab.Image = CType(resources.GetObject("btnNewTab.Image"), System.Drawing.Image)
        Me.btnNewTab.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNewTab.Location = New System.Drawing.Point(6, 6)
        Me.btnNewTab.Name = "btnNewTab"
        Me.btnNewTab.Size = New System.Drawing.Size(100, 35)
        Me.btnNewTab.TabIndex = 9
        Me.btnNewTab.Text = " New Tab"
        Me.btnNewTab.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNewTab.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNewTab.UseVisualStyleBackColor = False
        Me.btnNewTab.VisibleIn_Ignore = False
        Me.btnNewTab.VisibleInBlank = True
        Me.btnNewTab.VisibleInBrowsing = True
        Me.btnNewTab.VisibleInCreating = True
        Me.btnNewTab.VisibleInDisabled = True
        Me.btnNewTab.VisibleInEditing = True
        '
        'SCLSQLQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me._BRIVOBEXBaseFormAutoHideControl)
        Me.Controls.Add(Me.btnNewTab)
        Me.Controls.Add(Me.btnCloseTab)
        Me.Controls.Add(Me.BrivobexTabControl1)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaTop)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft)
        Me.Controls.Add(Me._BRIVOBEXBaseFormUnpinnedTabAreaRight)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SCLSQLQuery"
        Me.Text = "Database Query"
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaRight, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaLeft, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaTop, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormUnpinnedTabAreaBottom, 0)
        Me.Controls.SetChildIndex(Me.BrivobexTabControl1, 0)
        Me.Controls.SetChildIndex(Me.btnCloseTab, 0)
        Me.Controls.SetChildIndex(Me.btnNewTab, 0)
        Me.Controls.SetChildIndex(Me._BRIVOBEXBaseFormAutoHideControl, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BrivobexTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BrivobexTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents _BRIVOBEXBaseFormAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _BRIVOBEXBaseFormUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents BrivobexTabControl1 As DraveVel.BRIVOBEXTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents btnNewTab As DraveVel.BRIVOBEXButton
    Friend WithEvents btnCloseTab As DraveVel.BRIVOBEXButton
    Friend WithEvents BrivobexQueryControl1 As DraveVel.BRIVOBEXQueryControl
End Class
