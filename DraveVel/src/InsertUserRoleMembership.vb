' A dialog that assigns a role to a user. Either constructor runs InitializeComponent, records
' which kind of object it was given, then calls initCombo. Only the user path loads every role
' from sp_UserRoles_FindAll into the combo and checks whether the user's current role is among
' them. Submit then inserts or updates that user's role with the chosen sysref and closes the
' form.
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports RalnoTor

Public Class InsertUserRoleMembership
    Dim dtTable As New DataTable
    Private objRole As New UserRole
    Private objUser As New User(False)
    ''' <summary>
    ''' Starts True, so Submit inserts unless initCombo finds the user's current role SysRef among
    ''' the listed roles.
    ''' </summary>
    Private isNew As Boolean = True
    ''' <summary>
    ''' Set by the constructor that was called; initCombo and btnSubmit_Click both branch on it.
    ''' </summary>
    Dim enumCENT As ENUM_CENT
    ' -------------------------------------------------------------------------
    ' InsertUserRoleMembership
    ' -------------------------------------------------------------------------
    Public Sub New(ByVal inUserRole As UserRole)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        enumCENT = ENUM_CENT.ROLE
        objRole = inUserRole
        Call initCombo()
    End Sub


    ' -------------------------------------------------------------------------
    ' InsertUserRoleMembership
    ' -------------------------------------------------------------------------
    Public Sub New(ByVal inUser As User)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        enumCENT = ENUM_CENT.USER
        objUser = inUser
        Call initCombo()
    End Sub
    ' -------------------------------------------------------------------------
    ' initCombo
    ' -------------------------------------------------------------------------
    Private Sub initCombo()
        If enumCENT = ENUM_CENT.USER Then
            dtTable = BRIVOBEXBaseClass.GetList("sp_UserRoles_FindAll")
            Dim i As Int32
            ' Checks every row with no early exit. For example, if the user's role SysRef is 5 and
            ' any row has Sysref 5, isNew becomes False.
            For i = dtTable.Rows.Count - 1 To 0 Step -1
                If dtTable.Rows(i)("Sysref") = objUser.Role.SysRef Then
                    isNew = False
                End If
            Next
            cmbSelect.DataSource = dtTable
            cmbSelect.DisplayMember = "RoleDescription"
            ' SelectedValue therefore yields the role's sysref, which Submit passes to the insert
            ' or update.
            cmbSelect.ValueMember = "sysref"
        End If
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        If enumCENT = ENUM_CENT.USER Then
            If isNew = True Then
                objUser.InsertRoleForUser(cmbSelect.SelectedValue)
            Else
                objUser.UpdateRoleForUser(cmbSelect.SelectedValue)
            End If
        End If
        ' Runs in both modes, after any save.
        ChangeControlMode(Me, ObjectStatus.ECS_PROCESSING)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Enum ENUM_CENT
        USER = 0
        ROLE = 1
    End Enum
End Class
