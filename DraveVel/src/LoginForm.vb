Imports RalnoTor

''' <summary>
''' Borderless login dialog; DialogResult tells the caller whether the login succeeded.
''' </summary>
Public Class LoginForm
    Dim dtUsers As DataTable

    Private _AutoLoginIfADUserExists As Boolean = False

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Submit()
    End Sub

    Public Sub New(Optional ByVal inAutoLoginIfADUserExists As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.StatusStrip1.Visible = False
        ' The status strip is hidden, so the form is shortened by its height to avoid leaving an
        ' empty band at the bottom.
        Me.Height = Me.Height - Me.StatusStrip1.Height

        _AutoLoginIfADUserExists = inAutoLoginIfADUserExists


        Dim blnPopulateUserID As Boolean = True
        ''populate the User Name textbox with the logged in user ID
        LoggedUser.GetSettings()
        If LoggedUser.dtSettings.Rows.Count > 0 Then
            ' Only exactly one matching settings row is honoured; with none or with duplicates the
            ' name is still pre-filled.
            Dim r() As DataRow = LoggedUser.dtSettings.Select("Key = 'Login_PopulateUserID'")
            If r.Length = 1 Then
                blnPopulateUserID = CBool(r(0)("BooleanValue"))
            End If
        End If

        If blnPopulateUserID Then
            Dim longName As String = My.User.Name 'Normally in the form:  USERSERVER\USERNAME
            ' Only the text after the last backslash is kept, so "DOMAIN\jsmith" gives "jsmith"
            ' and a name without a backslash is kept whole.
            Dim parts() As String = longName.Split(New Char() {CChar("\")})
            Me.UsernameTextBox.Text = parts(parts.Length - 1)  'cuts down on any cut & paste mistakes
        Else
            Me.UsernameTextBox.Text = ""
        End If

        Me.UsernameTextBox.ReadOnly = False
        Me.PasswordTextBox.ReadOnly = False

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    <System.Web.Services.WebMethod()> _
    Private Sub UsernameTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles UsernameTextBox.Validating

        Dim longName As String = Me.UsernameTextBox.Text
        Dim parts() As String = longName.Split(New Char() {CChar("\")})
        ' A fresh user for each name typed, so a failed lookup keeps nothing of a previous name.
        LoggedUser.CurrentUser = New User(False)
        LoggedUser.CurrentUser.UserName = parts(parts.Length - 1)

        ' e.Cancel is never set, so focus can still leave an invalid name.
        If LoggedUser.CurrentUser.ExistsByName(parts(parts.Length - 1), Nothing) Then
            Me.ErrorProvider1.SetError(Me.UsernameTextBox, "")
            Me.UsernameTextBox.Text = LoggedUser.CurrentUser.UserName.Trim
            lblAuthenticated.Text = "OK: " & IIf(LoggedUser.CurrentUser.FullName.Trim = "", LoggedUser.CurrentUser.UserName.Trim, LoggedUser.CurrentUser.FullName.Trim)
            lblAuthenticated.Visible = True

            Me.PasswordTextBox.ReadOnly = False
            Me.PasswordTextBox.Focus()
        Else
            Me.ErrorProvider1.SetError(Me.UsernameTextBox, "User name invalid")
            lblAuthenticated.Visible = False
            Me.UsernameTextBox.SelectAll()

        End If
    End Sub


    Private Sub PasswordTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PasswordTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Submit()
        End If
    End Sub

    Private Sub PasswordTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PasswordTextBox.Validating


        If LoggedUser.CurrentUser.ValidatePassword(Me.PasswordTextBox.Text) Then
            Me.ErrorProvider1.SetError(Me.PasswordTextBox, "")
            Me.OK.Focus()
        Else
            Me.ErrorProvider1.SetError(Me.PasswordTextBox, "Password invalid for this user name")
            Me.PasswordTextBox.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Shared by the OK button and the Enter key in the password box.
    ''' </summary>
    Private Sub Submit()
        If BRIVOBEXBaseClass.isLocked = False Then
            If LoggedUser.CurrentUser.SysRef = -1 Then
                MessageBox.Show("User Name does not exist!", "Logon", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Setting DialogResult on a modal form closes it, so the caller receives Retry
                ' rather than OK.
                Me.DialogResult = Windows.Forms.DialogResult.Retry
            Else
                ' The password is checked again here because the Validating handlers only show
                ' errors and do not block submitting.
                If LoggedUser.CurrentUser.ValidatePassword(Me.PasswordTextBox.Text) Then
                    LoggedUser.CurrentUser.RegisterLoginDateTime()

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MessageBox.Show("Incorrect Password!", "Logon", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.DialogResult = Windows.Forms.DialogResult.Retry
                    Me.PasswordTextBox.SelectAll()
                End If
            End If

        Else
            ' When the system is locked, the whole application exits instead of this dialog
            ' returning a result.
            Application.Exit() 'this will stop the initial application from running

        End If


    End Sub

    Private Sub LoginForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Auto-login accepts a domain account whose name matches a stored user, without a
        ' password, and sets OK before the form is shown. A local account of this machine
        ' (MACHINE\USERNAME) is no domain user and is not logged in.
        If _AutoLoginIfADUserExists Then

            Dim longName As String = My.User.Name 'Normally in the form:  USERSERVER\USERNAME
            Dim parts() As String = longName.Split(New Char() {CChar("\")})
            Dim username As String = parts(parts.Length - 1)  'cuts down on any cut & paste mistakes

            LoggedUser.CurrentUser.UserName = username

            If Not String.Equals(parts(0), Environment.MachineName, StringComparison.OrdinalIgnoreCase) AndAlso LoggedUser.CurrentUser.ExistsByName(username, Nothing) Then

                LoggedUser.CurrentUser.RegisterLoginDateTime()

                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If


        End If

    End Sub



    Private Sub LoginForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        'Bring this form to the front so it is not hidden behind other forms
        Me.BringToFront()


    End Sub

    Private Sub pbTalvolia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Process.Start("http://vendor-blog.example")
    End Sub

    Private Sub pbTherefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Process.Start("http://therefore.net/solutions/")

    End Sub

    Dim drag As Boolean
    Dim mousex As Integer
    Dim mousey As Integer

    Private Sub LogoPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseDown
        'mouse down, the form is being dragged
        drag = True
        'gets the position of the cursor X
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        'gets the position of the courser y
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
        Me.Opacity = 0.8 'makes this slightly translucent while it's being dragged

    End Sub

    Private Sub LogoPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseMove
        'puts the form on the location of the cursor
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub

    Private Sub LogoPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogoPictureBox.MouseUp
        drag = False
        Me.Opacity = 1 'back to normal
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

    End Sub

End Class
