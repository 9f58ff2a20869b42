Public Class BRIVOBEXDialgBox
    Private mMsgColour As System.Drawing.Color

    Sub New(ByVal inMsg As String, ByVal inMsgColour As System.Drawing.Color)

        ' This call is required by the designer.
        InitializeComponent()
        Me.lblMessage.Text = inMsg
        mMsgColour = inMsgColour
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Dialog1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The message text shows in the colour passed to the constructor once the form loads.
        lblMessage.ForeColor = mMsgColour
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult lets a ShowDialog caller read OK after Close.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
