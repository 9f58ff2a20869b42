<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotesSearch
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
        Me.txtFilter = New DraveVel.BRIVOBEXTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbFilterType = New DraveVel.BRIVOBEXComboBox()
        Me.cmbNoteType = New DraveVel.BRIVOBEXComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grdNotes = New DraveVel.BRIVOBEXBaseGrid()
        Me.btnSearch = New DraveVel.BRIVOBEXButton(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFilter
        '
        Me.txtFilter.AlwaysTrimTextboxValue = True
        Me.txtFilter.EnabledIn_Ignore = False
        Me.txtFilter.EnabledInBlank = False
        Me.txtFilter.EnabledInBrowsing = False
        Me.txtFilter.EnabledInCreating = True
        Me.txtFilter.EnabledInDisabled = False
        Me.txtFilter.EnabledInEditing = True
        Me.txtFilter.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilter.HighlightTextOnFocus = False
        Me.txtFilter.Location = New System.Drawing.Point(64, 9)
        Me.txtFilter.MaxLines = 0
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.BRIVOBEXText = ""
        Me.txtFilter.Size = New System.Drawing.Size(390, 22)
        Me.txtFilter.TabIndex = 1
        Me.txtFilter.VisibleIn_Ignore = False
        Me.txtFilter.VisibleInBlank = True
        Me.txtFilter.VisibleInBrowsing = True
        Me.txtFilter.VisibleInCreating = True
        Me.txtFilter.VisibleInDisabled = True
        Me.txtFilter.VisibleInEditing = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Filter"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Search in"
        '
        'cmbFilterType
        '
        Me.cmbFilterType.DropDownOnFocus = True
        Me.cmbFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFilterType.DropDownWidth_AutoSize = True
        Me.cmbFilterType.EnabledIn_Ignore = False
        Me.cmbFilterType.EnabledInBlank = False
        Me.cmbFilterType.EnabledInBrowsing = False
        Me.cmbFilterType.EnabledInCreating = True
        Me.cmbFilterType.EnabledInDisabled = False
        Me.cmbFilterType.EnabledInEditing = True
        Me.cmbFilterType.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbFilterType.FormattingEnabled = True
        Me.cmbFilterType.Location = New System.Drawing.Point(64, 35)
        Me.cmbFilterType.Name = "cmbFilterType"
        Me.cmbFilterType.RdOnly = False
        Me.cmbFilterType.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbFilterType.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFilterType.Size = New System.Drawing.Size(160, 21)
        Me.cmbFilterType.TabIndex = 4
        Me.cmbFilterType.VisibleIn_Ignore = False
        Me.cmbFilterType.VisibleInBlank = True
        Me.cmbFilterType.VisibleInBrowsing = True
        Me.cmbFilterType.VisibleInCreating = True
        Me.cmbFilterType.VisibleInDisabled = True
        Me.cmbFilterType.VisibleInEditing = True
        '
        'cmbNoteType
        '
        Me.cmbNoteType.DropDownOnFocus = True
        Me.cmbNoteType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNoteType.DropDownWidth_AutoSize = True
        Me.cmbNoteType.EnabledIn_Ignore = False
        Me.cmbNoteType.EnabledInBlank = False
        Me.cmbNoteType.EnabledInBrowsing = False
        Me.cmbNoteType.EnabledInCreating = True
        Me.cmbNoteType.EnabledInDisabled = False
        Me.cmbNoteType.EnabledInEditing = True
        Me.cmbNoteType.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmbNoteType.FormattingEnabled = True
        Me.cmbNoteType.Location = New System.Drawing.Point(294, 35)
        Me.cmbNoteType.Name = "cmbNoteType"
        Me.cmbNoteType.RdOnly = False
        Me.cmbNoteType.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.cmbNoteType.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNoteType.Size = New System.Drawing.Size(160, 21)
        Me.cmbNoteType.TabIndex = 6
        Me.cmbNoteType.VisibleIn_Ignore = False
        Me.cmbNoteType.VisibleInBlank = True
        Me.cmbNoteType.VisibleInBrowsing = True
        Me.cmbNoteType.VisibleInCreating = True
        Me.cmbNoteType.VisibleInDisabled = True
        Me.cmbNoteType.VisibleInEditing = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(234, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Note Type"
        '
        'grdNotes
        '
        Me.grdNotes.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowFilters = False
        Me.grdNotes.AllowSummaries = False
        Me.grdNotes.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.grdNotes.AlternateRowBackColour = System.Drawing.Color.Empty
        Me.grdNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNotes.AutoExpandGrid = True
        Me.grdNotes.AutoScroll = True
        Me.grdNotes.BackColor = System.Drawing.Color.DimGray
        Me.grdNotes.DataSource = Nothing
        Me.grdNotes.DisplayExpandCollapseButtons = False
        Me.grdNotes.DisplayExportToCSV = True
        Me.grdNotes.DisplayExportToExcel = True
        Me.grdNotes.DisplayExportToExcelHidden = True
        Me.grdNotes.DisplayExportToPDF = True
        Me.grdNotes.DisplayFilteringButton = True
        Me.grdNotes.DisplayGrouping = True
        Me.grdNotes.DisplayPrintButton = True
        Me.grdNotes.DisplayRowCount = True
        Me.grdNotes.DisplayToolStrip = True
        Me.grdNotes.EnabledInBlank = True
        Me.grdNotes.EnabledInBrowsing = True
        Me.grdNotes.EnabledInCreating = True
        Me.grdNotes.EnabledInDisabled = True
        Me.grdNotes.EnabledInEditing = True
        Me.grdNotes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdNotes.Location = New System.Drawing.Point(0, 62)
        Me.grdNotes.Name = "grdNotes"
        Me.grdNotes.Print_DefaultLandscape = False
        Me.grdNotes.PrintFontSize = 8
        Me.grdNotes.PrintPreviewTopMost = False
        Me.grdNotes.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdNotes.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.grdNotes.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.grdNotes.ShowToolStripInPrint = True
        Me.grdNotes.Size = New System.Drawing.Size(702, 364)
        Me.grdNotes.TabIndex = 9
        Me.grdNotes.VisibleInBlank = True
        Me.grdNotes.VisibleInBrowsing = True
        Me.grdNotes.VisibleInCreating = True
        Me.grdNotes.VisibleInDisabled = True
        Me.grdNotes.VisibleInEditing = True
        Me.grdNotes.XLDataTable = Nothing
        Me.grdNotes.XLHeader = ""
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnSearch.DisableDuringClick = False
        Me.btnSearch.EnabledIn_Ignore = False
        Me.btnSearch.EnabledInBlank = False
        Me.btnSearch.EnabledInBrowsing = False
        Me.btnSearch.EnabledInCreating = True
        Me.btnSearch.EnabledInDisabled = False
        Me.btnSearch.EnabledInEditing = True
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSearch.Location = New System.Drawing.Point(620, 32)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 24)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "Search"
        Me.btnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.VisibleIn_Ignore = False
        Me.btnSearch.VisibleInBlank = True
        Me.btnSearch.VisibleInBrowsing = True
        Me.btnSearch.VisibleInCreating = True
        Me.btnSearch.VisibleInDisabled = True
        Me.btnSearch.VisibleInEditing = True
        '
        'frmNotesSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 448)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.cmbNoteType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbFilterType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.grdNotes)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmNotesSearch"
        Me.Text = "frmNotesSearch"
        Me.Controls.SetChildIndex(Me.grdNotes, 0)
        Me.Controls.SetChildIndex(Me.txtFilter, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmbFilterType, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.cmbNoteType, 0)
        Me.Controls.SetChildIndex(Me.btnSearch, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFilter As BRIVOBEXTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbFilterType As BRIVOBEXComboBox
    Friend WithEvents cmbNoteType As BRIVOBEXComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdNotes As BRIVOBEXBaseGrid
    Friend WithEvents btnSearch As BRIVOBEXButton
End Class
