<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXDocumentViewer
    Inherits BRIVOBEXBaseControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.grpDocumentOptions = New System.Windows.Forms.GroupBox()
        Me.btnOpenDocument = New DraveVel.BRIVOBEXButton(Me.components)
        Me.grpDocumentOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(512, 366)
        Me.WebBrowser.TabIndex = 0
        Me.WebBrowser.Visible = False
        '
        'grpDocumentOptions
        '
        Me.grpDocumentOptions.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.grpDocumentOptions.Controls.Add(Me.btnOpenDocument)
        Me.grpDocumentOptions.Location = New System.Drawing.Point(156, 148)
        Me.grpDocumentOptions.Name = "grpDocumentOptions"
        Me.grpDocumentOptions.Size = New System.Drawing.Size(200, 71)
        Me.grpDocumentOptions.TabIndex = 1
        Me.grpDocumentOptions.TabStop = False
        '
        'btnOpenDocument
        '
        Me.btnOpenDocument.EnabledIn_Ignore = False
        Me.btnOpenDocument.EnabledInBlank = False
        Me.btnOpenDocument.EnabledInBrowsing = False
        Me.btnOpenDocument.EnabledInCreating = True
        Me.btnOpenDocument.EnabledInDisabled = False
        Me.btnOpenDocument.EnabledInEditing = True
        Me.btnOpenDocument.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOpenDocument.Location = New System.Drawing.Point(22, 21)
        Me.btnOpenDocument.Name = "btnOpenDocument"
        Me.btnOpenDocument.Size = New System.Drawing.Size(156, 34)
        Me.btnOpenDocument.TabIndex = 0
        Me.btnOpenDocument.Text = " View / Edit Document"
        Me.btnOpenDocument.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpenDocument.UseVisualStyleBackColor = True
        Me.btnOpenDocument.VisibleIn_Ignore = False
        Me.btnOpenDocument.VisibleInBlank = True
        Me.btnOpenDocument.VisibleInBrowsing = True
        Me.btnOpenDocument.VisibleInCreating = True
        Me.btnOpenDocument.VisibleInDisabled = True
        Me.btnOpenDocument.VisibleInEditing = True
        '
        'BRIVOBEXDocumentViewer
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDocumentOptions)
        Me.Controls.Add(Me.WebBrowser)
        Me.Name = "BRIVOBEXDocumentViewer"
        Me.Size = New System.Drawing.Size(512, 366)
        Me.grpDocumentOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents grpDocumentOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnOpenDocument As BRIVOBEXButton
End Class
