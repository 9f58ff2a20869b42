<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXGridPrintPreview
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
        Me.PreviewCtrl = New System.Windows.Forms.PrintPreviewControl()
        Me.tsPreview = New System.Windows.Forms.ToolStrip()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbLandscape = New System.Windows.Forms.ToolStripButton()
        Me.tsSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPrevious = New System.Windows.Forms.ToolStripButton()
        Me.tsbNext = New System.Windows.Forms.ToolStripButton()
        Me.tsSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbClose = New System.Windows.Forms.ToolStripButton()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsPreview.SuspendLayout()
        Me.SuspendLayout()
        '
        'PreviewCtrl
        '
        Me.PreviewCtrl.AutoZoom = True
        Me.PreviewCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewCtrl.Location = New System.Drawing.Point(0, 25)
        Me.PreviewCtrl.Name = "PreviewCtrl"
        Me.PreviewCtrl.Size = New System.Drawing.Size(784, 514)
        Me.PreviewCtrl.TabIndex = 1
        '
        'tsPreview
        '
        Me.tsPreview.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrint, Me.tsbLandscape, Me.tsSeparator1, Me.tsbPrevious, Me.tsbNext, Me.tsSeparator2, Me.tsbClose})
        Me.tsPreview.Location = New System.Drawing.Point(0, 0)
        Me.tsPreview.Name = "tsPreview"
        Me.tsPreview.Size = New System.Drawing.Size(784, 25)
        Me.tsPreview.TabIndex = 0
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(45, 22)
        Me.tsbPrint.Text = "Print..."
        '
        'tsbLandscape
        '
        Me.tsbLandscape.CheckOnClick = True
        Me.tsbLandscape.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLandscape.Name = "tsbLandscape"
        Me.tsbLandscape.Size = New System.Drawing.Size(67, 22)
        Me.tsbLandscape.Text = "Landscape"
        '
        'tsSeparator1
        '
        Me.tsSeparator1.Name = "tsSeparator1"
        Me.tsSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPrevious
        '
        Me.tsbPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrevious.Name = "tsbPrevious"
        Me.tsbPrevious.Size = New System.Drawing.Size(84, 22)
        Me.tsbPrevious.Text = "< Previous page"
        '
        'tsbNext
        '
        Me.tsbNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbNext.Name = "tsbNext"
        Me.tsbNext.Size = New System.Drawing.Size(67, 22)
        Me.tsbNext.Text = "Next page >"
        '
        'tsSeparator2
        '
        Me.tsSeparator2.Name = "tsSeparator2"
        Me.tsSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbClose
        '
        Me.tsbClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbClose.Name = "tsbClose"
        Me.tsbClose.Size = New System.Drawing.Size(40, 22)
        Me.tsbClose.Text = "Close"
        '
        'BRIVOBEXGridPrintPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PreviewCtrl)
        Me.Controls.Add(Me.tsPreview)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BRIVOBEXGridPrintPreview"
        Me.ShowIcon = False
        Me.Text = "Print Preview"
        Me.Controls.SetChildIndex(Me.tsPreview, 0)
        Me.Controls.SetChildIndex(Me.PreviewCtrl, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsPreview.ResumeLayout(False)
        Me.tsPreview.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PreviewCtrl As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents tsPreview As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLandscape As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbPrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbClose As System.Windows.Forms.ToolStripButton
End Class
