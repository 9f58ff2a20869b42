<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_VersionChangeLog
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
        Me.txtVersionUpgrades = New DraveVel.BRIVOBEXTextBox
        Me.webVersionUpgrades = New System.Windows.Forms.WebBrowser
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtVersionUpgrades
        '
        Me.txtVersionUpgrades.AlwaysTrimTextboxValue = True
        Me.txtVersionUpgrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVersionUpgrades.ChangeColorsOnFocus = True
        Me.txtVersionUpgrades.EnabledIn_Ignore = False
        Me.txtVersionUpgrades.EnabledInBlank = False
        Me.txtVersionUpgrades.EnabledInBrowsing = False
        Me.txtVersionUpgrades.EnabledInCreating = False
        Me.txtVersionUpgrades.EnabledInDisabled = False
        Me.txtVersionUpgrades.EnabledInEditing = False
        Me.txtVersionUpgrades.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersionUpgrades.HighlightTextOnFocus = False
        Me.txtVersionUpgrades.Location = New System.Drawing.Point(10, 10)
        Me.txtVersionUpgrades.MaxLines = 0
        Me.txtVersionUpgrades.Multiline = True
        Me.txtVersionUpgrades.Name = "txtVersionUpgrades"
        Me.txtVersionUpgrades.ReadOnly = True
        Me.txtVersionUpgrades.BRIVOBEXText = ""
        Me.txtVersionUpgrades.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtVersionUpgrades.Size = New System.Drawing.Size(748, 435)
        Me.txtVersionUpgrades.TabIndex = 1
        Me.txtVersionUpgrades.TabStop = False
        Me.txtVersionUpgrades.VisibleIn_Ignore = False
        Me.txtVersionUpgrades.VisibleInBlank = True
        Me.txtVersionUpgrades.VisibleInBrowsing = True
        Me.txtVersionUpgrades.VisibleInCreating = True
        Me.txtVersionUpgrades.VisibleInDisabled = True
        Me.txtVersionUpgrades.VisibleInEditing = True
        '
        'webVersionUpgrades
        '
        Me.webVersionUpgrades.AllowNavigation = False
        Me.webVersionUpgrades.AllowWebBrowserDrop = False
        Me.webVersionUpgrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.webVersionUpgrades.IsWebBrowserContextMenuEnabled = False
        Me.webVersionUpgrades.Location = New System.Drawing.Point(10, 10)
        Me.webVersionUpgrades.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webVersionUpgrades.Name = "webVersionUpgrades"
        Me.webVersionUpgrades.ScriptErrorsSuppressed = True
        Me.webVersionUpgrades.Size = New System.Drawing.Size(748, 435)
        Me.webVersionUpgrades.TabIndex = 2
        Me.webVersionUpgrades.WebBrowserShortcutsEnabled = False
        '
        'Form_VersionChangeLog
        '
        Me.ClientSize = New System.Drawing.Size(768, 481)
        Me.Controls.Add(Me.txtVersionUpgrades)
        Me.Controls.Add(Me.webVersionUpgrades)
        Me.DisplayStatusStrip = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Form_VersionChangeLog"
        Me.Text = "Version Upgrade Form"
        Me.Controls.SetChildIndex(Me.webVersionUpgrades, 0)
        Me.Controls.SetChildIndex(Me.txtVersionUpgrades, 0)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtElements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtVersionUpgrades As DraveVel.BRIVOBEXTextBox
    Friend WithEvents webVersionUpgrades As System.Windows.Forms.WebBrowser
End Class
