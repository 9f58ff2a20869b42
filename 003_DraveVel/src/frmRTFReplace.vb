''' <summary>
''' Find and replace window of the RTF editor. RTFComponent opens it without naming its editor,
''' so the editor is then taken from the active window (see FindEditor).
''' </summary>
Public Class frmRTFReplace
    Private rtbTarget As RichTextBox

    Public Sub New(Optional ByVal inRichTextBox As RichTextBox = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        rtbTarget = inRichTextBox
        If rtbTarget Is Nothing Then rtbTarget = FindEditor()
        If rtbTarget IsNot Nothing Then
            Me.Owner = rtbTarget.FindForm()
            If rtbTarget.SelectionLength > 0 Then txtFind.Text = rtbTarget.SelectedText
        End If
    End Sub

    ''' <summary>
    ''' The rich text box that has the focus in the active window (or its active MDI child), else
    ''' the first RichTextBoxPrintCtrl in that window. Nothing when there is none.
    ''' </summary>
    Private Shared Function FindEditor() As RichTextBox
        Dim frmActive As Form = Form.ActiveForm
        If frmActive Is Nothing AndAlso Application.OpenForms.Count > 0 Then frmActive = Application.OpenForms(Application.OpenForms.Count - 1)
        If frmActive Is Nothing Then Return Nothing
        If frmActive.ActiveMdiChild IsNot Nothing Then frmActive = frmActive.ActiveMdiChild

        Dim ctlActive As Control = frmActive.ActiveControl
        While TypeOf ctlActive Is ContainerControl
            ctlActive = CType(ctlActive, ContainerControl).ActiveControl
        End While
        If TypeOf ctlActive Is RichTextBox Then Return CType(ctlActive, RichTextBox)
        Return FirstEditorIn(frmActive)
    End Function

    Private Shared Function FirstEditorIn(ByVal inParent As Control) As RichTextBox
        For Each ctlChild As Control In inParent.Controls
            If TypeOf ctlChild Is ExtendedRichTextBox.RichTextBoxPrintCtrl Then Return CType(ctlChild, RichTextBox)
            Dim rtbFound As RichTextBox = FirstEditorIn(ctlChild)
            If rtbFound IsNot Nothing Then Return rtbFound
        Next
        Return Nothing
    End Function

    Private Function GetFindOptions() As RichTextBoxFinds
        GetFindOptions = RichTextBoxFinds.None
        If chkMatchCase.Checked Then GetFindOptions = GetFindOptions Or RichTextBoxFinds.MatchCase
        If chkWholeWord.Checked Then GetFindOptions = GetFindOptions Or RichTextBoxFinds.WholeWord
    End Function

    ''' <summary>
    ''' Searches from the end of the current selection, wrapping once to the start. The text found
    ''' is selected. Returns False, after saying so, when there is nothing to search or no match.
    ''' </summary>
    Private Function FindNext() As Boolean
        If rtbTarget Is Nothing Then
            MessageBox.Show("There is no document to search.", "RTE - Replace", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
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
        If rtbTarget Is Nothing OrElse txtFind.Text = "" Then Return False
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
