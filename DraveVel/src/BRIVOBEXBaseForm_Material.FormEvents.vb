Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports RalnoTor

Partial Public Class BRIVOBEXBaseForm_Material
    Inherits System.Windows.Forms.Form

    Private Const HTLEFT As Integer = 10

    ''' <summary>
    ''' Records one change per element in dtElements. Rows.Find needs the table to have a primary
    ''' key, and the element name is looked up as that key. For an existing row, an empty argument
    ''' leaves that column alone. For example, ("Price","10","") creates a row with ChangedFrom 10,
    ''' and a later ("Price","","12") sets only ChangedTo, so 10 is kept.
    ''' </summary>
    Private Sub UpdateChangesTable(ByVal Element As String, Optional ByVal inChangedFrom As String = "", Optional ByVal inChangedTo As String = "")
        Dim tmpDR As DataRow = Me.dtElements.Rows.Find(Element)
        If Not tmpDR Is Nothing Then
            If inChangedFrom <> "" Then tmpDR("ChangedFrom") = inChangedFrom
            If inChangedTo <> "" Then tmpDR("Changedto") = inChangedTo
            ' Marks the updated row Unchanged, so only rows added in the Else branch stay in the
            ' Added state.
            tmpDR.AcceptChanges()
        Else
            Dim newDR As DataRow = Me.dtElements.NewRow
            newDR("ItemChanged") = Element
            If inChangedFrom <> "" Then newDR("ChangedFrom") = inChangedFrom
            If inChangedTo <> "" Then newDR("Changedto") = inChangedTo
            Me.dtElements.Rows.Add(newDR)

        End If
    End Sub

    ''' <summary>
    ''' Casts tmpObj to ToolStrip, so any other object throws InvalidCastException. Both branches
    ''' enable the item, so every item ends up enabled whether or not the form has an MDI parent;
    ''' derived forms can override this.
    ''' </summary>
    Public Overridable Sub SetPermissions(tmpObj As Object, inFormname As String)
        For Each item In CType(tmpObj, ToolStrip).Items
            If Me.MdiParent Is Nothing Then
                CType(item, ToolStripItem).Enabled = True
            Else
                CType(item, ToolStripItem).Enabled = True
            End If
        Next
    End Sub

    Private Sub FadeTimer_Tick(sender As Object, e As EventArgs) Handles FadeTimer.Tick
    End Sub

    Private Sub BRIVOBEXBaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Handlers get the same flag that decides the branch below. Not binds tighter than And, so
        ' it reads (Not ActuallyExit) And _CloseToTray.
        RaiseEvent BeforeFormClosing(Not Me.ActuallyExit And Me._CloseToTray)
        If Not Me.ActuallyExit And Me._CloseToTray Then
            ' Cancelling the close keeps the form alive, so it is only minimized and hidden in the
            ' notification area, with a balloon tip requested for 1000 ms.
            e.Cancel = True
            Me.WindowState = FormWindowState.Minimized
            Me.ShowInTaskbar = False 'Typically in TaskBar but we don't want that sucker here!
            Me.NotifyIcon1.Visible = True
            Me.NotifyIcon1.ShowBalloonTip(1000)
        Else
            If Me.IsMdiContainer Then
                ' Closing the MDI container counts as leaving the application, so the logoff is
                ' registered and no unsaved-data prompt is shown.
                LoggedUser.CurrentUser.RegisterLogoff()
            Else
                ' Asks only while a record is being added or edited and the system is not locked.
                ' Answering No cancels the close; Yes lets it continue and discards the pending
                ' changes.
                If (Me.objStatus = RalnoTor.ObjectStatus.LOADED_ADD Or Me.objStatus = RalnoTor.ObjectStatus.LOADED_EDIT) AndAlso Not RalnoTor.BRIVOBEXBaseClass.isLocked Then
                    'do an Are you sure message..
                    Dim response As DialogResult = MessageBox.Show("Are you sure you want to close without saving?", "Discard Changes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If response = Windows.Forms.DialogResult.Yes Then
                    Else
                        e.Cancel = True
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub BRIVOBEXBaseForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Runs on every activation, not just the first, so toolstrip rights are re-read and
        ' FadeTimer restarted each time the form regains focus.
        DoShown()
    End Sub

    Private Sub BaseForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Holding Ctrl and Shift while the form appears bypasses the maintenance lock. Only the
        ' form named LoginForm reacts: it shows the notice and exits the application, and other
        ' forms carry on.
        If RalnoTor.BRIVOBEXBaseClass.isLocked And Not (My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown) Then
            If Me.Name = "LoginForm" Then
                Dim maintMsgBox As New BRIVOBEXMessageBox
                maintMsgBox.BRIVOBEXShow("System is undergoing Technical Maintenence!" & vbCrLf & "Please try again in a few moments.." & vbCrLf & vbCrLf &
                               "We apologize for any inconvinience caused.", "maintenence in process", _
                               MessageBoxButtons.OK, MessageBoxIcon.Exclamation, 10, MsgBoxResult.Ok)
                Application.Exit()
            End If
        End If
        ' With no project DLL set, the version comes from this application and is shown only on
        ' MDIBase. Otherwise the named assembly is loaded and its version is shown on every form.
        If Versioning.ProjectDLL = "" Then 'stuff it - we'll just use *this* dll..
            Versioning.ProjectVersion = Application.ProductVersion
            Versioning.DisplayVersionInEveryForm = False
            If Versioning.ProjectDLLDescription = "" Then
                Versioning.ProjectDLLDescription = Application.ProductName
            End If
        Else
            Versioning.ProjectVersion = System.Reflection.Assembly.Load(Versioning.ProjectDLL).GetName().Version.ToString
            Versioning.DisplayVersionInEveryForm = True 'if we are getting version from *another dll* - then that needs to be on every form.. 
        End If
        ' A network-deployed copy reports its deployment version instead, overriding both values
        ' set above.
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            RalnoTor.Versioning.ProjectVersion = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString
        End If

        Me.lblVersion.Text = IIf(Versioning.ProjectDLLDescription = "", "", Versioning.ProjectDLLDescription + " : ") + "v" + Versioning.ProjectVersion

        If Versioning.DisplayVersionInEveryForm Then
            ' An empty version hides the label, even though its text would still read "v".
            Me.lblVersion.Visible = (RalnoTor.Versioning.ProjectVersion <> "")
        Else
            Me.lblVersion.Visible = (RalnoTor.Versioning.ProjectVersion <> "") And Me.Name = "MDIBase"
        End If

        Dim sPath As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)
        sPath += "\ChangeLog.txt"
        ' The menu item is enabled only when ChangeLog.txt sits beside the executable.
        ' StatusStrip1_DoubleClick applies the same check.
        Me.ViewChangeLogToolStripMenuItem.Enabled = System.IO.File.Exists(sPath)

        ' Tries three executable names under the Extras folder in order and keeps the first one
        ' that exists. If none exists, the path holds the last candidate and the menu item below
        ' stays disabled.
        Me._TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Extras", "TeamViewerQS.exe")
        If Not System.IO.File.Exists(Me._TeamViewer_FilePath) Then
            Me._TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Extras", "TeamViewerQS-CUSTOM_MODULE_ID.exe")
            If Not System.IO.File.Exists(Me._TeamViewer_FilePath) Then
                Me._TeamViewer_FilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Extras", "TalvoliaTeamViewerQS.exe")
            End If
        End If
        Me.TeamViewerClientToolStripMenuItem.Enabled = System.IO.File.Exists(Me._TeamViewer_FilePath)

        UpdateMaterialStuff()
    End Sub

    Private Sub DoShown()

        ' The timer starts before the early exit, so MDIBase and BaseMaintenance also start it but
        ' skip the rights check.
        Me.FadeTimer.Start()
        If Me.Name = "MDIBase" Or Me.Name = "BaseMaintenance" Then Exit Sub
        Try
            'wrapped in try catch  is bad - but this is JUST a convenience for when newcontrols are added
            If Me.Controls.ContainsKey("ToolStrip") Then
                ' Items are late-bound, so text, VisibleIn_Ignore and visible are resolved at run
                ' time. Only the captions New, Edit and Delete are checked; each is mapped to a
                ' function ID under this form's name.
                For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                    Dim tmpText As Object = item.text
                    If tmpText = "New" Then
                        Try
                            ' Items that expose VisibleIn_Ignore as True keep their current
                            ' visibility. If the item has no such member, the late-bound access
                            ' throws, and the Catch sets visibility from the rights anyway.
                            If Not item.VisibleIn_Ignore Then item.visible = GetRoleRights(Me.Name, "New", "Create New")
                        Catch ex As Exception
                            item.visible = GetRoleRights(Me.Name, "New", "Create New")
                        End Try
                    ElseIf tmpText = "Edit" Then

                        Try
                            If Not item.VisibleIn_Ignore Then item.visible = GetRoleRights(Me.Name, "Edit", "Edit / Modify")
                        Catch ex As Exception
                            item.visible = GetRoleRights(Me.Name, "Edit", "Edit / Modify")
                        End Try
                    ElseIf tmpText = "Delete" Then
                        Try
                            If Not item.VisibleIn_Ignore Then item.visible = GetRoleRights(Me.Name, "Delete", "Delete")
                        Catch ex As Exception
                            item.visible = GetRoleRights(Me.Name, "Delete", "Delete")
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            Dim mLogger As New RalnoTor.ErrorLogger
            ' Any other failure while walking the toolstrip is logged, and the remaining items
            ' keep whatever visibility they had.
            mLogger.ErrorLog(ex, "BRIVOBEXBaseForm GetRoleRights", True)
        End Try
    End Sub

    Public Shared Function GetRoleRights(ByVal inParentFunction As String, ByVal inFunctionID As String, _
                                         Optional ByVal inFunctionDescript As String = Nothing, _
                                         Optional ByVal inPerUser As Boolean = False, _
                                         Optional ByVal inDefaultHasRights As Boolean = False) As Boolean
        ' This user name is granted every right without consulting user or role settings.
        If LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then
            Return True
        End If
        ' inPerUser chooses the user's own rights over the role's rights. The description and
        ' default are passed through unchanged to either lookup.
        If inPerUser Then
            Return LoggedUser.CurrentUser.GetUserRights(inParentFunction, inFunctionID, inFunctionDescript, inDefaultHasRights)
        Else
            Return LoggedUser.CurrentUser.Role.GetUserRoleRights(inParentFunction, inFunctionID, inFunctionDescript, inDefaultHasRights)
        End If
    End Function

    Public Sub BRIVOBEXKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Set only when a toolstrip Save item was clicked, so the button fallback after BootOut
        ' does not save a second time.
        Dim bTriggered As Boolean = False
        If Me.IsMdiContainer = False Then
            If Me.Controls.ContainsKey("ToolStrip") Then
                Select Case e.KeyCode
                    Case Keys.F4
                        ' Only the first enabled item with the matching caption is clicked, and
                        ' GoTo BootOut ends the search at once.
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "New" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                    Case Keys.F5
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Edit" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                    ' Keys.Z And CtrlKeyDown gives Keys.Z when Ctrl is held, because True converts
                    ' to -1 with all bits set, and 0 otherwise. So this case matches Z only while
                    ' Ctrl is down; the other Ctrl and Alt cases below work the same way.
                    Case Keys.Z And My.Computer.Keyboard.CtrlKeyDown
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Undo" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                    Case Keys.S And My.Computer.Keyboard.CtrlKeyDown
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Save" And item.enabled Then
                                item.PerformClick()
                                bTriggered = True 'we just checked ctrl-s for save on a toolstrip.. don't want to do it again with a button click
                                GoTo BootOut
                            End If
                        Next
                    Case Keys.F8
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Delete" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                    Case Keys.F And My.Computer.Keyboard.CtrlKeyDown
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Find" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                    Case Keys.P And My.Computer.Keyboard.CtrlKeyDown
                        For Each item In CType(Me.Controls("ToolStrip"), ToolStrip).Items
                            If item.text = "Print" And item.enabled Then
                                item.PerformClick()
                                GoTo BootOut
                            End If
                        Next
                End Select
            End If
BootOut:
            ' Comparisons bind tighter than And, so this needs S, Ctrl and no toolstrip save. It
            ' also covers forms without a ToolStrip.
            If e.KeyCode = Keys.S And My.Computer.Keyboard.CtrlKeyDown And bTriggered = False Then
                ' Looks only at the form's direct controls and matches the exact type names Button
                ' and BRIVOBEXButton, so nested or subclassed buttons are not clicked. Every
                ' matching button whose name contains "Save" is clicked.
                For Each arbitraryControl In Me.Controls
                    Select Case arbitraryControl.GetType.Name
                        Case "Button"
                            If CType(arbitraryControl, Button).Name.Contains("Save") Then arbitraryControl.PerformClick()
                        Case "BRIVOBEXButton"
                            If CType(arbitraryControl, BRIVOBEXButton).Name.Contains("Save") Then arbitraryControl.PerformClick()
                    End Select
                Next
            End If
            Select Case e.KeyCode
                ' End matches only with Alt, Ctrl and Shift all held. Exit Sub runs only when the
                ' file exists.
                Case Keys.End And My.Computer.Keyboard.AltKeyDown And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                    Dim systemFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
                    If System.IO.File.Exists(systemFolder & "\sol.exe") Then
                        System.Diagnostics.Process.Start(systemFolder & "\sol.exe")
                        Exit Sub
                    End If
                Case Keys.D And My.Computer.Keyboard.AltKeyDown And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                    LaunchDolly()
                Case Keys.B And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                    Dim tmpForm As BRIVOBEXWebBrowser
                    tmpForm = New BRIVOBEXWebBrowser("", True)
                    tmpForm.Show()
                Case Keys.Q And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                    Dim newQForm As New SCLSQLQuery
                    newQForm.Show()
            End Select
        Else
            'this is the MainMDIForm.. or something akin to the Console..
            If Me.MdiChildren.Length = 0 Then
                Select Case e.KeyCode
                    Case Keys.End And My.Computer.Keyboard.AltKeyDown And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                        Dim systemFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System)
                        If System.IO.File.Exists(systemFolder & "\sol.exe") Then
                            System.Diagnostics.Process.Start(systemFolder & "\sol.exe")
                            Exit Sub
                        End If
                    Case Keys.D And My.Computer.Keyboard.AltKeyDown And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                        LaunchDolly()
                    Case Keys.B And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                        Dim tmpForm As BRIVOBEXWebBrowser
                        tmpForm = New BRIVOBEXWebBrowser("", True)
                        tmpForm.Show()
                    Case Keys.Q And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown
                        Dim newQForm As New SCLSQLQuery
                        newQForm.Show()
                End Select
            End If
        End If
    End Sub

    Private Sub StatusStrip1_DoubleClick(sender As Object, e As EventArgs) Handles StatusStrip1.DoubleClick
        Dim sPath As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)
        sPath += "\ChangeLog.txt"
        ' Opens the viewer as a sibling MDI child sharing this form's parent. When this form has
        ' no MDI parent, the viewer opens as a top-level form.
        If System.IO.File.Exists(sPath) Then
            Dim frmVC As New Form_VersionChangeLog
            frmVC.MdiParent = Me.MdiParent
            frmVC.Show()

        End If
    End Sub

    Public Sub LaunchDolly()
    End Sub

    Public Sub ReleaseObject(ByVal o As Object)
        ' ReleaseComObject throws for objects that are not COM wrappers; the empty Catch swallows
        ' that, so any object can be passed.
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

End Class
