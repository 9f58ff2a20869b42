Public Class BRIVOBEXDialgBox
    Sub New(ByVal inMsg As String, ByVal inMsgColour As System.Drawing.Color)

        ' This call is required by the designer.
        InitializeComponent()
        Me.lblMessage.Text = inMsg
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Dialog1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The message text always shows in red once the form loads.
        lblMessage.ForeColor = Drawing.Color.Red
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult lets a ShowDialog caller read OK after Close.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
