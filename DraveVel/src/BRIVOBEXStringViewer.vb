''' <summary>
''' Shows a text read-only in a window of its own, e.g. a note's text from the notes search.
''' </summary>
Public Class BRIVOBEXStringViewer
    ''' <summary>
    ''' An empty title keeps the designer's "Note".
    ''' </summary>
    Public Sub New(ByVal inText As String, ByVal inTitle As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' A rich text box's text breaks lines with LF alone, which a TextBox does not show.
        txtText.Text = inText.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        txtText.SelectionStart = 0
        txtText.SelectionLength = 0
        If inTitle <> "" Then Me.Text = inTitle
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
