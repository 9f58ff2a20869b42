Imports System.IO
Public Class Form_VersionChangeLog

    Public Sub New()
        InitializeComponent()

        txtVersionUpgrades.Text = ""
        ' Both controls share one area, so only the one for the log found is shown.
        webVersionUpgrades.Visible = False
        txtVersionUpgrades.Visible = False

        ' The application's folder (the program's, or a test host's application base), where the log
        ' ships beside the library.
        Dim strPath As String = AppDomain.CurrentDomain.BaseDirectory

        ' The HTML log wins when both exist.
        If File.Exists(Path.Combine(strPath, "ChangeLog.html")) Then
            strPath = Path.Combine(strPath, "ChangeLog.html")
            webVersionUpgrades.Visible = True
            webVersionUpgrades.Navigate(strPath)
        Else
            strPath = Path.Combine(strPath, "ChangeLog.txt")
            txtVersionUpgrades.Visible = True
            Try
                Dim fs As New FileStream(strPath, FileMode.Open, FileAccess.Read)

                Dim sr As New StreamReader(fs)
                Dim strAllText As String = ""

                While Not sr.EndOfStream
                    ' ReadLine strips line endings; CRLF restores the breaks the multiline box
                    ' needs.
                    strAllText = strAllText & sr.ReadLine & vbCrLf
                End While
                txtVersionUpgrades.Text = strAllText
                sr.Close()
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show("Error loading Version Change Log from " & vbCrLf & strPath, "Error Loading Log", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub Form_VersionChangeLog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If txtVersionUpgrades.Visible = True Then
            ' Done on Shown so the box opens scrolled to the first line.
            txtVersionUpgrades.SelectionStart = 0
            txtVersionUpgrades.ScrollToCaret()
        End If
    End Sub
End Class
