' Fills an about dialog from the assembly's metadata when it loads, and shows the deployment
' version instead when the application was network deployed. Clicks on two picture boxes and a
' link label open web pages in the default browser. The logo picture box also works as a drag
' handle. MouseDown stores the cursor's offset from the form's corner in shared fields, MouseMove
' moves the form while the drag flag is set, and MouseUp clears the flag. The form is faded to 0.8
' opacity while it is being dragged.
Imports System.Reflection
Imports System.Deployment.Application

Public NotInheritable Class BRIVOBEXAboutBox

    ''' <summary>
    ''' True only between MouseDown and MouseUp on the logo, so MouseMove ignores hover movement.
    ''' </summary>
    Private drag As Boolean
    ''' <summary>
    ''' Cursor offset from the form's left edge when the drag starts, in screen pixels; cursor X 500
    ''' with Left 420 stores 80.
    ''' </summary>
    Private mousex As Integer
    Private mousey As Integer

    Private Sub BRIVOBEXAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the title of the form.
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ' Used when the title is empty; the assembly name is stripped of any extension.
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description

        ' Replaces the assembly version set above, so deployed builds report the deployment's own
        ' version.
        If ApplicationDeployment.IsNetworkDeployed Then
            ' when running a ClickOnce application, show the version number of the deployment
            Dim CurrentVersion As Version = ApplicationDeployment.CurrentDeployment.CurrentVersion
            Me.LabelVersion.Text = String.Format("Version {0}", CurrentVersion.ToString)
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub pbTalvolia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTalvolia.Click
        Process.Start("http://www.contoso-tools.example")
    End Sub

    Private Sub pbTherefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTherefore.Click
        Process.Start("http://therefore.net/solutions/")
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.contoso-tools.example/contact-us/")
    End Sub


    Private Sub LogoPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseDown
        drag = True
        ' Uses screen coordinates rather than e.X, because e.X is measured relative to the picture
        ' box.
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
        Me.Opacity = 0.8

    End Sub

    Private Sub LogoPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseMove
        If drag Then
            ' Subtracting the stored offset keeps the grabbed point under the cursor; cursor X 600
            ' minus 80 sets Left to 520.
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub LogoPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseUp
        drag = False
        Me.Opacity = 1
    End Sub
End Class
