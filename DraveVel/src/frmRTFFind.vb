''' <summary>
''' Find window of the RTF editor. Each Find Next searches the editor's text from the end of its
''' current selection, wraps once to the start, and selects what it finds.
''' </summary>
Public Class frmRTFFind
    Private rtbTarget As RichTextBox

    Public Sub New(ByVal inRichTextBox As RichTextBox)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rtbTarget = inRichTextBox
        ' Owned by the editor's window, so it stays in front when the editor takes the focus.
        Me.Owner = rtbTarget.FindForm()
        If rtbTarget.SelectionLength > 0 Then txtFind.Text = rtbTarget.SelectedText
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        If txtFind.Text = "" Then Exit Sub

        Dim findOptions As RichTextBoxFinds = RichTextBoxFinds.None
        If chkMatchCase.Checked Then findOptions = findOptions Or RichTextBoxFinds.MatchCase
        If chkWholeWord.Checked Then findOptions = findOptions Or RichTextBoxFinds.WholeWord

        Dim startAt As Integer = rtbTarget.SelectionStart + rtbTarget.SelectionLength
        Dim foundAt As Integer = -1
        If startAt < rtbTarget.TextLength Then foundAt = rtbTarget.Find(txtFind.Text, startAt, findOptions)
        If foundAt < 0 AndAlso startAt > 0 Then foundAt = rtbTarget.Find(txtFind.Text, 0, findOptions)

        If foundAt < 0 Then
            MessageBox.Show("'" & txtFind.Text & "' was not found.", "RTE - Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Selected here as well: Mono's Find only returns the position. The editor shows the
            ' selection once it has the focus.
            rtbTarget.Select(foundAt, txtFind.Text.Length)
            rtbTarget.Focus()
            rtbTarget.ScrollToCaret()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
