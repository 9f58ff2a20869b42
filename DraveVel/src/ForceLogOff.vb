' Counts down the number shown in lblCountdown once per Timer1 tick and exits the application at
' zero.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class ForceLogOff

    <DllImport("KERNEL32.DLL", EntryPoint:="Beep", CharSet:=CharSet.Unicode, ExactSpelling:=True, setlastError:=True, callingconvention:=CallingConvention.StdCall)> _
    Public Shared Function aBeep(ByVal dwFreq As Integer, _
    ByVal dwDuration As Integer) As Boolean
    End Function


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The label text is the only countdown state.
        lblCountdown.Text = (Val(lblCountdown.Text) - 1)
        If Val(lblCountdown.Text) = 0 Then
            Application.Exit()
        Else
            ' On every multiple of ten left, the form is brought to the front.
            If Val(lblCountdown.Text) Mod 10 = 0 Then Me.BringToFront()
        End If
    End Sub

End Class
