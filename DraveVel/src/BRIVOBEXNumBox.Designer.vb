<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXNumBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtNum = New Global.DraveVel.BRIVOBEXTextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BaseTextBoxToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNum
        '
        Me.txtNum.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNum.EnabledIn_Ignore = False
        Me.txtNum.EnabledInBlank = False
        Me.txtNum.EnabledInBrowsing = False
        Me.txtNum.EnabledInCreating = True
        Me.txtNum.EnabledInDisabled = False
        Me.txtNum.EnabledInEditing = True
        Me.txtNum.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNum.HighlightTextOnFocus = False
        Me.txtNum.Location = New System.Drawing.Point(0, 0)
        Me.txtNum.MaxLines = 0
        Me.txtNum.Name = "txtNum"
        Me.txtNum.BRIVOBEXText = ""
        Me.txtNum.Size = New System.Drawing.Size(129, 22)
        Me.txtNum.TabIndex = 0
        Me.txtNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNum.VisibleIn_Ignore = False
        Me.txtNum.VisibleInBlank = True
        Me.txtNum.VisibleInBrowsing = True
        Me.txtNum.VisibleInCreating = True
        Me.txtNum.VisibleInDisabled = True
        Me.txtNum.VisibleInEditing = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BaseTextBoxToolTip
        '
        Me.BaseTextBoxToolTip.IsBalloon = True
        Me.BaseTextBoxToolTip.ShowAlways = True
        '
        'BRIVOBEXNumBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtNum)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "BRIVOBEXNumBox"
        Me.Size = New System.Drawing.Size(153, 20)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BaseTextBoxToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Public WithEvents txtNum As BRIVOBEXTextBox
End Class
