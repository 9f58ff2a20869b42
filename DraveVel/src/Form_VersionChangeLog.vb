' Shows a change log from the executable's folder, preferring ChangeLog.html in the browser
' control and falling back to ChangeLog.txt in the text box; the Shown handler uses the text box's
' visibility to tell which path ran.
Imports System.IO
Public Class Form_VersionChangeLog

    Public Sub New()
        InitializeComponent()

        txtVersionUpgrades.Text = ""
        ' Both viewers start hidden so that only the one chosen below appears.
        webVersionUpgrades.Visible = False
        txtVersionUpgrades.Visible = False

        Dim strPath As String = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

        If File.Exists(strPath & "\ChangeLog.html") Then
            strPath = strPath & "\ChangeLog.html"
            webVersionUpgrades.Visible = True
            webVersionUpgrades.Navigate(strPath)
        Else
            strPath = strPath & "\ChangeLog.txt"
            txtVersionUpgrades.Visible = True
            Try
                Dim fs As New FileStream(strPath, FileMode.Open, FileAccess.Read)

                Dim sr As New StreamReader(fs)
                Dim strAllText As String = ""

                While Not sr.EndOfStream
                    ' ReadLine drops line endings, so vbCrLf is added back after each line for the
                    ' text box.
                    strAllText = strAllText & sr.ReadLine & vbCrLf
                End While
                txtVersionUpgrades.Text = strAllText
                sr.Close()
            Catch ex As Exception
                ' A missing or unreadable text file leaves the text box visible but empty.
                System.Windows.Forms.MessageBox.Show("Error loading Version Change Log from " & vbCrLf & strPath, "Error Loading Log", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub Form_VersionChangeLog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If txtVersionUpgrades.Visible = True Then
            ' Moving the caret to the start and scrolling to it shows the log from its first line.
            txtVersionUpgrades.SelectionStart = 0
            txtVersionUpgrades.ScrollToCaret()
        End If
    End Sub
End Class
