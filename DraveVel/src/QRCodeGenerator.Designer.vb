<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QRCodeGenerator
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QRCodeGenerator))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.chkFillColour = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSaveAs = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnGenerate = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnRemovePath = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnFindImage = New DraveVel.BRIVOBEXButton(Me.components)
        Me.txtImagePath = New DraveVel.BRIVOBEXTextBox()
        Me.txtQRContent = New DraveVel.BRIVOBEXTextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(12, 224)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(260, 260)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "QRCode Content"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Overlay Image"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.Color = System.Drawing.Color.White
        '
        'chkFillColour
        '
        Me.chkFillColour.AutoSize = True
        Me.chkFillColour.Location = New System.Drawing.Point(15, 171)
        Me.chkFillColour.Name = "chkFillColour"
        Me.chkFillColour.Size = New System.Drawing.Size(71, 17)
        Me.chkFillColour.TabIndex = 10
        Me.chkFillColour.Text = "Fill Colour"
        Me.chkFillColour.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(92, 171)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(46, 17)
        Me.Panel1.TabIndex = 11
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Enabled = False
        Me.btnSaveAs.EnabledIn_Ignore = False
        Me.btnSaveAs.EnabledInBlank = False
        Me.btnSaveAs.EnabledInBrowsing = False
        Me.btnSaveAs.EnabledInCreating = True
        Me.btnSaveAs.EnabledInDisabled = False
        Me.btnSaveAs.EnabledInEditing = True
        Me.btnSaveAs.Image = CType(resources.GetObject("btnSaveAs.Image"), System.Drawing.Image)
        Me.btnSaveAs.Location = New System.Drawing.Point(12, 490)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(260, 24)
        Me.btnSaveAs.TabIndex = 8
        Me.btnSaveAs.Text = "Save As..."
        Me.btnSaveAs.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveAs.UseVisualStyleBackColor = True
        Me.btnSaveAs.VisibleIn_Ignore = False
        Me.btnSaveAs.VisibleInBlank = True
        Me.btnSaveAs.VisibleInBrowsing = True
        Me.btnSaveAs.VisibleInCreating = True
        Me.btnSaveAs.VisibleInDisabled = True
        Me.btnSaveAs.VisibleInEditing = True
        '
        'btnGenerate
        '
        Me.btnGenerate.EnabledIn_Ignore = False
        Me.btnGenerate.EnabledInBlank = False
        Me.btnGenerate.EnabledInBrowsing = False
        Me.btnGenerate.EnabledInCreating = True
        Me.btnGenerate.EnabledInDisabled = False
        Me.btnGenerate.EnabledInEditing = True
        Me.btnGenerate.Image = CType(resources.GetObject("btnGenerate.Image"), System.Drawing.Image)
        Me.btnGenerate.Location = New System.Drawing.Point(12, 194)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(260, 24)
        Me.btnGenerate.TabIndex = 7
        Me.btnGenerate.Text = "Generate!"
        Me.btnGenerate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGenerate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnGenerate.UseVisualStyleBackColor = True
        Me.btnGenerate.VisibleIn_Ignore = False
        Me.btnGenerate.VisibleInBlank = True
        Me.btnGenerate.VisibleInBrowsing = True
        Me.btnGenerate.VisibleInCreating = True
        Me.btnGenerate.VisibleInDisabled = True
        Me.btnGenerate.VisibleInEditing = True
        '
        'btnRemovePath
        '
        Me.btnRemovePath.EnabledIn_Ignore = False
        Me.btnRemovePath.EnabledInBlank = False
        Me.btnRemovePath.EnabledInBrowsing = False
        Me.btnRemovePath.EnabledInCreating = True
        Me.btnRemovePath.EnabledInDisabled = False
        Me.btnRemovePath.EnabledInEditing = True
        Me.btnRemovePath.Image = CType(resources.GetObject("btnRemovePath.Image"), System.Drawing.Image)
        Me.btnRemovePath.Location = New System.Drawing.Point(248, 145)
        Me.btnRemovePath.Name = "btnRemovePath"
        Me.btnRemovePath.Size = New System.Drawing.Size(24, 20)
        Me.btnRemovePath.TabIndex = 6
        Me.btnRemovePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRemovePath.UseVisualStyleBackColor = True
        Me.btnRemovePath.VisibleIn_Ignore = False
        Me.btnRemovePath.VisibleInBlank = True
        Me.btnRemovePath.VisibleInBrowsing = True
        Me.btnRemovePath.VisibleInCreating = True
        Me.btnRemovePath.VisibleInDisabled = True
        Me.btnRemovePath.VisibleInEditing = True
        '
        'btnFindImage
        '
        Me.btnFindImage.EnabledIn_Ignore = False
        Me.btnFindImage.EnabledInBlank = False
        Me.btnFindImage.EnabledInBrowsing = False
        Me.btnFindImage.EnabledInCreating = True
        Me.btnFindImage.EnabledInDisabled = False
        Me.btnFindImage.EnabledInEditing = True
        Me.btnFindImage.Location = New System.Drawing.Point(225, 145)
        Me.btnFindImage.Name = "btnFindImage"
        Me.btnFindImage.Size = New System.Drawing.Size(24, 20)
        Me.btnFindImage.TabIndex = 5
        Me.btnFindImage.Text = "..."
        Me.btnFindImage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFindImage.UseVisualStyleBackColor = True
        Me.btnFindImage.VisibleIn_Ignore = False
        Me.btnFindImage.VisibleInBlank = True
        Me.btnFindImage.VisibleInBrowsing = True
        Me.btnFindImage.VisibleInCreating = True
        Me.btnFindImage.VisibleInDisabled = True
        Me.btnFindImage.VisibleInEditing = True
        '
        'txtImagePath
        '
        Me.txtImagePath.EnabledIn_Ignore = False
        Me.txtImagePath.EnabledInBlank = False
        Me.txtImagePath.EnabledInBrowsing = False
        Me.txtImagePath.EnabledInCreating = True
        Me.txtImagePath.EnabledInDisabled = False
        Me.txtImagePath.EnabledInEditing = True
        Me.txtImagePath.HighlightTextOnFocus = False
        Me.txtImagePath.Location = New System.Drawing.Point(12, 145)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.ReadOnly = True
        Me.txtImagePath.BRIVOBEXText = ""
        Me.txtImagePath.Size = New System.Drawing.Size(212, 20)
        Me.txtImagePath.TabIndex = 2
        Me.txtImagePath.VisibleIn_Ignore = False
        Me.txtImagePath.VisibleInBlank = True
        Me.txtImagePath.VisibleInBrowsing = True
        Me.txtImagePath.VisibleInCreating = True
        Me.txtImagePath.VisibleInDisabled = True
        Me.txtImagePath.VisibleInEditing = True
        '
        'txtQRContent
        '
        Me.txtQRContent.EnabledIn_Ignore = False
        Me.txtQRContent.EnabledInBlank = False
        Me.txtQRContent.EnabledInBrowsing = False
        Me.txtQRContent.EnabledInCreating = True
        Me.txtQRContent.EnabledInDisabled = False
        Me.txtQRContent.EnabledInEditing = True
        Me.txtQRContent.HighlightTextOnFocus = False
        Me.txtQRContent.Location = New System.Drawing.Point(12, 25)
        Me.txtQRContent.Multiline = True
        Me.txtQRContent.Name = "txtQRContent"
        Me.txtQRContent.BRIVOBEXText = ""
        Me.txtQRContent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtQRContent.Size = New System.Drawing.Size(260, 98)
        Me.txtQRContent.TabIndex = 1
        Me.txtQRContent.VisibleIn_Ignore = False
        Me.txtQRContent.VisibleInBlank = True
        Me.txtQRContent.VisibleInBrowsing = True
        Me.txtQRContent.VisibleInCreating = True
        Me.txtQRContent.VisibleInDisabled = True
        Me.txtQRContent.VisibleInEditing = True
        '
        'QRCodeGenerator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 524)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chkFillColour)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnGenerate)
        Me.Controls.Add(Me.btnRemovePath)
        Me.Controls.Add(Me.btnFindImage)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtImagePath)
        Me.Controls.Add(Me.txtQRContent)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "QRCodeGenerator"
        Me.Text = "QRCodeGenerator"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txtQRContent As BRIVOBEXTextBox
    Friend WithEvents txtImagePath As BRIVOBEXTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFindImage As BRIVOBEXButton
    Friend WithEvents btnRemovePath As BRIVOBEXButton
    Friend WithEvents btnGenerate As BRIVOBEXButton
    Friend WithEvents btnSaveAs As BRIVOBEXButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents chkFillColour As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
