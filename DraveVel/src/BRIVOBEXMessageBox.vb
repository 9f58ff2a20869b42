''' <summary>
''' A message box that answers for the user after a timeout: BRIVOBEXShow shows it modally and,
''' unless a button is pressed first, closes it with the default result once the seconds run out.
''' </summary>
Public Class BRIVOBEXMessageBox
    Private secondsLeft As Integer
    Private btnDefault As BRIVOBEXButton
    Private defaultText As String = ""

    ''' <summary>
    ''' MsgBoxResult and DialogResult share their values (OK=1 ... No=7), so the result converts
    ''' directly. A timeout of 0 or less waits for the user. Closing the window answers Cancel.
    ''' </summary>
    Public Function BRIVOBEXShow(ByVal inText As String, ByVal inCaption As String,
                                 ByVal inButtons As MessageBoxButtons, ByVal inIcon As MessageBoxIcon,
                                 ByVal inTimeoutSeconds As Integer, ByVal inDefaultResult As MsgBoxResult) As MsgBoxResult
        lblMessage.Text = inText
        Me.Text = inCaption
        SetIcon(inIcon)
        SetButtons(inButtons, CType(inDefaultResult, DialogResult))

        secondsLeft = inTimeoutSeconds
        If secondsLeft > 0 Then
            ShowSecondsLeft()
            tmrTimeout.Start()
        End If
        Return CType(Me.ShowDialog(), MsgBoxResult)
    End Function

    ''' <summary>
    ''' The buttons are filled from the right, in the order MessageBox shows them; unused ones are
    ''' hidden. The one matching the default result becomes AcceptButton.
    ''' </summary>
    Private Sub SetButtons(ByVal inButtons As MessageBoxButtons, ByVal inDefault As DialogResult)
        Dim results() As DialogResult
        Select Case inButtons
            Case MessageBoxButtons.OKCancel
                results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore
                results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel
                results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo
                results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel
                results = {DialogResult.Retry, DialogResult.Cancel}
            Case Else
                results = {DialogResult.OK}
        End Select

        Dim buttons() As BRIVOBEXButton = {btn1, btn2, btn3}
        Dim firstUsed As Integer = buttons.Length - results.Length
        For i As Integer = 0 To buttons.Length - 1
            If i < firstUsed Then
                buttons(i).Visible = False
            Else
                buttons(i).Text = results(i - firstUsed).ToString
                buttons(i).DialogResult = results(i - firstUsed)
                If results(i - firstUsed) = inDefault Then btnDefault = buttons(i)
                If results(i - firstUsed) = DialogResult.Cancel Then Me.CancelButton = buttons(i)
            End If
        Next
        If btnDefault Is Nothing Then btnDefault = buttons(firstUsed)
        defaultText = btnDefault.Text
        Me.AcceptButton = btnDefault
        Me.ActiveControl = btnDefault
    End Sub

    Private Sub SetIcon(ByVal inIcon As MessageBoxIcon)
        Select Case inIcon
            Case MessageBoxIcon.Error
                picIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation
                picIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                picIcon.Image = SystemIcons.Question.ToBitmap
            Case MessageBoxIcon.Information
                picIcon.Image = SystemIcons.Information.ToBitmap
            Case Else
                picIcon.Visible = False
        End Select
    End Sub

    Private Sub ShowSecondsLeft()
        btnDefault.Text = defaultText & " (" & secondsLeft & ")"
    End Sub

    Private Sub tmrTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick
        secondsLeft -= 1
        If secondsLeft > 0 Then
            ShowSecondsLeft()
        Else
            tmrTimeout.Stop()
            ' Setting DialogResult closes the modal box with the default answer.
            Me.DialogResult = btnDefault.DialogResult
        End If
    End Sub

    Private Sub BRIVOBEXMessageBox_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        tmrTimeout.Stop()
    End Sub
End Class
