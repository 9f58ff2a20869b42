Partial Class BRIVOBEXCheckBox
    Inherits System.Windows.Forms.CheckBox

    Friend WithEvents CheckToolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CheckToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'BRIVOBEXCheckBox
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.UseVisualStyleBackColor = False
        Me.ResumeLayout(False)

    End Sub

End Class
