Partial Class BRIVOBEXNumberBox
    Inherits System.Windows.Forms.TextBox

    Friend WithEvents Timer As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents BaseTextBoxToolTip As System.Windows.Forms.ToolTip

    Private Sub InitializeComponent()
        Me.Timer = New System.Windows.Forms.Timer()
        Me.BaseTextBoxToolTip = New System.Windows.Forms.ToolTip()
        Me.SuspendLayout()
        '
        'BaseTextBoxToolTip
        '
        Me.BaseTextBoxToolTip.IsBalloon = True
        Me.BaseTextBoxToolTip.ShowAlways = True
        '
        'BRIVOBEXNumberBox
        '
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ResumeLayout(False)

    End Sub
End Class
