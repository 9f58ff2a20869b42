<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXTimebox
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
        Me.BrivobexLabel7 = New DraveVel.BRIVOBEXLabel()
        Me.nMin = New DraveVel.BRIVOBEXNumberBox()
        Me.BrivobexLabel6 = New DraveVel.BRIVOBEXLabel()
        Me.nHr = New DraveVel.BRIVOBEXNumberBox()
        Me.BrivobexLabel5 = New DraveVel.BRIVOBEXLabel()
        Me.nSec = New DraveVel.BRIVOBEXNumberBox()
        Me.BrivobexLabel4 = New DraveVel.BRIVOBEXLabel()
        Me.nMs = New DraveVel.BRIVOBEXNumberBox()
        Me.BrivobexLabel3 = New DraveVel.BRIVOBEXLabel()
        Me.BrivobexLabel1 = New DraveVel.BRIVOBEXLabel()
        Me.BrivobexLabel2 = New DraveVel.BRIVOBEXLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'BrivobexLabel7
        '
        Me.BrivobexLabel7.AutoSize = True
        Me.BrivobexLabel7.BackColor = System.Drawing.Color.White
        Me.BrivobexLabel7.FieldNameKey = ""
        Me.BrivobexLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel7.Location = New System.Drawing.Point(70, 14)
        Me.BrivobexLabel7.Name = "BrivobexLabel7"
        Me.BrivobexLabel7.Rotation = 0
        Me.BrivobexLabel7.Size = New System.Drawing.Size(11, 13)
        Me.BrivobexLabel7.TabIndex = 21
        Me.BrivobexLabel7.Text = "."
        '
        'nMin
        '
        Me.nMin.BackColor = System.Drawing.SystemColors.Window
        Me.nMin.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nMin.CustomRate = 10
        Me.nMin.EnabledIn_Ignore = False
        Me.nMin.EnabledInBlank = False
        Me.nMin.EnabledInBrowsing = False
        Me.nMin.EnabledInCreating = True
        Me.nMin.EnabledInDisabled = False
        Me.nMin.EnabledInEditing = True
        Me.nMin.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nMin.Location = New System.Drawing.Point(28, 14)
        Me.nMin.Name = "nMin"
        Me.nMin.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.nMin.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.nMin.RemoveTrailingZeroes = False
        Me.nMin.brivobexAbsoluteValue = False
        Me.nMin.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.nMin.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.nMin.brivobexMaxChars = 32767
        Me.nMin.brivobexMaximumValue = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nMin.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nMin.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.nMin.brivobexReadOnly = False
        Me.nMin.brivobexText = "0"
        Me.nMin.brivobexToolTip = ""
        Me.nMin.Size = New System.Drawing.Size(19, 15)
        Me.nMin.TabIndex = 12
        Me.nMin.Text = "0"
        Me.nMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nMin.VisibleIn_Ignore = False
        Me.nMin.VisibleInBlank = True
        Me.nMin.VisibleInBrowsing = True
        Me.nMin.VisibleInCreating = True
        Me.nMin.VisibleInDisabled = True
        Me.nMin.VisibleInEditing = True
        '
        'BrivobexLabel6
        '
        Me.BrivobexLabel6.AutoSize = True
        Me.BrivobexLabel6.BackColor = System.Drawing.Color.White
        Me.BrivobexLabel6.FieldNameKey = ""
        Me.BrivobexLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel6.Location = New System.Drawing.Point(46, 15)
        Me.BrivobexLabel6.Name = "BrivobexLabel6"
        Me.BrivobexLabel6.Rotation = 0
        Me.BrivobexLabel6.Size = New System.Drawing.Size(11, 13)
        Me.BrivobexLabel6.TabIndex = 20
        Me.BrivobexLabel6.Text = ":"
        '
        'nHr
        '
        Me.nHr.BackColor = System.Drawing.SystemColors.Window
        Me.nHr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nHr.CustomRate = 10
        Me.nHr.EnabledIn_Ignore = False
        Me.nHr.EnabledInBlank = False
        Me.nHr.EnabledInBrowsing = False
        Me.nHr.EnabledInCreating = True
        Me.nHr.EnabledInDisabled = False
        Me.nHr.EnabledInEditing = True
        Me.nHr.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nHr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nHr.Location = New System.Drawing.Point(1, 14)
        Me.nHr.Name = "nHr"
        Me.nHr.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.nHr.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.nHr.RemoveTrailingZeroes = False
        Me.nHr.brivobexAbsoluteValue = False
        Me.nHr.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.nHr.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.nHr.brivobexMaxChars = 32767
        Me.nHr.brivobexMaximumValue = New Decimal(New Integer() {23, 0, 0, 0})
        Me.nHr.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nHr.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.nHr.brivobexReadOnly = False
        Me.nHr.brivobexText = "0"
        Me.nHr.brivobexToolTip = ""
        Me.nHr.Size = New System.Drawing.Size(19, 15)
        Me.nHr.TabIndex = 11
        Me.nHr.Text = "0"
        Me.nHr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nHr.VisibleIn_Ignore = False
        Me.nHr.VisibleInBlank = True
        Me.nHr.VisibleInBrowsing = True
        Me.nHr.VisibleInCreating = True
        Me.nHr.VisibleInDisabled = True
        Me.nHr.VisibleInEditing = True
        '
        'BrivobexLabel5
        '
        Me.BrivobexLabel5.AutoSize = True
        Me.BrivobexLabel5.BackColor = System.Drawing.Color.White
        Me.BrivobexLabel5.FieldNameKey = ""
        Me.BrivobexLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel5.Location = New System.Drawing.Point(20, 15)
        Me.BrivobexLabel5.Name = "BrivobexLabel5"
        Me.BrivobexLabel5.Rotation = 0
        Me.BrivobexLabel5.Size = New System.Drawing.Size(11, 13)
        Me.BrivobexLabel5.TabIndex = 19
        Me.BrivobexLabel5.Text = ":"
        '
        'nSec
        '
        Me.nSec.BackColor = System.Drawing.SystemColors.Window
        Me.nSec.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nSec.CustomRate = 10
        Me.nSec.EnabledIn_Ignore = False
        Me.nSec.EnabledInBlank = False
        Me.nSec.EnabledInBrowsing = False
        Me.nSec.EnabledInCreating = True
        Me.nSec.EnabledInDisabled = False
        Me.nSec.EnabledInEditing = True
        Me.nSec.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nSec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nSec.Location = New System.Drawing.Point(53, 14)
        Me.nSec.Name = "nSec"
        Me.nSec.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.nSec.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.nSec.RemoveTrailingZeroes = False
        Me.nSec.brivobexAbsoluteValue = False
        Me.nSec.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.nSec.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.nSec.brivobexMaxChars = 32767
        Me.nSec.brivobexMaximumValue = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nSec.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nSec.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.nSec.brivobexReadOnly = False
        Me.nSec.brivobexText = "0"
        Me.nSec.brivobexToolTip = ""
        Me.nSec.Size = New System.Drawing.Size(17, 15)
        Me.nSec.TabIndex = 13
        Me.nSec.Text = "0"
        Me.nSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nSec.VisibleIn_Ignore = False
        Me.nSec.VisibleInBlank = True
        Me.nSec.VisibleInBrowsing = True
        Me.nSec.VisibleInCreating = True
        Me.nSec.VisibleInDisabled = True
        Me.nSec.VisibleInEditing = True
        '
        'BrivobexLabel4
        '
        Me.BrivobexLabel4.AutoSize = True
        Me.BrivobexLabel4.BackColor = System.Drawing.Color.Transparent
        Me.BrivobexLabel4.FieldNameKey = ""
        Me.BrivobexLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel4.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.BrivobexLabel4.Location = New System.Drawing.Point(93, 6)
        Me.BrivobexLabel4.Name = "BrivobexLabel4"
        Me.BrivobexLabel4.Rotation = 0
        Me.BrivobexLabel4.Size = New System.Drawing.Size(15, 9)
        Me.BrivobexLabel4.TabIndex = 18
        Me.BrivobexLabel4.Text = "FF"
        '
        'nMs
        '
        Me.nMs.BackColor = System.Drawing.SystemColors.Window
        Me.nMs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.nMs.CustomRate = 10
        Me.nMs.EnabledIn_Ignore = False
        Me.nMs.EnabledInBlank = False
        Me.nMs.EnabledInBrowsing = False
        Me.nMs.EnabledInCreating = True
        Me.nMs.EnabledInDisabled = False
        Me.nMs.EnabledInEditing = True
        Me.nMs.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nMs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nMs.Location = New System.Drawing.Point(77, 14)
        Me.nMs.Name = "nMs"
        Me.nMs.ReadOnlyBackColor = System.Drawing.SystemColors.Control
        Me.nMs.ReadOnlyForeColor = System.Drawing.SystemColors.WindowText
        Me.nMs.RemoveTrailingZeroes = False
        Me.nMs.brivobexAbsoluteValue = False
        Me.nMs.brivobexBackColor = System.Drawing.SystemColors.Window
        Me.nMs.brivobexForeColor = System.Drawing.SystemColors.WindowText
        Me.nMs.brivobexMaxChars = 32767
        Me.nMs.brivobexMaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nMs.brivobexMinimumValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nMs.brivobexMode = DraveVel.BRIVOBEXNumberBox.NumberMode.INT
        Me.nMs.brivobexReadOnly = False
        Me.nMs.brivobexText = "0"
        Me.nMs.brivobexToolTip = ""
        Me.nMs.Size = New System.Drawing.Size(27, 15)
        Me.nMs.TabIndex = 14
        Me.nMs.Text = "0"
        Me.nMs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nMs.VisibleIn_Ignore = False
        Me.nMs.VisibleInBlank = True
        Me.nMs.VisibleInBrowsing = True
        Me.nMs.VisibleInCreating = True
        Me.nMs.VisibleInDisabled = True
        Me.nMs.VisibleInEditing = True
        '
        'BrivobexLabel3
        '
        Me.BrivobexLabel3.AutoSize = True
        Me.BrivobexLabel3.BackColor = System.Drawing.Color.Transparent
        Me.BrivobexLabel3.FieldNameKey = ""
        Me.BrivobexLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel3.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.BrivobexLabel3.Location = New System.Drawing.Point(64, 6)
        Me.BrivobexLabel3.Name = "BrivobexLabel3"
        Me.BrivobexLabel3.Rotation = 0
        Me.BrivobexLabel3.Size = New System.Drawing.Size(10, 9)
        Me.BrivobexLabel3.TabIndex = 17
        Me.BrivobexLabel3.Text = "S"
        '
        'BrivobexLabel1
        '
        Me.BrivobexLabel1.AutoSize = True
        Me.BrivobexLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BrivobexLabel1.FieldNameKey = ""
        Me.BrivobexLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel1.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.BrivobexLabel1.Location = New System.Drawing.Point(12, 6)
        Me.BrivobexLabel1.Name = "BrivobexLabel1"
        Me.BrivobexLabel1.Rotation = 0
        Me.BrivobexLabel1.Size = New System.Drawing.Size(11, 9)
        Me.BrivobexLabel1.TabIndex = 15
        Me.BrivobexLabel1.Text = "H"
        '
        'BrivobexLabel2
        '
        Me.BrivobexLabel2.AutoSize = True
        Me.BrivobexLabel2.BackColor = System.Drawing.Color.Transparent
        Me.BrivobexLabel2.FieldNameKey = ""
        Me.BrivobexLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrivobexLabel2.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.BrivobexLabel2.Location = New System.Drawing.Point(39, 6)
        Me.BrivobexLabel2.Name = "BrivobexLabel2"
        Me.BrivobexLabel2.Rotation = 0
        Me.BrivobexLabel2.Size = New System.Drawing.Size(12, 9)
        Me.BrivobexLabel2.TabIndex = 16
        Me.BrivobexLabel2.Text = "M"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(-3, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(111, 15)
        Me.Panel1.TabIndex = 22
        '
        'BRIVOBEXTimebox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.nMin)
        Me.Controls.Add(Me.nSec)
        Me.Controls.Add(Me.BrivobexLabel6)
        Me.Controls.Add(Me.BrivobexLabel2)
        Me.Controls.Add(Me.nHr)
        Me.Controls.Add(Me.BrivobexLabel1)
        Me.Controls.Add(Me.BrivobexLabel5)
        Me.Controls.Add(Me.BrivobexLabel3)
        Me.Controls.Add(Me.BrivobexLabel4)
        Me.Controls.Add(Me.nMs)
        Me.Controls.Add(Me.BrivobexLabel7)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BRIVOBEXTimebox"
        Me.Size = New System.Drawing.Size(109, 32)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrivobexLabel7 As DraveVel.BRIVOBEXLabel
    Public WithEvents nMin As DraveVel.BRIVOBEXNumberBox
    Friend WithEvents BrivobexLabel6 As DraveVel.BRIVOBEXLabel
    Public WithEvents nHr As DraveVel.BRIVOBEXNumberBox
    Friend WithEvents BrivobexLabel5 As DraveVel.BRIVOBEXLabel
    Public WithEvents nSec As DraveVel.BRIVOBEXNumberBox
    Friend WithEvents BrivobexLabel4 As DraveVel.BRIVOBEXLabel
    Public WithEvents nMs As DraveVel.BRIVOBEXNumberBox
    Friend WithEvents BrivobexLabel3 As DraveVel.BRIVOBEXLabel
    Friend WithEvents BrivobexLabel1 As DraveVel.BRIVOBEXLabel
    Friend WithEvents BrivobexLabel2 As DraveVel.BRIVOBEXLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
