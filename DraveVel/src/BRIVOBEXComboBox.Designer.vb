Partial Class BRIVOBEXComboBox
    Inherits System.Windows.Forms.ComboBox

    Friend WithEvents ComboToolTip1 As System.Windows.Forms.ToolTip = New System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer

    Private Sub InitializeComponent()
        Me.ComboToolTip1 = New System.Windows.Forms.ToolTip()
        Me.Timer = New System.Windows.Forms.Timer()
        Me.SuspendLayout()
        '
        'BRIVOBEXComboBox
        '
        Me.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxDropDownItems = 15
        Me.ResumeLayout(False)

    End Sub

End Class
