<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXQueryControl
    Inherits System.Windows.Forms.UserControl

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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtQuery = New DraveVel.BRIVOBEXTextBox()
        Me.grdResult = New DraveVel.BRIVOBEXBaseGrid()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtQuery)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.grdResult)
        Me.SplitContainer1.Size = New System.Drawing.Size(586, 449)
        Me.SplitContainer1.SplitterDistance = 167
        Me.SplitContainer1.TabIndex = 9
        '
        'txtQuery
        '
        Me.txtQuery.AcceptsReturn = True
        Me.txtQuery.AcceptsTab = True
        Me.txtQuery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtQuery.EnabledIn_Ignore = False
        Me.txtQuery.EnabledInBlank = False
        Me.txtQuery.EnabledInBrowsing = False
        Me.txtQuery.EnabledInCreating = True
        Me.txtQuery.EnabledInDisabled = False
        Me.txtQuery.EnabledInEditing = True
        Me.txtQuery.Location = New System.Drawing.Point(0, 0)
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.Size = New System.Drawing.Size(586, 167)
        Me.txtQuery.TabIndex = 0
        Me.txtQuery.VisibleIn_Ignore = False
        Me.txtQuery.VisibleInBlank = True
        Me.txtQuery.VisibleInBrowsing = True
        Me.txtQuery.VisibleInCreating = True
        Me.txtQuery.VisibleInDisabled = True
        Me.txtQuery.VisibleInEditing = True
        '
        'grdResult
        '
        Me.grdResult.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowFilters = False
        Me.grdResult.AllowSummaries = False
        Me.grdResult.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdResult.AutoScroll = True
        Me.grdResult.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdResult.DataSource = Nothing
        Me.grdResult.DisplayExportToCSV = True
        Me.grdResult.DisplayExportToExcel = True
        Me.grdResult.DisplayFilteringButton = True
        Me.grdResult.DisplayGrouping = True
        Me.grdResult.DisplayRowCount = True
        Me.grdResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdResult.EnabledInBlank = True
        Me.grdResult.EnabledInBrowsing = True
        Me.grdResult.EnabledInCreating = True
        Me.grdResult.EnabledInDisabled = True
        Me.grdResult.EnabledInEditing = True
        Me.grdResult.Location = New System.Drawing.Point(0, 0)
        Me.grdResult.Name = "grdResult"
        Me.grdResult.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdResult.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdResult.Size = New System.Drawing.Size(586, 278)
        Me.grdResult.TabIndex = 0
        Me.grdResult.VisibleInBlank = True
        Me.grdResult.VisibleInBrowsing = True
        Me.grdResult.VisibleInCreating = True
        Me.grdResult.VisibleInDisabled = True
        Me.grdResult.VisibleInEditing = True
        Me.grdResult.XLDataTable = Nothing
        '
        'BRIVOBEXQueryControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "BRIVOBEXQueryControl"
        Me.Size = New System.Drawing.Size(586, 449)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtQuery As DraveVel.BRIVOBEXTextBox
    Friend WithEvents grdResult As DraveVel.BRIVOBEXBaseGrid

End Class
