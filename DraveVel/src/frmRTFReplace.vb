''' <summary>
''' Find and replace window of the RTF editor, on the editor's rich text box.
''' </summary>
Public Class frmRTFReplace
    Private rtbTarget As RichTextBox

    Public Sub New(ByVal inRichTextBox As RichTextBox)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rtbTarget = inRichTextBox
        Me.Owner = rtbTarget.FindForm()
        If rtbTarget.SelectionLength > 0 Then txtFind.Text = rtbTarget.SelectedText
    End Sub

    Private Function GetFindOptions() As RichTextBoxFinds
        GetFindOptions = RichTextBoxFinds.None
        If chkMatchCase.Checked Then GetFindOptions = GetFindOptions Or RichTextBoxFinds.MatchCase
        If chkWholeWord.Checked Then GetFindOptions = GetFindOptions Or RichTextBoxFinds.WholeWord
    End Function

    ''' <summary>
    ''' Searches from the end of the current selection, wrapping once to the start. The text found
    ''' is selected. Returns False when there is no match (after saying so) or no text to find.
    ''' </summary>
    Private Function FindNext() As Boolean
        If txtFind.Text = "" Then Return False

        Dim startAt As Integer = rtbTarget.SelectionStart + rtbTarget.SelectionLength
        Dim foundAt As Integer = -1
        If startAt < rtbTarget.TextLength Then foundAt = rtbTarget.Find(txtFind.Text, startAt, GetFindOptions())
        If foundAt < 0 AndAlso startAt > 0 Then foundAt = rtbTarget.Find(txtFind.Text, 0, GetFindOptions())

        If foundAt < 0 Then
            MessageBox.Show("'" & txtFind.Text & "' was not found.", "RTE - Replace", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Selected here as well: Mono's Find only returns the position.
        rtbTarget.Select(foundAt, txtFind.Text.Length)
        rtbTarget.Focus()
        rtbTarget.ScrollToCaret()
        Return True
    End Function

    ''' <summary>
    ''' A read-only document (the note in browse mode) is not changed.
    ''' </summary>
    Private Function CanReplace() As Boolean
        If txtFind.Text = "" Then Return False
        If rtbTarget.ReadOnly Then
            MessageBox.Show("The document is read-only.", "RTE - Replace", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        Return True
    End Function

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        FindNext()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        If Not CanReplace() Then Exit Sub
        ' The selection is replaced only when it is the text searched for; otherwise the first
        ' press just finds it.
        If String.Compare(rtbTarget.SelectedText, txtFind.Text, Not chkMatchCase.Checked) = 0 Then
            rtbTarget.SelectedText = txtReplace.Text
        End If
        FindNext()
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        If Not CanReplace() Then Exit Sub
        Dim replaced As Integer = 0
        Dim startAt As Integer = 0
        Dim foundAt As Integer
        While startAt < rtbTarget.TextLength
            foundAt = rtbTarget.Find(txtFind.Text, startAt, GetFindOptions())
            If foundAt < 0 Then Exit While
            rtbTarget.Select(foundAt, txtFind.Text.Length)
            rtbTarget.SelectedText = txtReplace.Text
            replaced += 1
            ' The search goes on after the inserted text, so a replacement containing the search
            ' text is not replaced again.
            startAt = foundAt + txtReplace.Text.Length
        End While
        MessageBox.Show(replaced & " occurrence(s) replaced.", "RTE - Replace", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
