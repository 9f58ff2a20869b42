<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXFrmViewTable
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
        Me.BrivobexBaseGrid1 = New DraveVel.BRIVOBEXBaseGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilter = New DraveVel.BRIVOBEXTextBox()
        Me.btnSearch = New DraveVel.BRIVOBEXButton(Me.components)
        Me.btnShowAll = New DraveVel.BRIVOBEXButton(Me.components)
        Me.txtSpecificFilter = New DraveVel.BRIVOBEXTextBox()
        Me.lblSpecific = New System.Windows.Forms.Label()
        Me.lblColourKey1 = New System.Windows.Forms.Label()
        Me.lblColourKey4 = New System.Windows.Forms.Label()
        Me.lblColourKey3 = New System.Windows.Forms.Label()
        Me.lblColourKey2 = New System.Windows.Forms.Label()
        Me.pnlColourKey2 = New System.Windows.Forms.PictureBox()
        Me.pnlColourKey3 = New System.Windows.Forms.PictureBox()
        Me.pnlColourKey4 = New System.Windows.Forms.PictureBox()
        Me.pnlColourKey1 = New System.Windows.Forms.PictureBox()
        Me.lblViewTop1 = New System.Windows.Forms.Label()
        Me.lblViewTop2 = New System.Windows.Forms.Label()
        Me.txtViewTop = New DraveVel.BRIVOBEXNumberBox()
        Me.lblSearchIn = New System.Windows.Forms.Label()
        Me.txtFilterGrid = New DraveVel.BRIVOBEXTextBox()
        CType(Me.pnlColourKey2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pnlColourKey3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pnlColourKey4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.pnlColourKey1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'BrivobexBaseGrid1
        '
        Me.BrivobexBaseGrid1.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowDragToMoveRow = false
        Me.BrivobexBaseGrid1.AllowFilters = false
        Me.BrivobexBaseGrid1.AllowSummaries = false
        Me.BrivobexBaseGrid1.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.[False]
        Me.BrivobexBaseGrid1.AlternateRowBackColour = System.Drawing.Color.Empty
        Me.BrivobexBaseGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.BrivobexBaseGrid1.AutoExpandGrid = true
        Me.BrivobexBaseGrid1.AutoScroll = true
        Me.BrivobexBaseGrid1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241,Byte),Integer), CType(CType(241,Byte),Integer), CType(CType(241,Byte),Integer))
        Me.BrivobexBaseGrid1.DataSource = Nothing
        Me.BrivobexBaseGrid1.DisplayExpandCollapseButtons = false
        Me.BrivobexBaseGrid1.DisplayExportExcelFormats = false
        Me.BrivobexBaseGrid1.DisplayExportToCSV = true
        Me.BrivobexBaseGrid1.DisplayExportToExcel = true
        Me.BrivobexBaseGrid1.DisplayExportToExcelHidden = true
        Me.BrivobexBaseGrid1.DisplayExportToPDF = true
        Me.BrivobexBaseGrid1.DisplayFilteringButton = true
        Me.BrivobexBaseGrid1.DisplayGrouping = true
        Me.BrivobexBaseGrid1.DisplayPrintButton = true
        Me.BrivobexBaseGrid1.DisplayRowCount = true
        Me.BrivobexBaseGrid1.DisplayToolStrip = true
        Me.BrivobexBaseGrid1.EnabledInBlank = true
        Me.BrivobexBaseGrid1.EnabledInBrowsing = true
        Me.BrivobexBaseGrid1.EnabledInCreating = true
        Me.BrivobexBaseGrid1.EnabledInDisabled = true
        Me.BrivobexBaseGrid1.EnabledInEditing = true
        Me.BrivobexBaseGrid1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.BrivobexBaseGrid1.Location = New System.Drawing.Point(12, 62)
        Me.BrivobexBaseGrid1.Name = "BrivobexBaseGrid1"
        Me.BrivobexBaseGrid1.Print_DefaultLandscape = false
        Me.BrivobexBaseGrid1.PrintFontSize = 8
        Me.BrivobexBaseGrid1.PrintPreviewTopMost = false
        Me.BrivobexBaseGrid1.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.BrivobexBaseGrid1.BRIVOBEXDock = System.Windows.Forms.DockStyle.None
        Me.BrivobexBaseGrid1.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        Me.BrivobexBaseGrid1.ShowToolStripInPrint = true
        Me.BrivobexBaseGrid1.Size = New System.Drawing.Size(760, 407)
        Me.BrivobexBaseGrid1.TabIndex = 1
        Me.BrivobexBaseGrid1.VisibleInBlank = true
        Me.BrivobexBaseGrid1.VisibleInBrowsing = true
        Me.BrivobexBaseGrid1.VisibleInCreating = true
        Me.BrivobexBaseGrid1.VisibleInDisabled = true
        Me.BrivobexBaseGrid1.VisibleInEditing = true
        Me.BrivobexBaseGrid1.XLDataTable = Nothing
        Me.BrivobexBaseGrid1.XLHeader = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Filter"
        '
        'txtFilter
        '
        Me.txtFilter.AcceptsReturn = true
        Me.txtFilter.AlwaysTrimTextboxValue = true
        Me.txtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilter.ChangeColorsOnFocus = true
        Me.txtFilter.EnabledIn_Ignore = false
        Me.txtFilter.EnabledInBlank = true
        Me.txtFilter.EnabledInBrowsing = true
        Me.txtFilter.EnabledInCreating = true
        Me.txtFilter.EnabledInDisabled = true
        Me.txtFilter.EnabledInEditing = true
        Me.txtFilter.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtFilter.HighlightTextOnFocus = false
        Me.txtFilter.Location = New System.Drawing.Point(64, 28)
        Me.txtFilter.MaxLines = 0
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.BRIVOBEXText = ""
        Me.txtFilter.Size = New System.Drawing.Size(219, 22)
        Me.txtFilter.TabIndex = 3
        Me.txtFilter.VisibleIn_Ignore = true
        Me.txtFilter.VisibleInBlank = true
        Me.txtFilter.VisibleInBrowsing = true
        Me.txtFilter.VisibleInCreating = true
        Me.txtFilter.VisibleInDisabled = true
        Me.txtFilter.VisibleInEditing = true
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnSearch.DisableDuringClick = false
        Me.btnSearch.EnabledIn_Ignore = false
        Me.btnSearch.EnabledInBlank = false
        Me.btnSearch.EnabledInBrowsing = false
        Me.btnSearch.EnabledInCreating = true
        Me.btnSearch.EnabledInDisabled = false
        Me.btnSearch.EnabledInEditing = true
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Location = New System.Drawing.Point(289, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 24)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = " Search"
        Me.btnSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSearch.UseVisualStyleBackColor = true
        Me.btnSearch.VisibleIn_Ignore = true
        Me.btnSearch.VisibleInBlank = true
        Me.btnSearch.VisibleInBrowsing = true
        Me.btnSearch.VisibleInCreating = true
        Me.btnSearch.VisibleInDisabled = true
        Me.btnSearch.VisibleInEditing = true
        '
        'btnShowAll
        '
        Me.btnShowAll.BackColor = System.Drawing.Color.Transparent
        Me.btnShowAll.DisableDuringClick = false
        Me.btnShowAll.EnabledIn_Ignore = false
        Me.btnShowAll.EnabledInBlank = false
        Me.btnShowAll.EnabledInBrowsing = false
        Me.btnShowAll.EnabledInCreating = true
        Me.btnShowAll.EnabledInDisabled = false
        Me.btnShowAll.EnabledInEditing = true
        Me.btnShowAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowAll.Location = New System.Drawing.Point(370, 25)
        Me.btnShowAll.Name = "btnShowAll"
        Me.btnShowAll.Size = New System.Drawing.Size(75, 24)
        Me.btnShowAll.TabIndex = 5
        Me.btnShowAll.Text = " Show All"
        Me.btnShowAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnShowAll.UseVisualStyleBackColor = true
        Me.btnShowAll.VisibleIn_Ignore = true
        Me.btnShowAll.VisibleInBlank = true
        Me.btnShowAll.VisibleInBrowsing = true
        Me.btnShowAll.VisibleInCreating = true
        Me.btnShowAll.VisibleInDisabled = true
        Me.btnShowAll.VisibleInEditing = true
        '
        'txtSpecificFilter
        '
        Me.txtSpecificFilter.AcceptsReturn = true
        Me.txtSpecificFilter.AlwaysTrimTextboxValue = true
        Me.txtSpecificFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSpecificFilter.ChangeColorsOnFocus = true
        Me.txtSpecificFilter.EnabledIn_Ignore = false
        Me.txtSpecificFilter.EnabledInBlank = true
        Me.txtSpecificFilter.EnabledInBrowsing = true
        Me.txtSpecificFilter.EnabledInCreating = true
        Me.txtSpecificFilter.EnabledInDisabled = true
        Me.txtSpecificFilter.EnabledInEditing = true
        Me.txtSpecificFilter.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtSpecificFilter.HighlightTextOnFocus = false
        Me.txtSpecificFilter.Location = New System.Drawing.Point(64, 6)
        Me.txtSpecificFilter.MaxLines = 0
        Me.txtSpecificFilter.Name = "txtSpecificFilter"
        Me.txtSpecificFilter.BRIVOBEXText = ""
        Me.txtSpecificFilter.Size = New System.Drawing.Size(219, 22)
        Me.txtSpecificFilter.TabIndex = 7
        Me.txtSpecificFilter.VisibleIn_Ignore = true
        Me.txtSpecificFilter.VisibleInBlank = true
        Me.txtSpecificFilter.VisibleInBrowsing = true
        Me.txtSpecificFilter.VisibleInCreating = true
        Me.txtSpecificFilter.VisibleInDisabled = true
        Me.txtSpecificFilter.VisibleInEditing = true
        '
        'lblSpecific
        '
        Me.lblSpecific.AutoSize = true
        Me.lblSpecific.Location = New System.Drawing.Point(12, 9)
        Me.lblSpecific.Name = "lblSpecific"
        Me.lblSpecific.Size = New System.Drawing.Size(23, 13)
        Me.lblSpecific.TabIndex = 6
        Me.lblSpecific.Text = "<>"
        '
        'lblColourKey1
        '
        Me.lblColourKey1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblColourKey1.BackColor = System.Drawing.Color.White
        Me.lblColourKey1.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblColourKey1.Location = New System.Drawing.Point(698, 448)
        Me.lblColourKey1.Name = "lblColourKey1"
        Me.lblColourKey1.Size = New System.Drawing.Size(67, 12)
        Me.lblColourKey1.TabIndex = 31
        Me.lblColourKey1.Text = "1"
        Me.lblColourKey1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColourKey1.Visible = false
        '
        'lblColourKey4
        '
        Me.lblColourKey4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblColourKey4.BackColor = System.Drawing.Color.White
        Me.lblColourKey4.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblColourKey4.Location = New System.Drawing.Point(476, 448)
        Me.lblColourKey4.Name = "lblColourKey4"
        Me.lblColourKey4.Size = New System.Drawing.Size(67, 12)
        Me.lblColourKey4.TabIndex = 33
        Me.lblColourKey4.Text = "4"
        Me.lblColourKey4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColourKey4.Visible = false
        '
        'lblColourKey3
        '
        Me.lblColourKey3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblColourKey3.BackColor = System.Drawing.Color.White
        Me.lblColourKey3.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblColourKey3.Location = New System.Drawing.Point(550, 448)
        Me.lblColourKey3.Name = "lblColourKey3"
        Me.lblColourKey3.Size = New System.Drawing.Size(67, 12)
        Me.lblColourKey3.TabIndex = 35
        Me.lblColourKey3.Text = "3"
        Me.lblColourKey3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColourKey3.Visible = false
        '
        'lblColourKey2
        '
        Me.lblColourKey2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblColourKey2.BackColor = System.Drawing.Color.White
        Me.lblColourKey2.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblColourKey2.Location = New System.Drawing.Point(624, 448)
        Me.lblColourKey2.Name = "lblColourKey2"
        Me.lblColourKey2.Size = New System.Drawing.Size(67, 12)
        Me.lblColourKey2.TabIndex = 37
        Me.lblColourKey2.Text = "2"
        Me.lblColourKey2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblColourKey2.Visible = false
        '
        'pnlColourKey2
        '
        Me.pnlColourKey2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlColourKey2.BackColor = System.Drawing.Color.White
        Me.pnlColourKey2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColourKey2.Location = New System.Drawing.Point(621, 445)
        Me.pnlColourKey2.Name = "pnlColourKey2"
        Me.pnlColourKey2.Size = New System.Drawing.Size(72, 19)
        Me.pnlColourKey2.TabIndex = 36
        Me.pnlColourKey2.TabStop = false
        Me.pnlColourKey2.Visible = false
        '
        'pnlColourKey3
        '
        Me.pnlColourKey3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlColourKey3.BackColor = System.Drawing.Color.White
        Me.pnlColourKey3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColourKey3.Location = New System.Drawing.Point(547, 445)
        Me.pnlColourKey3.Name = "pnlColourKey3"
        Me.pnlColourKey3.Size = New System.Drawing.Size(72, 19)
        Me.pnlColourKey3.TabIndex = 34
        Me.pnlColourKey3.TabStop = false
        Me.pnlColourKey3.Visible = false
        '
        'pnlColourKey4
        '
        Me.pnlColourKey4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlColourKey4.BackColor = System.Drawing.Color.White
        Me.pnlColourKey4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColourKey4.Location = New System.Drawing.Point(473, 445)
        Me.pnlColourKey4.Name = "pnlColourKey4"
        Me.pnlColourKey4.Size = New System.Drawing.Size(72, 19)
        Me.pnlColourKey4.TabIndex = 32
        Me.pnlColourKey4.TabStop = false
        Me.pnlColourKey4.Visible = false
        '
        'pnlColourKey1
        '
        Me.pnlColourKey1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlColourKey1.BackColor = System.Drawing.Color.White
        Me.pnlColourKey1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlColourKey1.Location = New System.Drawing.Point(695, 445)
        Me.pnlColourKey1.Name = "pnlColourKey1"
        Me.pnlColourKey1.Size = New System.Drawing.Size(72, 19)
        Me.pnlColourKey1.TabIndex = 30
        Me.pnlColourKey1.TabStop = false
        Me.pnlColourKey1.Visible = false
        '
        'lblViewTop1
        '
        Me.lblViewTop1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblViewTop1.AutoSize = true
        Me.lblViewTop1.Location = New System.Drawing.Point(593, 31)
        Me.lblViewTop1.Name = "lblViewTop1"
        Me.lblViewTop1.Size = New System.Drawing.Size(87, 13)
        Me.lblViewTop1.TabIndex = 38
        Me.lblViewTop1.Text = "Display the first"
        '
        'lblViewTop2
        '
        Me.lblViewTop2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblViewTop2.AutoSize = true
        Me.lblViewTop2.Location = New System.Drawing.Point(738, 31)
        Me.lblViewTop2.Name = "lblViewTop2"
        Me.lblViewTop2.Size = New System.Drawing.Size(41, 13)
        Me.lblViewTop2.TabIndex = 39
        Me.lblViewTop2.Text = "results"
        '
        'txtViewTop
        '
        Me.txtViewTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtViewTop.BackColor = System.Drawing.SystemColors.Window
        Me.txtViewTop.CustomRate = 10
        Me.txtViewTop.EnabledIn_Ignore = false
        Me.txtViewTop.EnabledInBlank = true
        Me.txtViewTop.EnabledInBrowsing = true
        Me.txtViewTop.EnabledInCreating = true
        Me.txtViewTop.EnabledInDisabled = true
        Me.txtViewTop.EnabledInEditing = true
        Me.txtViewTop.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtViewTop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtViewTop.Location = New System.Drawing.Point(687, 28)
        Me.txtViewTop.Name = "txtViewTop"
        Me.txtViewTop.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.txtViewTop.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.txtViewTop.RemoveTrailingZeroes = false
        Me.txtViewTop.brivobexAbsoluteValue = false
        Me.txtViewTop.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.txtViewTop.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.txtViewTop.brivobexMaxChars = 32767
        Me.txtViewTop.brivobexMaximumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtViewTop.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtViewTop.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.txtViewTop.brivobexReadOnly = false
        Me.txtViewTop.brivobexText = "100"
        Me.txtViewTop.brivobexToolTip = ""
        Me.txtViewTop.Size = New System.Drawing.Size(45, 22)
        Me.txtViewTop.TabIndex = 40
        Me.txtViewTop.Text = "100"
        Me.txtViewTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtViewTop.VisibleIn_Ignore = false
        Me.txtViewTop.VisibleInBlank = true
        Me.txtViewTop.VisibleInBrowsing = true
        Me.txtViewTop.VisibleInCreating = true
        Me.txtViewTop.VisibleInDisabled = true
        Me.txtViewTop.VisibleInEditing = true
        '
        'lblSearchIn
        '
        Me.lblSearchIn.AutoSize = true
        Me.lblSearchIn.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchIn.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSearchIn.ForeColor = System.Drawing.Color.SteelBlue
        Me.lblSearchIn.Location = New System.Drawing.Point(12, 48)
        Me.lblSearchIn.Name = "lblSearchIn"
        Me.lblSearchIn.Size = New System.Drawing.Size(58, 12)
        Me.lblSearchIn.TabIndex = 41
        Me.lblSearchIn.Text = "Searches in...."
        Me.lblSearchIn.Visible = false
        '
        'txtFilterGrid
        '
        Me.txtFilterGrid.AcceptsReturn = true
        Me.txtFilterGrid.AlwaysTrimTextboxValue = true
        Me.txtFilterGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilterGrid.ChangeColorsOnFocus = true
        Me.txtFilterGrid.EnabledIn_Ignore = false
        Me.txtFilterGrid.EnabledInBlank = false
        Me.txtFilterGrid.EnabledInBrowsing = false
        Me.txtFilterGrid.EnabledInCreating = true
        Me.txtFilterGrid.EnabledInDisabled = false
        Me.txtFilterGrid.EnabledInEditing = true
        Me.txtFilterGrid.Font = New System.Drawing.Font("Segoe UI", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtFilterGrid.HighlightTextOnFocus = false
        Me.txtFilterGrid.HintDetails.HintText = "Filter"
        Me.txtFilterGrid.Location = New System.Drawing.Point(12, 14)
        Me.txtFilterGrid.MaxLines = 0
        Me.txtFilterGrid.Name = "txtFilterGrid"
        Me.txtFilterGrid.BRIVOBEXText = ""
        Me.txtFilterGrid.Size = New System.Drawing.Size(263, 29)
        Me.txtFilterGrid.TabIndex = 42
        Me.txtFilterGrid.Visible = false
        Me.txtFilterGrid.VisibleIn_Ignore = false
        Me.txtFilterGrid.VisibleInBlank = true
        Me.txtFilterGrid.VisibleInBrowsing = true
        Me.txtFilterGrid.VisibleInCreating = true
        Me.txtFilterGrid.VisibleInDisabled = true
        Me.txtFilterGrid.VisibleInEditing = true
        '
        'BRIVOBEXFrmViewTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 481)
        Me.Controls.Add(Me.lblSearchIn)
        Me.Controls.Add(Me.lblViewTop2)
        Me.Controls.Add(Me.lblViewTop1)
        Me.Controls.Add(Me.lblColourKey2)
        Me.Controls.Add(Me.pnlColourKey2)
        Me.Controls.Add(Me.lblColourKey3)
        Me.Controls.Add(Me.pnlColourKey3)
        Me.Controls.Add(Me.lblColourKey4)
        Me.Controls.Add(Me.pnlColourKey4)
        Me.Controls.Add(Me.lblColourKey1)
        Me.Controls.Add(Me.pnlColourKey1)
        Me.Controls.Add(Me.txtSpecificFilter)
        Me.Controls.Add(Me.lblSpecific)
        Me.Controls.Add(Me.btnShowAll)
        Me.Controls.Add(Me.BrivobexBaseGrid1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtViewTop)
        Me.Controls.Add(Me.txtFilterGrid)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Name = "BRIVOBEXFrmViewTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BRIVOBEXFrmViewTable"
        CType(Me.pnlColourKey2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pnlColourKey3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pnlColourKey4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.pnlColourKey1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFilter As BRIVOBEXTextBox
    Friend WithEvents btnSearch As BRIVOBEXButton
    Friend WithEvents btnShowAll As BRIVOBEXButton
    Public WithEvents BrivobexBaseGrid1 As BRIVOBEXBaseGrid
    Friend WithEvents txtSpecificFilter As BRIVOBEXTextBox
    Friend WithEvents lblSpecific As System.Windows.Forms.Label
    Friend WithEvents lblColourKey1 As System.Windows.Forms.Label
    Friend WithEvents pnlColourKey1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblColourKey4 As System.Windows.Forms.Label
    Friend WithEvents pnlColourKey4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblColourKey3 As System.Windows.Forms.Label
    Friend WithEvents pnlColourKey3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblColourKey2 As System.Windows.Forms.Label
    Friend WithEvents pnlColourKey2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblViewTop1 As System.Windows.Forms.Label
    Friend WithEvents lblViewTop2 As System.Windows.Forms.Label
    Friend WithEvents txtViewTop As BRIVOBEXNumberBox
    Friend WithEvents lblSearchIn As System.Windows.Forms.Label
    Friend WithEvents txtFilterGrid As BRIVOBEXTextBox
End Class
