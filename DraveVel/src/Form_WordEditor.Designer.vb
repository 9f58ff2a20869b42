<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_WordEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_WordEditor))
        Me.BrivobexDocumentViewer = New DraveVel.BRIVOBEXDocumentViewer()
        Me.txtSummary = New DraveVel.BRIVOBEXTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.btnOpenInOutlook = New DraveVel.BRIVOBEXButton(Me.components)
        Me.lblEmailDetails = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNewWord = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbNewExcel = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpenDoc = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbScan = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbOpenEMail = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbEdit = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbSaveToFile = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbSave = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbSaveAndClose = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbEMail = New DraveVel.BRIVOBEXToolStripButton()
        Me.tsbPrint = New DraveVel.BRIVOBEXToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbAudit = New DraveVel.BRIVOBEXToolStripButton()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BrivobexDocumentViewer
        '
        Me.BrivobexDocumentViewer.AllowDrop = True
        Me.BrivobexDocumentViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrivobexDocumentViewer.BackColor = System.Drawing.Color.White
        Me.BrivobexDocumentViewer.Location = New System.Drawing.Point(3, 49)
        Me.BrivobexDocumentViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.BrivobexDocumentViewer.Name = "BrivobexDocumentViewer"
        Me.BrivobexDocumentViewer.Size = New System.Drawing.Size(751, 334)
        Me.BrivobexDocumentViewer.TabIndex = 1
        '
        'txtSummary
        '
        Me.txtSummary.AlwaysTrimTextboxValue = True
        Me.txtSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSummary.EnabledIn_Ignore = False
        Me.txtSummary.EnabledInBlank = False
        Me.txtSummary.EnabledInBrowsing = False
        Me.txtSummary.EnabledInCreating = True
        Me.txtSummary.EnabledInDisabled = False
        Me.txtSummary.EnabledInEditing = True
        Me.txtSummary.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSummary.HighlightTextOnFocus = False
        Me.txtSummary.Location = New System.Drawing.Point(133, 13)
        Me.txtSummary.MaxLines = 0
        Me.txtSummary.Name = "txtSummary"
        Me.txtSummary.BRIVOBEXText = ""
        Me.txtSummary.Size = New System.Drawing.Size(495, 22)
        Me.txtSummary.TabIndex = 4
        Me.txtSummary.VisibleIn_Ignore = False
        Me.txtSummary.VisibleInBlank = True
        Me.txtSummary.VisibleInBrowsing = True
        Me.txtSummary.VisibleInCreating = True
        Me.txtSummary.VisibleInDisabled = True
        Me.txtSummary.VisibleInEditing = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Document Description"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnOpenInOutlook)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblEmailDetails)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtSummary)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.BrivobexDocumentViewer)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.lblPath)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(757, 385)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(757, 410)
        Me.ToolStripContainer1.TabIndex = 8
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'btnOpenInOutlook
        '
        Me.btnOpenInOutlook.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenInOutlook.BackColor = System.Drawing.Color.Transparent
        Me.btnOpenInOutlook.DisableDuringClick = False
        Me.btnOpenInOutlook.EnabledIn_Ignore = False
        Me.btnOpenInOutlook.EnabledInBlank = True
        Me.btnOpenInOutlook.EnabledInBrowsing = True
        Me.btnOpenInOutlook.EnabledInCreating = True
        Me.btnOpenInOutlook.EnabledInDisabled = True
        Me.btnOpenInOutlook.EnabledInEditing = True
        Me.btnOpenInOutlook.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOpenInOutlook.Image = CType(resources.GetObject("btnOpenInOutlook.Image"), System.Drawing.Image)
        Me.btnOpenInOutlook.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpenInOutlook.Location = New System.Drawing.Point(632, 11)
        Me.btnOpenInOutlook.Name = "btnOpenInOutlook"
        Me.btnOpenInOutlook.Size = New System.Drawing.Size(121, 24)
        Me.btnOpenInOutlook.TabIndex = 7
        Me.btnOpenInOutlook.Text = "Open in Outlook"
        Me.btnOpenInOutlook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenInOutlook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenInOutlook.UseVisualStyleBackColor = True
        Me.btnOpenInOutlook.Visible = False
        Me.btnOpenInOutlook.VisibleIn_Ignore = True
        Me.btnOpenInOutlook.VisibleInBlank = True
        Me.btnOpenInOutlook.VisibleInBrowsing = True
        Me.btnOpenInOutlook.VisibleInCreating = True
        Me.btnOpenInOutlook.VisibleInDisabled = True
        Me.btnOpenInOutlook.VisibleInEditing = True
        '
        'lblEmailDetails
        '
        Me.lblEmailDetails.AutoSize = True
        Me.lblEmailDetails.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblEmailDetails.Location = New System.Drawing.Point(12, 0)
        Me.lblEmailDetails.Name = "lblEmailDetails"
        Me.lblEmailDetails.Size = New System.Drawing.Size(220, 13)
        Me.lblEmailDetails.TabIndex = 6
        Me.lblEmailDetails.Text = "This Document has not yet been E-Mailed"
        Me.lblEmailDetails.Visible = False
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(130, 33)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(117, 12)
        Me.lblPath.TabIndex = 8
        Me.lblPath.Text = "Document Path (if its a path)"
        Me.lblPath.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNewWord, Me.tsbNewExcel, Me.ToolStripSeparator4, Me.tsbOpenDoc, Me.tsbScan, Me.tsbOpenEMail, Me.ToolStripSeparator3, Me.tsbEdit, Me.tsbSaveToFile, Me.tsbSave, Me.tsbSaveAndClose, Me.ToolStripSeparator, Me.tsbEMail, Me.tsbPrint, Me.ToolStripSeparator2, Me.tsbAudit})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(754, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbNewWord
        '
        Me.tsbNewWord.EnabledIn_Ignore = False
        Me.tsbNewWord.EnabledInBlank = True
        Me.tsbNewWord.EnabledInBrowsing = True
        Me.tsbNewWord.EnabledInCreating = False
        Me.tsbNewWord.EnabledInDisabled = False
        Me.tsbNewWord.EnabledInEditing = False
        Me.tsbNewWord.Image = CType(resources.GetObject("tsbNewWord.Image"), System.Drawing.Image)
        Me.tsbNewWord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewWord.Name = "tsbNewWord"
        Me.tsbNewWord.Size = New System.Drawing.Size(51, 22)
        Me.tsbNewWord.Text = "New"
        Me.tsbNewWord.VisibleIn_Ignore = False
        Me.tsbNewWord.VisibleInBlank = True
        Me.tsbNewWord.VisibleInBrowsing = True
        Me.tsbNewWord.VisibleInCreating = True
        Me.tsbNewWord.VisibleInDisabled = True
        Me.tsbNewWord.VisibleInEditing = True
        '
        'tsbNewExcel
        '
        Me.tsbNewExcel.EnabledIn_Ignore = False
        Me.tsbNewExcel.EnabledInBlank = True
        Me.tsbNewExcel.EnabledInBrowsing = True
        Me.tsbNewExcel.EnabledInCreating = False
        Me.tsbNewExcel.EnabledInDisabled = False
        Me.tsbNewExcel.EnabledInEditing = False
        Me.tsbNewExcel.Image = CType(resources.GetObject("tsbNewExcel.Image"), System.Drawing.Image)
        Me.tsbNewExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNewExcel.Name = "tsbNewExcel"
        Me.tsbNewExcel.Size = New System.Drawing.Size(51, 22)
        Me.tsbNewExcel.Text = "New"
        Me.tsbNewExcel.VisibleIn_Ignore = False
        Me.tsbNewExcel.VisibleInBlank = True
        Me.tsbNewExcel.VisibleInBrowsing = True
        Me.tsbNewExcel.VisibleInCreating = True
        Me.tsbNewExcel.VisibleInDisabled = True
        Me.tsbNewExcel.VisibleInEditing = True
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpenDoc
        '
        Me.tsbOpenDoc.EnabledIn_Ignore = False
        Me.tsbOpenDoc.EnabledInBlank = True
        Me.tsbOpenDoc.EnabledInBrowsing = True
        Me.tsbOpenDoc.EnabledInCreating = False
        Me.tsbOpenDoc.EnabledInDisabled = False
        Me.tsbOpenDoc.EnabledInEditing = False
        Me.tsbOpenDoc.Image = CType(resources.GetObject("tsbOpenDoc.Image"), System.Drawing.Image)
        Me.tsbOpenDoc.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbOpenDoc.Name = "tsbOpenDoc"
        Me.tsbOpenDoc.Size = New System.Drawing.Size(77, 22)
        Me.tsbOpenDoc.Text = "Open File"
        Me.tsbOpenDoc.VisibleIn_Ignore = False
        Me.tsbOpenDoc.VisibleInBlank = True
        Me.tsbOpenDoc.VisibleInBrowsing = True
        Me.tsbOpenDoc.VisibleInCreating = True
        Me.tsbOpenDoc.VisibleInDisabled = True
        Me.tsbOpenDoc.VisibleInEditing = True
        '
        'tsbScan
        '
        Me.tsbScan.EnabledIn_Ignore = False
        Me.tsbScan.EnabledInBlank = True
        Me.tsbScan.EnabledInBrowsing = True
        Me.tsbScan.EnabledInCreating = False
        Me.tsbScan.EnabledInDisabled = False
        Me.tsbScan.EnabledInEditing = False
        Me.tsbScan.Image = CType(resources.GetObject("tsbScan.Image"), System.Drawing.Image)
        Me.tsbScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbScan.Name = "tsbScan"
        Me.tsbScan.Size = New System.Drawing.Size(52, 22)
        Me.tsbScan.Text = "Scan"
        Me.tsbScan.VisibleIn_Ignore = False
        Me.tsbScan.VisibleInBlank = True
        Me.tsbScan.VisibleInBrowsing = True
        Me.tsbScan.VisibleInCreating = True
        Me.tsbScan.VisibleInDisabled = True
        Me.tsbScan.VisibleInEditing = True
        '
        'tsbOpenEMail
        '
        Me.tsbOpenEMail.EnabledIn_Ignore = False
        Me.tsbOpenEMail.EnabledInBlank = True
        Me.tsbOpenEMail.EnabledInBrowsing = True
        Me.tsbOpenEMail.EnabledInCreating = False
        Me.tsbOpenEMail.EnabledInDisabled = False
        Me.tsbOpenEMail.EnabledInEditing = False
        Me.tsbOpenEMail.Image = CType(resources.GetObject("tsbOpenEMail.Image"), System.Drawing.Image)
        Me.tsbOpenEMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpenEMail.Name = "tsbOpenEMail"
        Me.tsbOpenEMail.Size = New System.Drawing.Size(93, 22)
        Me.tsbOpenEMail.Text = "Open E-Mail"
        Me.tsbOpenEMail.VisibleIn_Ignore = False
        Me.tsbOpenEMail.VisibleInBlank = True
        Me.tsbOpenEMail.VisibleInBrowsing = True
        Me.tsbOpenEMail.VisibleInCreating = True
        Me.tsbOpenEMail.VisibleInDisabled = True
        Me.tsbOpenEMail.VisibleInEditing = True
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbEdit
        '
        Me.tsbEdit.EnabledIn_Ignore = False
        Me.tsbEdit.EnabledInBlank = False
        Me.tsbEdit.EnabledInBrowsing = True
        Me.tsbEdit.EnabledInCreating = False
        Me.tsbEdit.EnabledInDisabled = False
        Me.tsbEdit.EnabledInEditing = False
        Me.tsbEdit.Image = CType(resources.GetObject("tsbEdit.Image"), System.Drawing.Image)
        Me.tsbEdit.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbEdit.Name = "tsbEdit"
        Me.tsbEdit.Size = New System.Drawing.Size(47, 22)
        Me.tsbEdit.Text = "Edit"
        Me.tsbEdit.VisibleIn_Ignore = False
        Me.tsbEdit.VisibleInBlank = True
        Me.tsbEdit.VisibleInBrowsing = True
        Me.tsbEdit.VisibleInCreating = True
        Me.tsbEdit.VisibleInDisabled = True
        Me.tsbEdit.VisibleInEditing = True
        '
        'tsbSaveToFile
        '
        Me.tsbSaveToFile.EnabledIn_Ignore = False
        Me.tsbSaveToFile.EnabledInBlank = False
        Me.tsbSaveToFile.EnabledInBrowsing = False
        Me.tsbSaveToFile.EnabledInCreating = True
        Me.tsbSaveToFile.EnabledInDisabled = False
        Me.tsbSaveToFile.EnabledInEditing = True
        Me.tsbSaveToFile.Image = CType(resources.GetObject("tsbSaveToFile.Image"), System.Drawing.Image)
        Me.tsbSaveToFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveToFile.Name = "tsbSaveToFile"
        Me.tsbSaveToFile.Size = New System.Drawing.Size(86, 22)
        Me.tsbSaveToFile.Text = "Save to File"
        Me.tsbSaveToFile.VisibleIn_Ignore = True
        Me.tsbSaveToFile.VisibleInBlank = True
        Me.tsbSaveToFile.VisibleInBrowsing = True
        Me.tsbSaveToFile.VisibleInCreating = True
        Me.tsbSaveToFile.VisibleInDisabled = True
        Me.tsbSaveToFile.VisibleInEditing = True
        '
        'tsbSave
        '
        Me.tsbSave.EnabledIn_Ignore = False
        Me.tsbSave.EnabledInBlank = False
        Me.tsbSave.EnabledInBrowsing = False
        Me.tsbSave.EnabledInCreating = True
        Me.tsbSave.EnabledInDisabled = False
        Me.tsbSave.EnabledInEditing = True
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(83, 22)
        Me.tsbSave.Text = "Save to DB"
        Me.tsbSave.VisibleIn_Ignore = False
        Me.tsbSave.VisibleInBlank = True
        Me.tsbSave.VisibleInBrowsing = True
        Me.tsbSave.VisibleInCreating = True
        Me.tsbSave.VisibleInDisabled = True
        Me.tsbSave.VisibleInEditing = True
        '
        'tsbSaveAndClose
        '
        Me.tsbSaveAndClose.EnabledIn_Ignore = False
        Me.tsbSaveAndClose.EnabledInBlank = False
        Me.tsbSaveAndClose.EnabledInBrowsing = False
        Me.tsbSaveAndClose.EnabledInCreating = True
        Me.tsbSaveAndClose.EnabledInDisabled = False
        Me.tsbSaveAndClose.EnabledInEditing = True
        Me.tsbSaveAndClose.Image = CType(resources.GetObject("tsbSaveAndClose.Image"), System.Drawing.Image)
        Me.tsbSaveAndClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveAndClose.Name = "tsbSaveAndClose"
        Me.tsbSaveAndClose.Size = New System.Drawing.Size(126, 22)
        Me.tsbSaveAndClose.Text = "Save to DB + Close"
        Me.tsbSaveAndClose.VisibleIn_Ignore = False
        Me.tsbSaveAndClose.VisibleInBlank = True
        Me.tsbSaveAndClose.VisibleInBrowsing = True
        Me.tsbSaveAndClose.VisibleInCreating = True
        Me.tsbSaveAndClose.VisibleInDisabled = True
        Me.tsbSaveAndClose.VisibleInEditing = True
        '
        'ToolStripSeparator
        '
        Me.ToolStripSeparator.Name = "ToolStripSeparator"
        Me.ToolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'tsbEMail
        '
        Me.tsbEMail.EnabledIn_Ignore = False
        Me.tsbEMail.EnabledInBlank = False
        Me.tsbEMail.EnabledInBrowsing = True
        Me.tsbEMail.EnabledInCreating = False
        Me.tsbEMail.EnabledInDisabled = False
        Me.tsbEMail.EnabledInEditing = False
        Me.tsbEMail.Image = CType(resources.GetObject("tsbEMail.Image"), System.Drawing.Image)
        Me.tsbEMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEMail.Name = "tsbEMail"
        Me.tsbEMail.Size = New System.Drawing.Size(120, 22)
        Me.tsbEMail.Text = "E-Mail Document"
        Me.tsbEMail.VisibleIn_Ignore = False
        Me.tsbEMail.VisibleInBlank = True
        Me.tsbEMail.VisibleInBrowsing = True
        Me.tsbEMail.VisibleInCreating = True
        Me.tsbEMail.VisibleInDisabled = True
        Me.tsbEMail.VisibleInEditing = True
        '
        'tsbPrint
        '
        Me.tsbPrint.EnabledIn_Ignore = False
        Me.tsbPrint.EnabledInBlank = False
        Me.tsbPrint.EnabledInBrowsing = True
        Me.tsbPrint.EnabledInCreating = False
        Me.tsbPrint.EnabledInDisabled = False
        Me.tsbPrint.EnabledInEditing = False
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(52, 22)
        Me.tsbPrint.Text = "Print"
        Me.tsbPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tsbPrint.ToolTipText = "Prints Word/Excel files to the default Printer"
        Me.tsbPrint.VisibleIn_Ignore = False
        Me.tsbPrint.VisibleInBlank = True
        Me.tsbPrint.VisibleInBrowsing = True
        Me.tsbPrint.VisibleInCreating = True
        Me.tsbPrint.VisibleInDisabled = True
        Me.tsbPrint.VisibleInEditing = True
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbAudit
        '
        Me.tsbAudit.EnabledIn_Ignore = False
        Me.tsbAudit.EnabledInBlank = False
        Me.tsbAudit.EnabledInBrowsing = True
        Me.tsbAudit.EnabledInCreating = False
        Me.tsbAudit.EnabledInDisabled = True
        Me.tsbAudit.EnabledInEditing = False
        Me.tsbAudit.Image = CType(resources.GetObject("tsbAudit.Image"), System.Drawing.Image)
        Me.tsbAudit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAudit.Name = "tsbAudit"
        Me.tsbAudit.Size = New System.Drawing.Size(56, 22)
        Me.tsbAudit.Text = "Audit"
        Me.tsbAudit.VisibleIn_Ignore = False
        Me.tsbAudit.VisibleInBlank = True
        Me.tsbAudit.VisibleInBrowsing = True
        Me.tsbAudit.VisibleInCreating = True
        Me.tsbAudit.VisibleInDisabled = True
        Me.tsbAudit.VisibleInEditing = True
        '
        'Form_WordEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(757, 432)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(765, 466)
        Me.Name = "Form_WordEditor"
        Me.Text = "BRIVOBEX Document Viewer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.ToolStripContainer1, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrivobexDocumentViewer As DraveVel.BRIVOBEXDocumentViewer
    Friend WithEvents txtSummary As DraveVel.BRIVOBEXTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbEMail As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents tsbEdit As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents ToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbNewExcel As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpenDoc As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents tsbNewWord As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents lblEmailDetails As System.Windows.Forms.Label
    Friend WithEvents tsbOpenEMail As DraveVel.BRIVOBEXToolStripButton
    Friend WithEvents btnOpenInOutlook As DraveVel.BRIVOBEXButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbScan As DraveVel.BRIVOBEXToolStripButton
    Public WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbAudit As DraveVel.BRIVOBEXToolStripButton
    Public WithEvents tsbSaveToFile As DraveVel.BRIVOBEXToolStripButton
    Public WithEvents tsbSave As DraveVel.BRIVOBEXToolStripButton
    Public WithEvents tsbPrint As DraveVel.BRIVOBEXToolStripButton
    Public WithEvents tsbSaveAndClose As DraveVel.BRIVOBEXToolStripButton

End Class
