' Runs a scroll-down countdown game. Start records the number box's value, and each downward wheel
' notch then lowers it by one and picks a random background. The label shows the time elapsed
' since the first notch, and a final reading appears once the value reaches zero. Reset restores
' the value and turns the wheel off.
Imports DraveVel.BRIVOBEXButton

Public Class Scroller

    Dim StartValue As Integer = 0
    Dim startdate As DateTime = #1/1/1900#

    Dim ready As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub


    Private Sub Scroller_BackColorChanged(sender As Object, e As EventArgs) Handles Me.BackColorChanged
        ' For example, Navy gives white text, Yellow gives white text because its brightness is
        ' exactly 0.5, and White gives black text.
        If BackColor.GetBrightness <= 0.5 And BackColor.Name <> "0" Then
            lblTimer.ForeColor = Color.White
        Else
            lblTimer.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until Start has stored a value above zero, and reacts only to downward notches
    ''' (Delta of zero or less).
    ''' </summary>
    Private Sub Scroller_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        If e.Delta <= 0 Then
            If StartValue > 0 Then
                If BrivobexNumberBox1.brivobexTextValue > 0 Then
                    ' The clock starts on the first notch, while the box still holds the starting
                    ' value.
                    If BrivobexNumberBox1.brivobexTextValue = StartValue Then
                        startdate = DateTime.Now
                    End If
                    BrivobexNumberBox1.brivobexText = BrivobexNumberBox1.brivobexTextValue - 1
                    Dim generator As New Random()
                    BackColor = Color.FromArgb(generator.Next(0, 256), generator.Next(0, 256), generator.Next(0, 256))
                    Dim dat As DateTime = DateTime.Now
                    Dim t As TimeSpan
                    t = dat.Subtract(startdate)
                    lblTimer.Visible = True
                    lblTimer.Text = "Timer: " & Fix(t.TotalSeconds).ToString & "." & t.Milliseconds.ToString("000") & " seconds!"
                ElseIf Not ready Then
                    ready = True
                    Dim dat As DateTime = DateTime.Now
                    Dim t As TimeSpan
                    t = dat.Subtract(startdate)
                    lblTimer.Visible = True
                    lblTimer.Text = "Timer: " & Fix(t.TotalSeconds).ToString & "." & t.Milliseconds.ToString("000") & " seconds!"
                End If
            End If
        End If
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ready = False
        ' A value of 0 here leaves the wheel inactive.
        StartValue = CInt(BrivobexNumberBox1.brivobexTextValue)
        btnReset.Enabled = True
        btnStart.Enabled = False
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' The box is restored before StartValue is cleared, because clearing it first would lose
        ' the value. Setting the white background then switches the label text to black through
        ' BackColorChanged.
        BrivobexNumberBox1.brivobexText = StartValue
        StartValue = 0
        btnReset.Enabled = False
        btnStart.Enabled = True
        BackColor = Color.White
        lblTimer.Visible = False
    End Sub

End Class
