<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BRIVOBEXSearchTextbox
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BRIVOBEXSearchTextbox))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTextBox = New BRIVOBEXTextBox()
        Me.btnFind = New BRIVOBEXButton(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 5, 5, 0)
        Me.Label1.Size = New System.Drawing.Size(38, 18)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Label"
        '
        'txtTextBox
        '
        Me.txtTextBox.AcceptsReturn = True
        Me.txtTextBox.AlwaysTrimTextboxValue = True
        Me.txtTextBox.ChangeColorsOnFocus = True
        Me.txtTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTextBox.EnabledIn_Ignore = False
        Me.txtTextBox.EnabledInBlank = False
        Me.txtTextBox.EnabledInBrowsing = False
        Me.txtTextBox.EnabledInCreating = True
        Me.txtTextBox.EnabledInDisabled = False
        Me.txtTextBox.EnabledInEditing = True
        Me.txtTextBox.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTextBox.HighlightTextOnFocus = False
        Me.txtTextBox.Location = New System.Drawing.Point(38, 0)
        Me.txtTextBox.MaxLines = 0
        Me.txtTextBox.Name = "txtTextBox"
        Me.txtTextBox.BRIVOBEXText = ""
        Me.txtTextBox.Size = New System.Drawing.Size(185, 22)
        Me.txtTextBox.TabIndex = 18
        Me.txtTextBox.VisibleIn_Ignore = False
        Me.txtTextBox.VisibleInBlank = True
        Me.txtTextBox.VisibleInBrowsing = True
        Me.txtTextBox.VisibleInCreating = True
        Me.txtTextBox.VisibleInDisabled = True
        Me.txtTextBox.VisibleInEditing = True
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.Color.Transparent
        Me.btnFind.DisableDuringClick = False
        Me.btnFind.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFind.EnabledIn_Ignore = False
        Me.btnFind.EnabledInBlank = False
        Me.btnFind.EnabledInBrowsing = False
        Me.btnFind.EnabledInCreating = True
        Me.btnFind.EnabledInDisabled = False
        Me.btnFind.EnabledInEditing = True
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.Location = New System.Drawing.Point(223, 0)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(27, 22)
        Me.btnFind.TabIndex = 19
        Me.btnFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFind.UseVisualStyleBackColor = True
        Me.btnFind.VisibleIn_Ignore = False
        Me.btnFind.VisibleInBlank = True
        Me.btnFind.VisibleInBrowsing = True
        Me.btnFind.VisibleInCreating = True
        Me.btnFind.VisibleInDisabled = True
        Me.btnFind.VisibleInEditing = True
        '
        'BRIVOBEXSearchTextbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnFind)
        Me.MaximumSize = New System.Drawing.Size(2560, 22)
        Me.MinimumSize = New System.Drawing.Size(0, 22)
        Me.Name = "BRIVOBEXSearchTextbox"
        Me.Size = New System.Drawing.Size(250, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnFind As BRIVOBEXButton
    Public WithEvents txtTextBox As BRIVOBEXTextBox
    Public WithEvents Label1 As System.Windows.Forms.Label

End Class
