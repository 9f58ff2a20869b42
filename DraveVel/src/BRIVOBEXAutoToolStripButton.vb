' Brings to focus each MDI child of the owning form whose window handle, written as a decimal
' string, equals this button's Name.
Imports System.Windows.Forms

Public Class BRIVOBEXAutoToolStripButton
    Inherits System.Windows.Forms.ToolStripButton

	Private Sub BRIVOBEXAutoToolStripButton_Click(sender As Object, e As EventArgs) Handles Me.Click
		Dim aForm As Form
		For Each aForm In GetCurrentParent.FindForm.MdiChildren
			If aForm.Handle.ToString = Name Then
                aForm.Focus()
            End If
		Next

    End Sub
End Class
