' Lists the system's users or roles in a tree and shows the selected item's details in a grid,
' with toolbar commands to create, assign, change and delete them. The view has two modes,
' user-centric and role-centric, held in enumCENT. LoadData fills the cached lists from stored
' procedures, and PopulateTree builds the tree from them. Selecting the tree's base node runs
' FillGrid through AfterSelect, which binds the grid and sets up its columns and toolbar buttons.
' Every edit command reloads the lists and the tree, then selects the same node again by its Name,
' which holds the SysRef.
Imports System.Linq
Imports System.Collections.Generic
Imports System.Data.Common

Imports RalnoTor

Public Class UserExplorer

    Private ChangingSelectedNode As Boolean

    ''' <summary>
    ''' Public switch that FillGrid uses to show or hide the isSubAgent column; it is also passed on
    ''' to the frmUsers dialogs.
    ''' </summary>
    Public mHasSubagentFunctionality As Boolean = False

    'enumeration to enlist possible User Explorer modes
    Private Enum ENUM_CENT

        ''' <summary>
        ''' User-centric mode: the tree lists users, and a user node shows that user's function
        ''' rights in the grid.
        ''' </summary>
        USER
        ''' <summary>
        ''' Role-centric mode: the tree lists roles, and a role node shows that role's function
        ''' rights in the grid.
        ''' </summary>
        ROLE

    End Enum

    'instance variables
    Private enumCENT As ENUM_CENT

    ''' <summary>
    ''' Caches filled by LoadData. Each one is refetched only when it is empty or when a reload is
    ''' asked for.
    ''' </summary>
    Private listUsers As New List(Of User)
    Private listRoles As New List(Of UserRole)
    Private listFuncs As New List(Of UserFunctions)

    'constructor
    Public Sub New(ByVal inHasSubagentFunctionality As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' The view opens in user-centric mode, so the first RefreshAll fetches users only.
        enumCENT = ENUM_CENT.USER

        ' These Role captions last only until FillGrid runs for the base node, which replaces them
        ' with the User captions.
        tsBtnInsert.Text = "Insert Role"
        tsBtnInsert.ToolTipText = "Insert an existing Role for this user"


        tsBtnRemove.Text = "Remove Role"
        tsBtnRemove.ToolTipText = "remove the selected Role for this user"

        tsBtnModify.Text = "Modify Role"
        tsBtnModify.ToolTipText = "Modify the selected Role for this user"


        'set the form in 'browsing (UI preventing editing) mode
        Me.ChangeControlMode(Me, ObjectStatus.OBJECT_STATUS_EDITING, True)

        ' Assigned before RefreshAll because RefreshAll ends by selecting the base node, which
        ' runs FillGrid, and FillGrid reads this flag to decide whether to show the isSubAgent
        ' column.
        mHasSubagentFunctionality = inHasSubagentFunctionality

        'populate User Explorer data
        RefreshAll(False)

    End Sub

    'private methods

    'this method loads or refreshes the data structures
    Private Sub LoadData(Optional ByVal inValidDate As Date = #12:00:00 AM#, Optional ByVal inReloadData As Boolean = False)

        'empty data structures, if required
        If inReloadData = True Then

            listUsers.Clear()
            listRoles.Clear()
            listFuncs.Clear()

        End If

        ' Gateway to the database. GetList takes a procedure name and a parameter table and
        ' returns a DataTable.
        Dim fcnCORE As BRIVOBEXBaseClass = New BRIVOBEXBaseClass

        'call the Core Function to fetch Users data
        Dim sqlParams(0, 2) As Object
        Dim sql As String
        Dim myData As New DataTable
        Dim drow As DataRow
        Dim ud As DbTransaction
        Dim customParams As RoutingAPISettings

        ' Only the list for the current mode is fetched. With inReloadData all three lists are
        ' cleared first, so the list for the other mode is fetched again the next time that mode
        ' is shown, because its Count is then 0.
        Select Case enumCENT

            Case ENUM_CENT.USER

                ' Works as a cache: with no reload asked for, a user list that is already filled
                ' is kept as it is, so switching back to user mode through populateUI does not
                ' call the database.
                If listUsers.Count = 0 Or inReloadData = True Then

                    'prepare the SQL command to be executed by the Core Function 'get_List'
                    sql = "sp_Users_getList"

                    ' Each row of sqlParams holds the parameter name, its DbType and its value, in
                    ' columns 0, 1 and 2.
                    sqlParams(0, 0) = "ValidDate"
                    sqlParams(0, 1) = DbType.DateTime
                    ' The default argument #12:00:00 AM# equals Nothing for a Date, so a call with
                    ' no date, such as RefreshAll, sends DBNull. Any other date, for example
                    ' 2020-03-01, is passed as it is.
                    If CDate(inValidDate) = Nothing Then
                        sqlParams(0, 2) = DBNull.Value
                    Else
                        sqlParams(0, 2) = inValidDate
                    End If

                    'instruct the Core Function to fetch data
                    myData = fcnCORE.GetList(sql, sqlParams, ud)

                    'register retrieved data in the data structures
                    For Each drow In myData.Rows

                        Dim objUser As New User(False)

                        ' Each DataRow becomes one User, which is built from the row's fields and
                        ' the same valid date.
                        objUser.LoadVars(drow, inValidDate)

                        listUsers.Add(objUser)

                        objUser = Nothing

                    Next

                End If

            Case ENUM_CENT.ROLE

                ' Same cache rule as for users: roles are fetched only when the list is empty or a
                ' reload is asked for.
                If listRoles.Count = 0 Or inReloadData = True Then

                    'prepare the SQL command to be executed by the Core Function 'get_List'
                    sql = "sp_UserRoles_getList"

                    sqlParams(0, 0) = "ValidDate"
                    sqlParams(0, 1) = DbType.DateTime
                    If CDate(inValidDate) = Nothing Then
                        sqlParams(0, 2) = DBNull.Value
                    Else
                        sqlParams(0, 2) = inValidDate
                    End If

                    'instruct the Core Function to fetch data
                    myData = fcnCORE.GetList(sql, sqlParams, ud)

                    'register retrieved data in the data structures
                    For Each drow In myData.Rows

                        Dim objRole As New UserRole

                        ' Each DataRow becomes one UserRole, built the same way as the users.
                        objRole.LoadVars(drow, inValidDate)

                        listRoles.Add(objRole)

                        objRole = Nothing

                    Next

                End If

        End Select


    End Sub

    'this  method populates the Tree View with data structures content
    Private Sub PopulateTree()

        'empty tree
        TreeView.Nodes.Clear()

        ' A single base node is used for either mode. It gets the Name -1, which FillGrid and the
        ' toolbar handlers treat as the base node rather than a real item.
        Dim tnBase As New TreeNode
        Dim currentUser As User
        Dim role As UserRole

        'populate User Explorer Tree View with Data
        Select Case enumCENT

            Case ENUM_CENT.USER

                'define base node
                tnBase.Name = -1
                tnBase.Text = "Users"
                tnBase.ImageIndex = 2
                tnBase.SelectedImageIndex = 4
                TreeView.Nodes.Add(tnBase)

                For Each currentUser In listUsers

                    Dim tnUser As New TreeNode
                    ' The node Name holds the SysRef as text, for example 42 becomes "42".
                    ' FillGrid and the toolbar handlers turn it back into a Double to find the
                    ' item again, and Nodes.Find uses it to select the node again after a reload.
                    tnUser.Name = currentUser.SysRef
                    tnUser.Text = currentUser.UserName
                    tnUser.ImageIndex = 1
                    tnUser.SelectedImageIndex = 3
                    tnBase.Nodes.Add(tnUser)

                Next

            Case ENUM_CENT.ROLE

                'define base node
                tnBase.Name = -1
                tnBase.Text = "Roles"
                tnBase.ImageIndex = 0
                tnBase.SelectedImageIndex = 5
                TreeView.Nodes.Add(tnBase)

                For Each role In listRoles

                    ' Role nodes reuse image indices 2 and 4, the same ones the Users base node
                    ' uses.
                    Dim tnRole As New TreeNode
                    tnRole.Name = role.SysRef
                    tnRole.Text = role.RoleDescription
                    tnRole.ImageIndex = 2
                    tnRole.SelectedImageIndex = 4
                    tnBase.Nodes.Add(tnRole)

                Next

        End Select

        tnBase.Expand()


        ' Setting SelectedNode raises AfterSelect, so every tree rebuild ends by filling the grid
        ' for the base node.
        TreeView.SelectedNode = tnBase

    End Sub

    'this  method populates the Grid with data structures content
    Private Sub FillGrid()

        'empty grid
        BrivobexBaseGrid.DataSource = Nothing

        'populate User Explorer Tree View with Data
        Select Case enumCENT

            ' The node Name decides what the grid shows: -1 binds the whole user list, and any
            ' other value binds the matching user's Functions. If no user matches, DataSource
            ' stays Nothing and the column setup below is skipped.
            Case ENUM_CENT.USER

                'reconstruct datasource and data
                If CType(TreeView.SelectedNode.Name, Double) = -1 Then

                    If TreeView.SelectedNode.Text = "Users" Then

                        BrivobexBaseGrid.DataSource = Me.listUsers

                    End If

                Else

                    ' Linear search by SysRef; the first match ends the loop.
                    For x = 0 To listUsers.Count - 1

                        If listUsers(x).SysRef = CType(TreeView.SelectedNode.Name, Double) Then

                            'create User's functions data
                            If listUsers(x).Functions.Count <= 0 Then
                                listUsers(x).LoadFunctions(Date.MinValue)
                            End If

                            BrivobexBaseGrid.DataSource = listUsers(x).Functions

                            Exit For

                        End If

                    Next

                End If

            Case ENUM_CENT.ROLE

                'reconstruct datasource and data
                If CType(TreeView.SelectedNode.Name, Double) = -1 Then

                    If TreeView.SelectedNode.Text = "Roles" Then

                        BrivobexBaseGrid.DataSource = Me.listRoles

                    End If

                Else

                    ' Same lookup as in user mode, but over roles; a role's rights are also loaded
                    ' on first selection.
                    For x = 0 To listRoles.Count - 1

                        If listRoles(x).SysRef = CType(TreeView.SelectedNode.Name, Double) Then

                            'create User's functions data
                            If listRoles(x).Functions.Count <= 0 Then
                                listRoles(x).LoadFunctions(Date.MinValue)
                            End If

                            BrivobexBaseGrid.DataSource = listRoles(x).Functions

                            Exit For

                        End If

                    Next

                End If

        End Select

        'set value of 'SysRef' to Nothing
        ' to prevent to be wrongly displayed as 0 values
        For Each gridRow As Infragistics.Win.UltraWinGrid.UltraGridRow In BrivobexBaseGrid.Grid.Rows

            gridRow.Cells.Item("sysref").Value = gridRow.Cells.Item("sysref").Value

        Next

        'set visibility of Header columns
        'disable visibility of all set
        If BrivobexBaseGrid.DataSource IsNot Nothing Then


            ' Every column in every band is hidden first, and then only the columns named below
            ' are shown again. Columns added to the bound classes therefore stay hidden until they
            ' are listed here.
            For z = 0 To BrivobexBaseGrid.Grid.DisplayLayout.Bands.Count - 1

                For y = 0 To BrivobexBaseGrid.Grid.DisplayLayout.Bands(z).Columns.Count - 1

                    BrivobexBaseGrid.Grid.DisplayLayout.Bands(z).Columns(y).Hidden = True

                Next

                'check visibility condition over sub-bands
                If (enumCENT = ENUM_CENT.ROLE Or enumCENT = ENUM_CENT.USER) And CType(TreeView.SelectedNode.Name, Double) <> -1 Then

                    If z > 3 Then

                        BrivobexBaseGrid.Grid.DisplayLayout.Bands(z).Hidden = True

                    End If

                Else

                    If z > 0 Then

                        BrivobexBaseGrid.Grid.DisplayLayout.Bands(z).Hidden = True

                    End If

                End If

            Next

            Select Case enumCENT

                Case ENUM_CENT.USER

                    If BrivobexBaseGrid.Grid.DisplayLayout.Bands.Count > 0 Then

                        With BrivobexBaseGrid.Grid.DisplayLayout

                            If .Bands(0).Columns.Count > 0 Then

                                ' For the base node, band 0 is the user list. For an item node it
                                ' is the rights list, which the Else branch sets up.
                                If CType(TreeView.SelectedNode.Name, Double) = -1 Then

                                    ' The column keys must match the property names of the bound
                                    ' User objects, because the columns are looked up by these
                                    ' names.
                                    .Bands(0).Columns("UserName").Hidden = False
                                    .Bands(0).Columns("UserName").Header.Caption = "User Name"
                                    .Bands(0).Columns("UserName").Header.VisiblePosition = 0
                                    .Bands(0).Columns("FullName").Hidden = False
                                    .Bands(0).Columns("FullName").Header.Caption = "Full Name"
                                    .Bands(0).Columns("FullName").Header.VisiblePosition = 1
                                    .Bands(0).Columns("lastloginDate").Hidden = False
                                    .Bands(0).Columns("lastloginDate").Header.Caption = "Last Login Date"
                                    .Bands(0).Columns("lastloginDate").Format = "G"
                                    .Bands(0).Columns("lastloginDate").Header.VisiblePosition = 2
                                    ' Shown only when the subagent option was passed to the
                                    ' constructor.
                                    .Bands(0).Columns("isSubAgent").Hidden = Not mHasSubagentFunctionality
                                    .Bands(0).Columns("isSubAgent").Header.Caption = "is a SubAgent"
                                    .Bands(0).Columns("isSubAgent").Header.VisiblePosition = 3
                                    .Bands(0).Columns("RoleDesc").Hidden = False
                                    .Bands(0).Columns("RoleDesc").Header.Caption = "Role"
                                    .Bands(0).Columns("RoleDesc").Header.VisiblePosition = 4
                                    .Bands(0).Columns("isOnline").Hidden = False
                                    .Bands(0).Columns("isOnline").Header.Caption = "Online"
                                    .Bands(0).Columns("isOnline").Header.VisiblePosition = 5

                                    ' With the user list shown, the three buttons act on users,
                                    ' and the Remove and Modify handlers act on the grid's active
                                    ' row.
                                    Me.tsBtnInsert.Enabled = True
                                    Me.tsBtnRemove.Enabled = True
                                    Me.tsBtnModify.Enabled = True

                                    Me.tsBtnInsert.Text = "Insert User"
                                    Me.tsBtnInsert.ToolTipText = "Insert a new User in the System"


                                    Me.tsBtnRemove.Text = "Remove User"
                                    Me.tsBtnRemove.ToolTipText = "Remove the selected User from the System"

                                    Me.tsBtnModify.Text = "Modify User"
                                    Me.tsBtnModify.ToolTipText = "Modify the selected User"

                                Else

                                    ' For a single user, only Allow and FunctionDescription are
                                    ' shown, in each of up to four nested bands, which hold the
                                    ' nested function levels.
                                    .Bands(0).Columns("Allow").Hidden = False
                                    .Bands(0).Columns("Allow").Header.Caption = "Allow"
                                    .Bands(0).Columns("Allow").Header.VisiblePosition = 0
                                    .Bands(0).Columns("Allow").Width = 10
                                    .Bands(0).Columns("FunctionDescription").Hidden = False
                                    .Bands(0).Columns("FunctionDescription").Header.Caption = "Description"
                                    .Bands(0).Columns("FunctionDescription").Header.VisiblePosition = 1

                                    If .Bands.Count > 1 Then

                                        If .Bands(1).Columns.Count > 0 Then

                                            .Bands(1).Columns("Allow").Hidden = False
                                            .Bands(1).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(1).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(1).Columns("Allow").Width = 10
                                            .Bands(1).Columns("FunctionDescription").Hidden = False
                                            .Bands(1).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(1).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    If .Bands.Count > 2 Then

                                        If .Bands(2).Columns.Count > 0 Then

                                            .Bands(2).Columns("Allow").Hidden = False
                                            .Bands(2).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(2).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(2).Columns("Allow").Width = 10
                                            .Bands(2).Columns("FunctionDescription").Hidden = False
                                            .Bands(2).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(2).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    If .Bands.Count > 3 Then

                                        ' Band 3 is set visible here explicitly, unlike bands 1
                                        ' and 2, which the earlier loop never hides.
                                        .Bands(3).Hidden = False

                                        If .Bands(3).Columns.Count > 0 Then

                                            .Bands(3).Columns("Allow").Hidden = False
                                            .Bands(3).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(3).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(3).Columns("Allow").Width = 10
                                            .Bands(3).Columns("FunctionDescription").Hidden = False
                                            .Bands(3).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(3).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    ' While one user's rights are shown, only Insert is enabled.
                                    ' It is relabelled Assign Role, and tsBtnInsert_Click then
                                    ' opens the role membership dialog for that user.
                                    Me.tsBtnInsert.Enabled = True
                                    Me.tsBtnRemove.Enabled = False
                                    Me.tsBtnModify.Enabled = False

                                    Me.tsBtnInsert.Text = "Assign Role"
                                    Me.tsBtnInsert.ToolTipText = "Assign an existing Role for this user"

                                End If

                            End If

                        End With

                        ' Column widths are fitted to the visible rows after the set of visible
                        ' columns has changed.
                        BrivobexBaseGrid.PerformColumnAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, False)

                    End If

                Case ENUM_CENT.ROLE

                    If BrivobexBaseGrid.Grid.DisplayLayout.Bands.Count > 0 Then

                        With BrivobexBaseGrid.Grid.DisplayLayout

                            If .Bands(0).Columns.Count > 0 Then

                                If CType(TreeView.SelectedNode.Name, Double) = -1 Then

                                    ' For the role list, RoleDescription is the only visible
                                    ' column.
                                    .Bands(0).Columns("RoleDescription").Hidden = False
                                    .Bands(0).Columns("RoleDescription").Header.Caption = "Role Description"
                                    .Bands(0).Columns("RoleDescription").Header.VisiblePosition = 0

                                    Me.tsBtnInsert.Enabled = True
                                    Me.tsBtnRemove.Enabled = True
                                    Me.tsBtnModify.Enabled = True

                                    Me.tsBtnInsert.Text = "Insert Role"
                                    Me.tsBtnInsert.ToolTipText = "Insert a new Role in the System"


                                    Me.tsBtnRemove.Text = "Remove Role"
                                    Me.tsBtnRemove.ToolTipText = "Remove the selected Role from the System"

                                    Me.tsBtnModify.Text = "Modify Role"
                                    Me.tsBtnModify.ToolTipText = "Modify the selected Role"

                                Else

                                    ' Same nested band setup as for a user's rights.
                                    .Bands(0).Columns("Allow").Hidden = False
                                    .Bands(0).Columns("Allow").Header.Caption = "Allow"
                                    .Bands(0).Columns("Allow").Header.VisiblePosition = 0
                                    .Bands(0).Columns("Allow").Width = 10
                                    .Bands(0).Columns("FunctionDescription").Hidden = False
                                    .Bands(0).Columns("FunctionDescription").Header.Caption = "Description"
                                    .Bands(0).Columns("FunctionDescription").Header.VisiblePosition = 1

                                    If .Bands.Count > 1 Then

                                        If .Bands(1).Columns.Count > 0 Then

                                            .Bands(1).Columns("Allow").Hidden = False
                                            .Bands(1).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(1).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(1).Columns("Allow").Width = 10
                                            .Bands(1).Columns("FunctionDescription").Hidden = False
                                            .Bands(1).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(1).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    If .Bands.Count > 2 Then

                                        If .Bands(2).Columns.Count > 0 Then

                                            .Bands(2).Columns("Allow").Hidden = False
                                            .Bands(2).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(2).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(2).Columns("Allow").Width = 10
                                            .Bands(2).Columns("FunctionDescription").Hidden = False
                                            .Bands(2).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(2).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    If .Bands.Count > 3 Then

                                        .Bands(3).Hidden = False

                                        If .Bands(3).Columns.Count > 0 Then

                                            .Bands(3).Columns("Allow").Hidden = False
                                            .Bands(3).Columns("Allow").Header.Caption = "Allow"
                                            .Bands(3).Columns("Allow").Header.VisiblePosition = 0
                                            .Bands(3).Columns("Allow").Width = 10
                                            .Bands(3).Columns("FunctionDescription").Hidden = False
                                            .Bands(3).Columns("FunctionDescription").Header.Caption = "Description"
                                            .Bands(3).Columns("FunctionDescription").Header.VisiblePosition = 1

                                        End If

                                    End If

                                    ' All three buttons are disabled while one role's rights are
                                    ' shown, because tsBtnInsert_Click has no action for a role
                                    ' node.
                                    Me.tsBtnInsert.Enabled = False
                                    Me.tsBtnRemove.Enabled = False
                                    Me.tsBtnModify.Enabled = False

                                End If

                            End If

                        End With

                        BrivobexBaseGrid.PerformColumnAutoResize(Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows, False)

                    End If

            End Select

        End If

    End Sub
    
    ''' <summary>
    ''' Toggles an Allow cell on a single click and commits the change to the grid at once, so one
    ''' click is enough to flip the check box.
    ''' </summary>
    Private Sub BrivobexBaseGrid_BRIVOBEXGridSingleClick(GridRow As Infragistics.Win.UltraWinGrid.UltraGridRow, GridCell As Infragistics.Win.UltraWinGrid.UltraGridCell, e As System.Windows.Forms.MouseEventArgs) Handles BrivobexBaseGrid.BRIVOBEXGridSingleClick

        Try

            'manual handling of the Grid's stuck-pushed true-false buttons
            If GridCell.Column.Key = "Allow" Then

                ' The value is flipped by hand, from True to False or from False to True.
                If GridCell.Value = True Then

                    'deselect the header cell
                    GridCell.Value = False

                Else

                    'select the header cell
                    GridCell.Value = True

                End If

                'commit change to Grid
                BrivobexBaseGrid.Grid.UpdateData()

            End If


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Saves a changed Allow cell to the database, keyed by the row's MembershipSysRef and the new
    ''' value. Any exception is written to the error log with the context "Update Function Rights"
    ''' instead of being shown to the user.
    ''' </summary>
    Private Sub BaseGrid1_BRIVOBEXGridCellUpdate(e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles BrivobexBaseGrid.BRIVOBEXGridCellUpdate

        Try

            'commit change to Grid
            BrivobexBaseGrid.Grid.UpdateData()

            If e.Cell.Column.Key = "Allow" Then


                Dim fcnFUNC As New UserFunctions

                ' MembershipSysRef must be present in each bound rights row, because this is the
                ' only key sent with the update.
                fcnFUNC.UpdateUserRoleFuncMem(e.Cell.Row.Cells.Item("MembershipSysRef").Value,
                                           e.Cell.Value)

            End If

        Catch ex As Exception

            'execution error
            Dim log As New ErrorLogger
            log.ErrorLog(ex, Me.ToString & ": Update Function Rights", "")
            log = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Each tree selection, by the user or in code, rebinds the grid.
    ''' </summary>
    Private Sub TreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect

        FillGrid()

    End Sub


    ''' <summary>
    ''' Loads data without forcing a reload, so a mode switch reuses any cached list and fetches
    ''' only a list that is still empty.
    ''' </summary>
    Private Sub populateUI()

        'populate User Explorer data
        LoadData()
        PopulateTree()

    End Sub

    Private Sub UserCentricToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserCentricToolStripMenuItem.Click

        ' The drop-down button takes the chosen item's image to show the current mode.
        Me.tsddBtnCentric.Image = UserCentricToolStripMenuItem.Image
        Me.enumCENT = ENUM_CENT.USER

        populateUI()

    End Sub

    Private Sub RoleCentricToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RoleCentricToolStripMenuItem.Click

        Me.tsddBtnCentric.Image = RoleCentricToolStripMenuItem.Image
        Me.enumCENT = ENUM_CENT.ROLE

        'populate User Explorer data
        populateUI()

    End Sub
    ''' <summary>
    ''' Shows a Yes/No prompt that matches the current mode.
    ''' </summary>
    Private Sub tsBtnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnNew.Click

        Select Case Me.enumCENT

            Case ENUM_CENT.USER

                MsgBox("Are you sure you want to create a new USER?", MsgBoxStyle.YesNo, "New User...")

            Case ENUM_CENT.ROLE

                MsgBox("Are you sure you want to create a new ROLE?", MsgBoxStyle.YesNo, "New Role...")


        End Select

    End Sub


    Private Sub tsBtnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEdit.Click

        Select Case Me.enumCENT

            Case ENUM_CENT.USER


            Case ENUM_CENT.ROLE

        End Select

    End Sub

    Private Sub tsBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnDelete.Click


        ' Acts on the tree selection. The base node, with Name -1, gets no prompt.
        Select Case enumCENT
            Case ENUM_CENT.USER

                If CType(TreeView.SelectedNode.Name, Double) <> -1 Then

                    MsgBox("Are you sure you want to Delete user '" & Me.TreeView.SelectedNode.Text & "'?", MsgBoxStyle.YesNo, "Delete User")

                End If


            Case ENUM_CENT.ROLE

                If CType(TreeView.SelectedNode.Name, Double) <> -1 Then

                    MsgBox("Are you sure you want to Delete Role '" & Me.TreeView.SelectedNode.Text & "'?", MsgBoxStyle.YesNo, "Delete Role")

                End If

        End Select

    End Sub


    ''' <summary>
    ''' The full refresh path: load, with or without reloading, then rebuild the tree, which selects
    ''' the base node and fills the grid.
    ''' </summary>
    Private Sub RefreshAll(ByVal inReloadData As Boolean)

        LoadData(inReloadData:=inReloadData)
        PopulateTree()

    End Sub


    Private Sub tsBtnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnInsert.Click


        Dim nSelected As TreeNode

        Dim x As Integer

        ' Does nothing when no tree node is selected.
        If Me.TreeView.SelectedNode IsNot Nothing Then

            Select Case Me.enumCENT

                Case ENUM_CENT.USER

                    ' Base node: a frmUsers created with only the subagent flag, which is the
                    ' new-user dialog. A user node: the role membership dialog for that user.
                    If CType(Me.TreeView.SelectedNode.Name, Double) = -1 Then

                        Dim objFrm As New frmUsers(mHasSubagentFunctionality)
                        objFrm.ShowDialog()
                        objFrm.Dispose()
                        objFrm = Nothing

                    Else

                        For x = 0 To listUsers.Count - 1

                            ' Every user whose SysRef matches the node gets a dialog, because the
                            ' loop does not stop at the first match.
                            If listUsers(x).SysRef = CType(TreeView.SelectedNode.Name, Double) Then

                                Dim objFrmURM As New InsertUserRoleMembership(listUsers(x))
                                objFrmURM.ShowDialog()
                                objFrmURM.Dispose()
                                objFrmURM = Nothing

                            End If

                        Next


                    End If


                Case ENUM_CENT.ROLE

                    ' Only the base node opens frmRoles. A role node opens no dialog, but the
                    ' lists are still reloaded below.
                    If CType(TreeView.SelectedNode.Name, Double) = -1 Then

                        Dim objFrmRoles As New frmRoles
                        objFrmRoles.ShowDialog()
                        objFrmRoles.Dispose()
                        objFrmRoles = Nothing

                    End If


            End Select
            

            ' The tree and lists are reloaded after any dialog, whatever it returned; the node
            ' selected before is selected again when it is still there.
            nSelected = CType(TreeView.SelectedNode.Clone, TreeNode)
            RefreshAll(True)
            ' The clone keeps the node's Name after RefreshAll clears the tree. Find searches all
            ' levels for that Name. If it finds nothing, for example because the item was deleted,
            ' the base node chosen by PopulateTree stays selected.
            TreeView.SelectedNode = If(TreeView.Nodes.Find(nSelected.Name, True).FirstOrDefault(), TreeView.SelectedNode)

        End If

    End Sub

    Private Sub tsBtnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnRemove.Click

        Dim selectedNode As TreeNode

        ' Deletion works on the grid's active row, not on the tree node, so it needs the base
        ' node's list to be shown with a row active.
        Select Case Me.enumCENT

            Case ENUM_CENT.USER

                ' The built-in account is recognised only by the user name BRIVOBEX in the active
                ' row. It can be neither deleted nor modified here.
                If (Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("UserName").Value = "BRIVOBEX") = False Then

                    If (MessageBox.Show("Are you sure you want to delete User '" & _
                                         Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("UserName").Value & "' ?", _
                                         "Delete User?", MessageBoxButtons.YesNo, _
                                         MessageBoxIcon.Question) = DialogResult.Yes) Then

                        ' A new object with only SysRef set is enough for Delete, which works from
                        ' that key.
                        Dim objUsers As New User(False)

                        objUsers.SysRef = Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("SysRef").Value
                        objUsers.Delete()

                        objUsers = Nothing

                    End If

                Else

                    MessageBox.Show("User BRIVOBEX cannot be deleted!", "BRIVOBEX", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If


            Case ENUM_CENT.ROLE

                ' Roles have no protected name, so any active role row can be deleted after
                ' confirmation.
                If (MessageBox.Show("Are you sure you want to delete Role '" & _
                         Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("RoleDescription").Value & "' ?", _
                         "Delete Role?", MessageBoxButtons.YesNo, _
                         MessageBoxIcon.Question) = DialogResult.Yes) Then

                    Dim objRoles As New UserRole

                    objRoles.SysRef = Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("SysRef").Value
                    objRoles.Delete()

                    objRoles = Nothing

                End If

        End Select

        ' The reload happens whether the prompt was confirmed or refused. The selection is then
        ' restored the same way as after an insert.
        selectedNode = CType(TreeView.SelectedNode.Clone, TreeNode)
        'populate User Explorer data
        RefreshAll(True)
        TreeView.SelectedNode = If(TreeView.Nodes.Find(selectedNode.Name, True).FirstOrDefault(), TreeView.SelectedNode)

    End Sub

    Private Sub tsBtnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnModify.Click

        Dim selectedNode As TreeNode
        ' Unlike Insert and Remove, this handler reloads only when a dialog returns OK.
        Dim bModified As Boolean = False

        Select Case Me.enumCENT

            Case ENUM_CENT.USER

                If (Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("UserName").Value = "BRIVOBEX") = False Then

                    ' This frmUsers is created with the active row's SysRef, so it edits an
                    ' existing user; the new-user dialog is created without it.
                    Dim objFrm As New frmUsers(Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("SysRef").Value, mHasSubagentFunctionality)

                    If objFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                        bModified = True

                    End If

                    objFrm.Dispose()
                    objFrm = Nothing

                Else

                    MessageBox.Show("User BRIVOBEX cannot be modified!", "BRIVOBEX", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

            Case ENUM_CENT.ROLE

                ' frmRoles created with a SysRef edits that role, as with frmUsers.
                Dim objFrm As New frmRoles(Me.BrivobexBaseGrid.Grid.ActiveRow.Cells("SysRef").Value)

                If objFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    bModified = True

                End If

                objFrm.Dispose()
                objFrm = Nothing

        End Select

        If bModified = True Then

            ' Same clone, reload and Find sequence that restores the selection in the other
            ' toolbar handlers.
            selectedNode = CType(TreeView.SelectedNode.Clone, TreeNode)
            'populate User Explorer data
            RefreshAll(True)
            TreeView.SelectedNode = If(TreeView.Nodes.Find(selectedNode.Name, True).FirstOrDefault(), TreeView.SelectedNode)

        End If

    End Sub

End Class
