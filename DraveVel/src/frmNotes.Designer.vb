<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotes
    Inherits DraveVel.BRIVOBEXBaseForm

    'Form overrides dispose to clean up the component list.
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
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.txtSummary = New DraveVel.BRIVOBEXTextBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.tabNote = New System.Windows.Forms.TabControl()
        Me.tpText = New System.Windows.Forms.TabPage()
        Me.rtfNote = New DraveVel.RTFComponent()
        Me.tpImage = New System.Windows.Forms.TabPage()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.btnLoadImage = New DraveVel.BRIVOBEXButton(Me.components)
        Me.tpPath = New System.Windows.Forms.TabPage()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.txtPath = New DraveVel.BRIVOBEXTextBox()
        Me.btnBrowsePath = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnOpenPath = New DraveVel.BRIVOBEXButton(Me.components)
        Me.tpPdf = New System.Windows.Forms.TabPage()
        Me.lblPdfFile = New System.Windows.Forms.Label()
        Me.btnLoadPdf = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnOpenPdf = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnEdit = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnSave = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnPrint = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnClose = New DraveVel.BRIVOBEXButton(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabNote.SuspendLayout()
        Me.tpText.SuspendLayout()
        Me.tpImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPath.SuspendLayout()
        Me.tpPdf.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSummary
        '
        Me.lblSummary.AutoSize = True
        Me.lblSummary.Location = New System.Drawing.Point(8, 15)
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.Size = New System.Drawing.Size(55, 13)
        Me.lblSummary.TabIndex = 0
        Me.lblSummary.Text = "Summary"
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
        Me.txtSummary.Location = New System.Drawing.Point(70, 12)
        Me.txtSummary.MaxLines = 0
        Me.txtSummary.Name = "txtSummary"
        Me.txtSummary.BRIVOBEXText = ""
        Me.txtSummary.Size = New System.Drawing.Size(512, 22)
        Me.txtSummary.TabIndex = 1
        Me.txtSummary.VisibleIn_Ignore = False
        Me.txtSummary.VisibleInBlank = True
        Me.txtSummary.VisibleInBrowsing = True
        Me.txtSummary.VisibleInCreating = True
        Me.txtSummary.VisibleInDisabled = True
        Me.txtSummary.VisibleInEditing = True
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(70, 40)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(0, 13)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = ""
        '
        'tabNote
        '
        Me.tabNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabNote.Controls.Add(Me.tpText)
        Me.tabNote.Controls.Add(Me.tpImage)
        Me.tabNote.Controls.Add(Me.tpPath)
        Me.tabNote.Controls.Add(Me.tpPdf)
        Me.tabNote.Location = New System.Drawing.Point(8, 60)
        Me.tabNote.Name = "tabNote"
        Me.tabNote.SelectedIndex = 0
        Me.tabNote.Size = New System.Drawing.Size(576, 320)
        Me.tabNote.TabIndex = 3
        '
        'tpText
        '
        Me.tpText.Controls.Add(Me.rtfNote)
        Me.tpText.Location = New System.Drawing.Point(4, 22)
        Me.tpText.Name = "tpText"
        Me.tpText.Padding = New System.Windows.Forms.Padding(3)
        Me.tpText.Size = New System.Drawing.Size(568, 294)
        Me.tpText.TabIndex = 0
        Me.tpText.Tag = "TEXT"
        Me.tpText.Text = "Text"
        Me.tpText.UseVisualStyleBackColor = True
        '
        'rtfNote
        '
        Me.rtfNote.ButtonNewVisible = False
        Me.rtfNote.ButtonSaveVisible = False
        Me.rtfNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfNote.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfNote.Location = New System.Drawing.Point(3, 3)
        Me.rtfNote.Name = "rtfNote"
        Me.rtfNote.RTFFooter = ""
        Me.rtfNote.Size = New System.Drawing.Size(562, 288)
        Me.rtfNote.TabIndex = 0
        '
        'tpImage
        '
        Me.tpImage.Controls.Add(Me.btnLoadImage)
        Me.tpImage.Controls.Add(Me.picImage)
        Me.tpImage.Location = New System.Drawing.Point(4, 22)
        Me.tpImage.Name = "tpImage"
        Me.tpImage.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImage.Size = New System.Drawing.Size(568, 294)
        Me.tpImage.TabIndex = 1
        Me.tpImage.Tag = "IMAGE"
        Me.tpImage.Text = "Image"
        Me.tpImage.UseVisualStyleBackColor = True
        '
        'picImage
        '
        Me.picImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImage.Location = New System.Drawing.Point(6, 6)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(556, 250)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 0
        Me.picImage.TabStop = False
        '
        'btnLoadImage
        '
        Me.btnLoadImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLoadImage.DisableDuringClick = False
        Me.btnLoadImage.EnabledIn_Ignore = False
        Me.btnLoadImage.EnabledInBlank = False
        Me.btnLoadImage.EnabledInBrowsing = False
        Me.btnLoadImage.EnabledInCreating = True
        Me.btnLoadImage.EnabledInDisabled = False
        Me.btnLoadImage.EnabledInEditing = True
        Me.btnLoadImage.Location = New System.Drawing.Point(6, 262)
        Me.btnLoadImage.Name = "btnLoadImage"
        Me.btnLoadImage.Size = New System.Drawing.Size(110, 24)
        Me.btnLoadImage.TabIndex = 1
        Me.btnLoadImage.Text = "Choose Image..."
        Me.btnLoadImage.UseVisualStyleBackColor = True
        Me.btnLoadImage.VisibleIn_Ignore = False
        Me.btnLoadImage.VisibleInBlank = True
        Me.btnLoadImage.VisibleInBrowsing = True
        Me.btnLoadImage.VisibleInCreating = True
        Me.btnLoadImage.VisibleInDisabled = True
        Me.btnLoadImage.VisibleInEditing = True
        '
        'tpPath
        '
        Me.tpPath.Controls.Add(Me.btnOpenPath)
        Me.tpPath.Controls.Add(Me.btnBrowsePath)
        Me.tpPath.Controls.Add(Me.txtPath)
        Me.tpPath.Controls.Add(Me.lblPath)
        Me.tpPath.Location = New System.Drawing.Point(4, 22)
        Me.tpPath.Name = "tpPath"
        Me.tpPath.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPath.Size = New System.Drawing.Size(568, 294)
        Me.tpPath.TabIndex = 2
        Me.tpPath.Tag = "PATH"
        Me.tpPath.Text = "Path"
        Me.tpPath.UseVisualStyleBackColor = True
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(6, 15)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(29, 13)
        Me.lblPath.TabIndex = 0
        Me.lblPath.Text = "Path"
        '
        'txtPath
        '
        Me.txtPath.AlwaysTrimTextboxValue = True
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.EnabledIn_Ignore = False
        Me.txtPath.EnabledInBlank = False
        Me.txtPath.EnabledInBrowsing = False
        Me.txtPath.EnabledInCreating = True
        Me.txtPath.EnabledInDisabled = False
        Me.txtPath.EnabledInEditing = True
        Me.txtPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.HighlightTextOnFocus = False
        Me.txtPath.Location = New System.Drawing.Point(50, 12)
        Me.txtPath.MaxLines = 0
        Me.txtPath.Name = "txtPath"
        Me.txtPath.BRIVOBEXText = ""
        Me.txtPath.Size = New System.Drawing.Size(390, 22)
        Me.txtPath.TabIndex = 1
        Me.txtPath.VisibleIn_Ignore = False
        Me.txtPath.VisibleInBlank = True
        Me.txtPath.VisibleInBrowsing = True
        Me.txtPath.VisibleInCreating = True
        Me.txtPath.VisibleInDisabled = True
        Me.txtPath.VisibleInEditing = True
        '
        'btnBrowsePath
        '
        Me.btnBrowsePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowsePath.DisableDuringClick = False
        Me.btnBrowsePath.EnabledIn_Ignore = False
        Me.btnBrowsePath.EnabledInBlank = False
        Me.btnBrowsePath.EnabledInBrowsing = False
        Me.btnBrowsePath.EnabledInCreating = True
        Me.btnBrowsePath.EnabledInDisabled = False
        Me.btnBrowsePath.EnabledInEditing = True
        Me.btnBrowsePath.Location = New System.Drawing.Point(446, 11)
        Me.btnBrowsePath.Name = "btnBrowsePath"
        Me.btnBrowsePath.Size = New System.Drawing.Size(110, 24)
        Me.btnBrowsePath.TabIndex = 2
        Me.btnBrowsePath.Text = "Browse..."
        Me.btnBrowsePath.UseVisualStyleBackColor = True
        Me.btnBrowsePath.VisibleIn_Ignore = False
        Me.btnBrowsePath.VisibleInBlank = True
        Me.btnBrowsePath.VisibleInBrowsing = True
        Me.btnBrowsePath.VisibleInCreating = True
        Me.btnBrowsePath.VisibleInDisabled = True
        Me.btnBrowsePath.VisibleInEditing = True
        '
        'btnOpenPath
        '
        Me.btnOpenPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenPath.DisableDuringClick = False
        Me.btnOpenPath.EnabledIn_Ignore = True
        Me.btnOpenPath.EnabledInBlank = True
        Me.btnOpenPath.EnabledInBrowsing = True
        Me.btnOpenPath.EnabledInCreating = True
        Me.btnOpenPath.EnabledInDisabled = True
        Me.btnOpenPath.EnabledInEditing = True
        Me.btnOpenPath.Location = New System.Drawing.Point(446, 41)
        Me.btnOpenPath.Name = "btnOpenPath"
        Me.btnOpenPath.Size = New System.Drawing.Size(110, 24)
        Me.btnOpenPath.TabIndex = 3
        Me.btnOpenPath.Text = "Open"
        Me.btnOpenPath.UseVisualStyleBackColor = True
        Me.btnOpenPath.VisibleIn_Ignore = False
        Me.btnOpenPath.VisibleInBlank = True
        Me.btnOpenPath.VisibleInBrowsing = True
        Me.btnOpenPath.VisibleInCreating = True
        Me.btnOpenPath.VisibleInDisabled = True
        Me.btnOpenPath.VisibleInEditing = True
        '
        'tpPdf
        '
        Me.tpPdf.Controls.Add(Me.btnOpenPdf)
        Me.tpPdf.Controls.Add(Me.btnLoadPdf)
        Me.tpPdf.Controls.Add(Me.lblPdfFile)
        Me.tpPdf.Location = New System.Drawing.Point(4, 22)
        Me.tpPdf.Name = "tpPdf"
        Me.tpPdf.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPdf.Size = New System.Drawing.Size(568, 294)
        Me.tpPdf.TabIndex = 3
        Me.tpPdf.Tag = "PDF"
        Me.tpPdf.Text = "PDF"
        Me.tpPdf.UseVisualStyleBackColor = True
        '
        'lblPdfFile
        '
        Me.lblPdfFile.AutoSize = True
        Me.lblPdfFile.Location = New System.Drawing.Point(6, 15)
        Me.lblPdfFile.Name = "lblPdfFile"
        Me.lblPdfFile.Size = New System.Drawing.Size(0, 13)
        Me.lblPdfFile.TabIndex = 0
        Me.lblPdfFile.Text = ""
        '
        'btnLoadPdf
        '
        Me.btnLoadPdf.DisableDuringClick = False
        Me.btnLoadPdf.EnabledIn_Ignore = False
        Me.btnLoadPdf.EnabledInBlank = False
        Me.btnLoadPdf.EnabledInBrowsing = False
        Me.btnLoadPdf.EnabledInCreating = True
        Me.btnLoadPdf.EnabledInDisabled = False
        Me.btnLoadPdf.EnabledInEditing = True
        Me.btnLoadPdf.Location = New System.Drawing.Point(6, 41)
        Me.btnLoadPdf.Name = "btnLoadPdf"
        Me.btnLoadPdf.Size = New System.Drawing.Size(110, 24)
        Me.btnLoadPdf.TabIndex = 1
        Me.btnLoadPdf.Text = "Choose PDF..."
        Me.btnLoadPdf.UseVisualStyleBackColor = True
        Me.btnLoadPdf.VisibleIn_Ignore = False
        Me.btnLoadPdf.VisibleInBlank = True
        Me.btnLoadPdf.VisibleInBrowsing = True
        Me.btnLoadPdf.VisibleInCreating = True
        Me.btnLoadPdf.VisibleInDisabled = True
        Me.btnLoadPdf.VisibleInEditing = True
        '
        'btnOpenPdf
        '
        Me.btnOpenPdf.DisableDuringClick = False
        Me.btnOpenPdf.EnabledIn_Ignore = True
        Me.btnOpenPdf.EnabledInBlank = True
        Me.btnOpenPdf.EnabledInBrowsing = True
        Me.btnOpenPdf.EnabledInCreating = True
        Me.btnOpenPdf.EnabledInDisabled = True
        Me.btnOpenPdf.EnabledInEditing = True
        Me.btnOpenPdf.Location = New System.Drawing.Point(122, 41)
        Me.btnOpenPdf.Name = "btnOpenPdf"
        Me.btnOpenPdf.Size = New System.Drawing.Size(110, 24)
        Me.btnOpenPdf.TabIndex = 2
        Me.btnOpenPdf.Text = "Open"
        Me.btnOpenPdf.UseVisualStyleBackColor = True
        Me.btnOpenPdf.VisibleIn_Ignore = False
        Me.btnOpenPdf.VisibleInBlank = True
        Me.btnOpenPdf.VisibleInBrowsing = True
        Me.btnOpenPdf.VisibleInCreating = True
        Me.btnOpenPdf.VisibleInDisabled = True
        Me.btnOpenPdf.VisibleInEditing = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.DisableDuringClick = False
        Me.btnEdit.EnabledIn_Ignore = False
        Me.btnEdit.EnabledInBlank = False
        Me.btnEdit.EnabledInBrowsing = True
        Me.btnEdit.EnabledInCreating = False
        Me.btnEdit.EnabledInDisabled = False
        Me.btnEdit.EnabledInEditing = False
        Me.btnEdit.Location = New System.Drawing.Point(266, 390)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 24)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        Me.btnEdit.VisibleIn_Ignore = False
        Me.btnEdit.VisibleInBlank = True
        Me.btnEdit.VisibleInBrowsing = True
        Me.btnEdit.VisibleInCreating = True
        Me.btnEdit.VisibleInDisabled = True
        Me.btnEdit.VisibleInEditing = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.DisableDuringClick = False
        Me.btnSave.EnabledIn_Ignore = False
        Me.btnSave.EnabledInBlank = False
        Me.btnSave.EnabledInBrowsing = False
        Me.btnSave.EnabledInCreating = True
        Me.btnSave.EnabledInDisabled = False
        Me.btnSave.EnabledInEditing = True
        Me.btnSave.Location = New System.Drawing.Point(347, 390)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 24)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.VisibleIn_Ignore = False
        Me.btnSave.VisibleInBlank = True
        Me.btnSave.VisibleInBrowsing = True
        Me.btnSave.VisibleInCreating = True
        Me.btnSave.VisibleInDisabled = True
        Me.btnSave.VisibleInEditing = True
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.DisableDuringClick = False
        Me.btnPrint.EnabledIn_Ignore = True
        Me.btnPrint.EnabledInBlank = True
        Me.btnPrint.EnabledInBrowsing = True
        Me.btnPrint.EnabledInCreating = True
        Me.btnPrint.EnabledInDisabled = True
        Me.btnPrint.EnabledInEditing = True
        Me.btnPrint.Location = New System.Drawing.Point(428, 390)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 24)
        Me.btnPrint.TabIndex = 6
        Me.btnPrint.Text = "Print..."
        Me.btnPrint.UseVisualStyleBackColor = True
        Me.btnPrint.VisibleIn_Ignore = False
        Me.btnPrint.VisibleInBlank = True
        Me.btnPrint.VisibleInBrowsing = True
        Me.btnPrint.VisibleInCreating = True
        Me.btnPrint.VisibleInDisabled = True
        Me.btnPrint.VisibleInEditing = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DisableDuringClick = False
        Me.btnClose.EnabledIn_Ignore = True
        Me.btnClose.EnabledInBlank = True
        Me.btnClose.EnabledInBrowsing = True
        Me.btnClose.EnabledInCreating = True
        Me.btnClose.EnabledInDisabled = True
        Me.btnClose.EnabledInEditing = True
        Me.btnClose.Location = New System.Drawing.Point(509, 390)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.VisibleIn_Ignore = False
        Me.btnClose.VisibleInBlank = True
        Me.btnClose.VisibleInBrowsing = True
        Me.btnClose.VisibleInCreating = True
        Me.btnClose.VisibleInDisabled = True
        Me.btnClose.VisibleInEditing = True
        '
        'frmNotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(592, 442)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.tabNote)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.txtSummary)
        Me.Controls.Add(Me.lblSummary)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "frmNotes"
        Me.Text = "Note"
        Me.Controls.SetChildIndex(Me.lblSummary, 0)
        Me.Controls.SetChildIndex(Me.txtSummary, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.Controls.SetChildIndex(Me.tabNote, 0)
        Me.Controls.SetChildIndex(Me.btnEdit, 0)
        Me.Controls.SetChildIndex(Me.btnSave, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        Me.Controls.SetChildIndex(Me.btnClose, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabNote.ResumeLayout(False)
        Me.tpText.ResumeLayout(False)
        Me.tpImage.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPath.ResumeLayout(False)
        Me.tpPath.PerformLayout()
        Me.tpPdf.ResumeLayout(False)
        Me.tpPdf.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSummary As System.Windows.Forms.Label
    Friend WithEvents txtSummary As DraveVel.BRIVOBEXTextBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents tabNote As System.Windows.Forms.TabControl
    Friend WithEvents tpText As System.Windows.Forms.TabPage
    Friend WithEvents rtfNote As DraveVel.RTFComponent
    Friend WithEvents tpImage As System.Windows.Forms.TabPage
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnLoadImage As DraveVel.BRIVOBEXButton
    Friend WithEvents tpPath As System.Windows.Forms.TabPage
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents txtPath As DraveVel.BRIVOBEXTextBox
    Friend WithEvents btnBrowsePath As DraveVel.BRIVOBEXButton
    Friend WithEvents btnOpenPath As DraveVel.BRIVOBEXButton
    Friend WithEvents tpPdf As System.Windows.Forms.TabPage
    Friend WithEvents lblPdfFile As System.Windows.Forms.Label
    Friend WithEvents btnLoadPdf As DraveVel.BRIVOBEXButton
    Friend WithEvents btnOpenPdf As DraveVel.BRIVOBEXButton
    Friend WithEvents btnEdit As DraveVel.BRIVOBEXButton
    Friend WithEvents btnSave As DraveVel.BRIVOBEXButton
    Friend WithEvents btnPrint As DraveVel.BRIVOBEXButton
    Friend WithEvents btnClose As DraveVel.BRIVOBEXButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
