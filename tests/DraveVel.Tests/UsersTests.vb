Imports System.IO
Imports System.Reflection
Imports System.Security.Principal
Imports System.Threading
Imports DraveVel
Imports RalnoTor
Imports Xunit

' Logging in, one's password, users, roles and rights, the permission tree, rights on forms,
' the forced log-off and the maintenance lock, against MariaDB.
Public Class UsersTests

    ' The right password logs in and records the login; the refused paths say why and return Retry.
    <Fact>
    Public Sub LoginAcceptsTheRightPasswordOnly()
        ' NewUser inserts a user with a random name and the given password.
        Dim known As User = NewUser("secret")
        ' Three refused logins: wrong password, unknown name, and empty name and password. Login
        ' gives the dialog result and the messages shown.
        Dim refused = {Login(known.UserName, "wrong"), Login("nobody_" & Guid.NewGuid().ToString("N"), "secret"), Login("", "")}
        ' A known name, then an unknown one with the first user's password: the first user is not kept.
        Dim afterKnown As String = Login(known.UserName, "", "nobody_" & Guid.NewGuid().ToString("N"), "secret")

        Assert.Equal({"Retry: Incorrect Password!", "Retry: User Name does not exist!", "Retry: User Name does not exist!"}, refused)
        Assert.Equal("Retry: User Name does not exist!", afterKnown)
        ' None of the refused logins set LastLoginDate.
        Assert.True(IsDBNull(UserRow(known.SysRef)("LastLoginDate")))

        ' "OK: " means the form closed with OK and showed no message.
        Assert.Equal("OK: ", Login(known.UserName, "secret"))
        Assert.Equal(known.SysRef, LoggedUser.CurrentUser.SysRef)
        Assert.True(CBool(UserRow(known.SysRef)("Online")))
        Assert.False(IsDBNull(UserRow(known.SysRef)("LastLoginDate")))
    End Sub

    ' Auto-login takes the Windows account's name (after the domain) without a password; a local
    ' account of this machine is not logged in.
    <Fact>
    Public Sub AutoLoginTakesTheAccountName()
        Dim known As User = NewUser("secret")
        Dim principal As IPrincipal = Thread.CurrentPrincipal
        Try
            ' The identity is domain\name, and LoginForm(True) uses the part after the backslash
            ' when it is shown.
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("DOMAIN\" & known.UserName), Nothing)
            Using form As New LoginForm(True)
                form.Show()
                ' The known name is accepted on Show, with no password typed.
                Assert.Equal(DialogResult.OK, form.DialogResult)
            End Using
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("DOMAIN\nobody_" & Guid.NewGuid().ToString("N")), Nothing)
            Using form As New LoginForm(True)
                form.Show()
                Assert.Equal(DialogResult.Cancel, form.DialogResult)
            End Using
            ' An account prefixed with this machine's name is refused even though the name after
            ' the backslash is known.
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity(Environment.MachineName & "\" & known.UserName), Nothing)
            Using form As New LoginForm(True)
                form.Show()
                Assert.Equal(DialogResult.Cancel, form.DialogResult)
            End Using
        Finally
            ' The thread's principal is restored in Finally so the tests that follow run under the
            ' real account.
            Thread.CurrentPrincipal = principal
        End Try
        ' CurrentUser remains the user from the first, successful auto-login.
        Assert.Equal(known.SysRef, LoggedUser.CurrentUser.SysRef)
        Assert.False(IsDBNull(UserRow(known.SysRef)("LastLoginDate")))
    End Sub

    ' The maintenance lock file closes the login form when it shows, and stops a login under way.
    <Fact>
    Public Sub LockFileStopsTheLogin()
        Dim known As User = NewUser("secret")
        Try
            ' Lock.Lock is a file in the working directory, and its presence alone makes isLocked
            ' true.
            File.WriteAllText("Lock.Lock", "")
            Assert.True(BRIVOBEXBaseClass.isLocked())
            Dim dialogs As New RecordDialogs()
            Dim shown As String = ""
            ' The queued action reads the message label of the form that appears, then closes it.
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            shown = Part(Of Label)(f, "lblMessage").Text
                                                            f.Close()
                                                        End Sub))
            ' Application.Exit posts one quit message each time: DoEvents takes it, or it would end the
            ' next modal dialog of the tests.
            Using form As New LoginForm()
                dialogs.Run(Sub() form.Show())
                Application.DoEvents()
                Assert.False(form.Visible)
            End Using
            Assert.Contains("Technical Maintenence", shown)
            File.Delete("Lock.Lock")

            Using form As New LoginForm()
                form.Show()
                Part(Of TextBox)(form, "UsernameTextBox").Text = known.UserName
                Part(Of TextBox)(form, "PasswordTextBox").Text = "secret"
                ' ValidateChildren runs the boxes' validation as leaving them would; the lock file
                ' is written only afterwards, just before OK.
                form.ValidateChildren()
                File.WriteAllText("Lock.Lock", "")
                Part(Of Button)(form, "OK").PerformClick()
                Application.DoEvents()
                Assert.False(form.Visible)
                Assert.Equal(DialogResult.Cancel, form.DialogResult)
            End Using
            ' Neither stopped login recorded a login date.
            Assert.True(IsDBNull(UserRow(known.SysRef)("LastLoginDate")))
        Finally
            File.Delete("Lock.Lock")
        End Try
        ' Deleting the file in Finally clears the lock again.
        Assert.False(BRIVOBEXBaseClass.isLocked())
    End Sub

    ' One's own password changes, twice in a session; a wrong, blank or unconfirmed one is refused.
    <Fact>
    Public Sub PasswordIsChanged()
        Dim known As User = NewUser("old")
        ' The checks below compare against "old" through the logged user, so this call has to
        ' leave CurrentUser on the new user.
        Assert.True(LoggedUser.CurrentUser.ExistsByName(known.UserName))

        Assert.Equal("Current Password entered is incorrect!", ChangePassword("bad", "new1", "new1"))
        ' A single space counts as no new password.
        Assert.Equal("Please enter the new password!", ChangePassword("old", " ", " "))
        Assert.Equal("New password field does not match the confirm password field!", ChangePassword("old", "new1", "new2"))
        ' The refused changes left the stored password as it was.
        Assert.Equal("old", UserRow(known.SysRef)("PassWord"))

        Assert.Equal("OK", ChangePassword("old", "new1", "new1"))
        ' The second change has to give new1 as the current password, so the first change took
        ' effect within the session.
        Assert.Equal("OK", ChangePassword("new1", "new2", "new2"))
        Assert.Equal("new2", UserRow(known.SysRef)("PassWord"))
    End Sub

    ' A user is created, edited and deleted from the explorer's Users list.
    <Fact>
    Public Sub UsersAreCreatedEditedAndDeleted()
        ' A GUID gives a fresh user name on each run.
        Dim name As String = "user_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Using explorer As New UserExplorer(False)
            explorer.Show()
            Dim dialogs As New RecordDialogs()
            ' The queued action fills the form that Insert opens and submits it.
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f) Submit(f, "btnSubmit", "txtName", name, "txtFullName", "Created", "txtPassword", "pw")))
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnInsert").PerformClick())
            Dim created As DataRow = UserByName(name)
            Assert.Equal("Created", created("FullName"))
            Assert.Equal("pw", created("PassWord"))

            ' The same name again is refused.
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            Submit(f, "btnSubmit", "txtName", name, "txtFullName", "Twice", "txtPassword", "pw")
                                                            Part(Of Button)(f, "btnCancel").PerformClick()
                                                        End Sub))
            ' After the refused form is cancelled, this "Yes" answers the next dialog in turn.
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnInsert").PerformClick())
            Assert.Contains("That username already exists!", dialogs.Messages)

            ' Modify and Remove act on the grid's active row, so the new user's row is made active
            ' first.
            SelectRow(explorer, "UserName", name)
            ' Only the full name is filled in; the other fields keep their loaded values.
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f) Submit(f, "btnSubmit", "txtFullName", "Edited")))
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnModify").PerformClick())
            Assert.Equal("Edited", UserByName(name)("FullName"))

            SelectRow(explorer, "UserName", name)
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnRemove").PerformClick())
            Assert.Null(UserByName(name))
            ' After the delete, the tree's selected node is the one named -1.
            Assert.Equal(-1, CInt(Part(Of TreeView)(explorer, "TreeView").SelectedNode.Name))
        End Using
    End Sub

    ' A role is created, edited and deleted in the role-centric view; a user is given a role.
    <Fact>
    Public Sub RolesAreAdministeredAndAssigned()
        Dim desc As String = "Test role " & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim member As User = NewUser("pw")
        Using explorer As New UserExplorer(False)
            explorer.Show()
            Part(Of ToolStripMenuItem)(explorer, "RoleCentricToolStripMenuItem").PerformClick()
            Dim dialogs As New RecordDialogs()
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f) Submit(f, "btnSubmit", "txtDesc", desc)))
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnInsert").PerformClick())
            ' RoleId gives 0 when no role has the description, so a positive value means the
            ' insert stored it.
            Dim role As Integer = RoleId(desc)
            Assert.True(role > 0)

            SelectRow(explorer, "RoleDescription", desc)
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f) Submit(f, "btnSubmit", "txtDesc", desc & " edited")))
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnModify").PerformClick())
            desc &= " edited"
            ' The renamed role keeps its SysRef, so it was changed in place, not added again.
            Assert.Equal(role, RoleId(desc))

            ' User centric: the member's node, Insert assigns the chosen role.
            Part(Of ToolStripMenuItem)(explorer, "UserCentricToolStripMenuItem").PerformClick()
            SelectNode(explorer, member.SysRef)
            dialogs.Answers.Enqueue(New Action(Of Form)(Sub(f)
                                                            ' The combo's values are role SysRefs.
                                                            Part(Of ComboBox)(f, "cmbSelect").SelectedValue = role
                                                            Part(Of Button)(f, "btnSubmit").PerformClick()
                                                        End Sub))
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnInsert").PerformClick())
            ' A fresh user object is loaded from the database so RoleDesc reflects the stored
            ' assignment.
            Dim loaded As New User(False)
            Assert.True(loaded.Load(member.SysRef, Nothing, False))
            Assert.Equal(desc, loaded.RoleDesc)
            Assert.Equal(member.SysRef.ToString(), Part(Of TreeView)(explorer, "TreeView").SelectedNode.Name)
            ' The selected node still belongs to the tree, so it was not left detached by the
            ' reload.
            Assert.NotNull(Part(Of TreeView)(explorer, "TreeView").SelectedNode.TreeView)

            Part(Of ToolStripMenuItem)(explorer, "RoleCentricToolStripMenuItem").PerformClick()
            SelectRow(explorer, "RoleDescription", desc)
            dialogs.Answers.Enqueue("Yes")
            dialogs.Run(Sub() Part(Of ToolStripButton)(explorer, "tsBtnRemove").PerformClick())
            ' No role has the description any longer.
            Assert.Equal(0, RoleId(desc))
        End Using
    End Sub

    ' A click on a role's Allow cell writes the right at once.
    <Fact>
    Public Sub RightIsToggledInTheGrid()
        Dim role As UserRole = NewRole()
        Dim functionId As String = "right_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        ' The three-argument call registers the unknown function under Root with a description,
        ' and it starts denied.
        Assert.False(role.GetUserRoleRights("Root", functionId, "Toggled right"))
        Using explorer As New UserExplorer(False)
            explorer.Show()
            Part(Of ToolStripMenuItem)(explorer, "RoleCentricToolStripMenuItem").PerformClick()
            SelectNode(explorer, role.SysRef)
            Dim grid As BRIVOBEXBaseGrid = Part(Of BRIVOBEXBaseGrid)(explorer, "BrivobexBaseGrid")
            Dim row = grid.Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells("FunctionID").Value = functionId)
            ' The single-click handler is private, so it is invoked by reflection with the row,
            ' its Allow cell and a left click.
            Dim click As MethodInfo = GetType(UserExplorer).GetMethod("BrivobexBaseGrid_BRIVOBEXGridSingleClick", BindingFlags.Instance Or BindingFlags.NonPublic)

            click.Invoke(explorer, {row, row.Cells("Allow"), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.True(role.GetUserRoleRights("Root", functionId))
            ' A second click on the same cell turns the right off again.
            click.Invoke(explorer, {row, row.Cells("Allow"), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.False(role.GetUserRoleRights("Root", functionId))
        End Using
    End Sub

    ' The permission tree shows the functions under Root, with their sub-functions.
    <Fact>
    Public Sub PermissionTreeShowsTheFunctions()
        Dim parent As String = "parent_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim role As UserRole = NewRole()
        ' The call is made only to register the parent function with its Child sub-function; its
        ' result is not used.
        role.GetUserRoleRights(parent, "Child", "Child right")
        Using form As New UserPermissions()
            Dim tree As TreeView = Part(Of TreeView)(form, "TreeView1")
            Dim root As TreeNode = tree.Nodes("Root")
            ' Nodes are keyed by function ID, Root, then the parent, then Child, and each node's
            ' text is the description.
            Assert.Equal("Child right", root.Nodes(parent).Nodes("Child").Text)
        End Using
    End Sub

    ' A form's New/Edit buttons follow the rights: an unknown right is registered and denied,
    ' a granted one allows; per-user rights likewise; SetPermissions enables the items it is given.
    <Fact>
    Public Sub FormButtonsFollowTheRights()
        Dim role As UserRole = NewRole()
        Dim member As User = NewUser("pw")
        ' The member gets the new role, and ExistsByName makes the member the logged user whose
        ' rights the form reads.
        member.InsertRoleForUser(role.SysRef)
        Assert.True(LoggedUser.CurrentUser.ExistsByName(member.UserName))
        Using form As New RightsForm()
            form.Show()
            ' Activated_ raises OnActivated, which applies the rights. Both buttons are unknown
            ' functions here, so they stay hidden.
            form.Activated_()
            Assert.False(form.Items("New").Visible)
            Assert.False(form.Items("Edit").Visible)

            role.LoadFunctions()
            ' The form's name is unique, so its functions are new; New is found as a sub-function
            ' of the form's function in the role.
            Dim granted As UserFunctions = role.Functions.Single(Function(f) f.FunctionID = form.Name).SubFunctions.Single(Function(f) f.FunctionID = "New")
            ' Only New is granted, so Edit must stay hidden.
            granted.UpdateUserRoleFuncMem(granted.MembershipSysRef, True)
            form.Activated_()
            Assert.True(form.Items("New").Visible)
            Assert.False(form.Items("Edit").Visible)

            form.Items("Edit").Enabled = False
            ' SetPermissions is given the toolbar and the form's name, and must enable Edit again.
            form.SetPermissions(form.Items(0).Owner, form.Name)
            Assert.True(form.Items("Edit").Enabled)
        End Using

        Dim userFunction As String = "user_right_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        ' The fourth argument True checks the user's own rights; the function is new, so it is
        ' denied.
        Assert.False(BRIVOBEXBaseForm.GetRoleRights("Root", userFunction, "Per-user right", True))
        member.LoadFunctions()
        Dim own As UserFunctions = member.Functions.Single(Function(f) f.FunctionID = userFunction)
        own.UpdateUserRoleFuncMem(own.MembershipSysRef, True)
        Assert.True(BRIVOBEXBaseForm.GetRoleRights("Root", userFunction, "Per-user right", True))
        ' A new right registered with rights by default is granted at once.
        Assert.True(BRIVOBEXBaseForm.GetRoleRights("Root", userFunction & "_default", "Default right", True, True))
        Assert.True(BRIVOBEXBaseForm.GetRoleRights("Root", userFunction & "_role", "Default role right", False, True))
    End Sub

    ' The forced log-off counts down and closes the application at zero.
    <Fact>
    Public Sub ForcedLogOffClosesAtZero()
        Using form As New ForceLogOff()
            ' Starting at 2 keeps the countdown short; the loop pumps messages for up to ten
            ' seconds until the form hides.
            Part(Of Label)(form, "lblCountdown").Text = "2"
            form.Show()
            Dim until As Date = Now.AddSeconds(10)
            Do While form.Visible AndAlso Now < until
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            Assert.False(form.Visible)
            Assert.Equal("0", Part(Of Label)(form, "lblCountdown").Text)
        End Using
        ' A last pump handles what closing left queued, so it does not reach a later test's
        ' dialog.
        Application.DoEvents()
    End Sub

#Region "Helpers"

    ''' <summary>A form with a tool strip named ToolStrip, as callers' forms have.</summary>
    Private Class RightsForm
        Inherits BRIVOBEXBaseForm

        ''' <summary>
        ''' The toolbar's item collection, so tests can find the buttons by name.
        ''' </summary>
        Public ReadOnly Items As ToolStripItemCollection

        Public Sub New()
            Dim strip As New ToolStrip() With {.Name = "ToolStrip"}
            strip.Items.Add(New ToolStripButton("New") With {.Name = "New"})
            strip.Items.Add(New ToolStripButton("Edit") With {.Name = "Edit"})
            Controls.Add(strip)
            Items = strip.Items
            ' A unique name makes every instance register new, ungranted rights under its own
            ' name.
            Name = "RightsForm_" & Guid.NewGuid().ToString("N").Substring(0, 10)
        End Sub

        ''' <summary>
        ''' OnActivated is protected; this exposes it so tests can apply rights without real
        ''' activation.
        ''' </summary>
        Public Sub Activated_()
            OnActivated(EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Logs in through the form: each pair of name and password is typed and checked as
    ''' the user leaves the boxes, then OK is clicked. Gives the dialog result and any message shown.</summary>
    Private Shared Function Login(ParamArray namesAndPasswords() As String) As String
        Dim dialogs As New RecordDialogs()
        Using form As New LoginForm()
            dialogs.Run(Sub()
                            form.Show()
                            ' The arguments are read as name and password pairs.
                            For i As Integer = 0 To namesAndPasswords.Length - 1 Step 2
                                Part(Of TextBox)(form, "UsernameTextBox").Text = namesAndPasswords(i)
                                Part(Of TextBox)(form, "PasswordTextBox").Text = namesAndPasswords(i + 1)
                                form.ValidateChildren()
                            Next
                            Part(Of Button)(form, "OK").PerformClick()
                            Application.DoEvents()
                        End Sub)
            ' The result is the dialog result's name and the messages joined by spaces, for
            ' example "Retry: Incorrect Password!".
            Return form.DialogResult.ToString() & ": " & String.Join(" ", dialogs.Messages)
        End Using
    End Function

    ''' <summary>Submits frmChangePassword for the logged user; gives "OK" or the message shown.</summary>
    Private Shared Function ChangePassword(oldPassword As String, newPassword As String, confirm As String) As String
        Dim dialogs As New RecordDialogs()
        Using form As New frmChangePassword()
            dialogs.Run(Sub()
                            form.Show()
                            Submit(form, "btnSubmit", "txtOldPassword", oldPassword, "txtNewPassword", newPassword, "txtConfirmPassword", confirm)
                        End Sub)
            ' A closed form gives "OK"; otherwise the messages shown explain the refusal.
            Return If(form.DialogResult = DialogResult.OK, "OK", String.Join(" ", dialogs.Messages))
        End Using
    End Function

    ''' <summary>Fills the named boxes of a form and clicks its button.</summary>
    Private Shared Sub Submit(form As Form, button As String, ParamArray boxesAndTexts() As String)
        For i As Integer = 0 To boxesAndTexts.Length - 1 Step 2
            ' Controls are filled as plain Controls, so any control with Text works; the arguments
            ' are box name and text pairs.
            Part(Of Control)(form, boxesAndTexts(i)).Text = boxesAndTexts(i + 1)
        Next
        Part(Of Button)(form, button).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub SelectNode(explorer As UserExplorer, sysRef As Integer)
        Dim tree As TreeView = Part(Of TreeView)(explorer, "TreeView")
        ' The node named by the SysRef is searched at every level, and Single fails unless exactly
        ' one matches.
        tree.SelectedNode = tree.Nodes.Find(sysRef.ToString(), True).Single()
        Application.DoEvents()
    End Sub

    ''' <summary>Makes the row of the list whose column holds the value the grid's active row.</summary>
    Private Shared Sub SelectRow(explorer As UserExplorer, column As String, value As String)
        Dim grid As BRIVOBEXBaseGrid = Part(Of BRIVOBEXBaseGrid)(explorer, "BrivobexBaseGrid")
        ' Single fails if no row or more than one row holds the value.
        grid.Grid.ActiveRow = grid.Grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)().Single(Function(r) r.Cells(column).Value = value)
    End Sub


    Private Shared Function NewUser(password As String) As User
        ' The name is "u_" followed by 12 GUID characters.
        Dim user As New User(False) With {.UserName = "u_" & Guid.NewGuid().ToString("N").Substring(0, 12), .FullName = "Test User", .Password = password}
        user.Insert()
        Return user
    End Function

    Private Shared Function NewRole() As UserRole
        Dim role As New UserRole() With {.RoleDescription = "Role " & Guid.NewGuid().ToString("N")}
        role.Insert()
        Return role
    End Function

    Private Shared Function UserRow(sysRef As Integer) As DataRow
        ' Rows(0) fails if no user has the SysRef.
        Return BRIVOBEXBaseClass.GetList2("SELECT * FROM Users WHERE SysRef = " & sysRef).Rows(0)
    End Function

    Private Shared Function UserByName(name As String) As DataRow
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT * FROM Users WHERE UserName = '" & name & "'")
        Return If(rows.Rows.Count = 0, Nothing, rows.Rows(0))
    End Function

    Private Shared Function RoleId(desc As String) As Integer
        ' COALESCE turns no match into 0, and MAX picks the highest SysRef if several roles share
        ' the description.
        Return CInt(BRIVOBEXBaseClass.GetSQLSingleValue("SELECT COALESCE(MAX(SysRef), 0) FROM UserRoles WHERE RoleDescription = '" & desc & "'"))
    End Function

#End Region

End Class

