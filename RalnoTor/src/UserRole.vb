' Holds one user role from the database: its key, its description and a list of functions, each
' with a role-specific allow flag, all read and written through stored procedures on the default
' database. Load reads the role row and passes it to LoadVars, which copies the fields and, unless
' told not to, calls LoadFunctions to rebuild the Functions list for the same SysRef and optional
' valid date. Insert, Update and Delete act on the role row. InsertUserForRole and
' RemoveUserForRole use this role's SysRef, so it must come from Load or Insert before they are
' called. GetUserRoleRights answers a rights check and, on a miss, registers the function and
' syncs it into each role returned by the role list.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common
Imports System.Data.OleDb
Imports Microsoft.Office.Interop


Public Class UserRole
    Inherits BRIVOBEXBaseClass
    Private dbConn As OleDbConnection
    Private dbAdap As OleDbDataAdapter
    Private dbComm As OleDbCommand

    ''' <summary>
    ''' Starts at -1 from the constructor; Load (through LoadVars) or Insert replaces it with a real
    ''' key.
    ''' </summary>
    Private mSysRef As Integer
    Private mRoleDescription As String
    Private mDefaultRole As Boolean
    ''' <summary>
    ''' Only LoadFunctions fills this list, and it clears the list first, so the list reflects only
    ''' the most recent load.
    ''' </summary>
    Private mFunctions As New List(Of UserFunctions)


    ''' <summary>
    ''' Only LoadVars sets this, so it stays False after an empty or failed Load.
    ''' </summary>
    Private mLoaded As Boolean

    Public Property SysRef() As Integer
        Get
            Return mSysRef
        End Get
        Set(ByVal Value As Integer)
            mSysRef = Value
        End Set
    End Property

    Public Property RoleDescription() As String
        Get
            Return mRoleDescription
        End Get
        Set(ByVal Value As String)
            mRoleDescription = Value
        End Set
    End Property


    Public Property DefaultRole() As Boolean
        Get
            Return mDefaultRole
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property


    ''' <summary>
    ''' The setter swaps the list reference, so code still holding the old list won't see later
    ''' LoadFunctions changes.
    ''' </summary>
    Public Property Functions() As List(Of UserFunctions)
        Get
            Return mFunctions
        End Get
        Set(ByVal value As List(Of UserFunctions))
            mFunctions = value
        End Set
    End Property
    Public ReadOnly Property Loaded() As Boolean
        Get
            Return mLoaded
        End Get
    End Property

    Public Sub New()
        mSysRef = -1
        mRoleDescription = ""
        mDefaultRole = False
        mLoaded = False
    End Sub

    ''' <summary>
    ''' Returns True only when the procedure yields at least one row, and only the first row is
    ''' used. Any exception is logged and returns False, so callers can't tell a failure from a
    ''' missing role.
    ''' </summary>
    Public Function Load(inSysRef As Integer, Optional inValidDate As DateTime = Nothing) As Boolean
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            Dim ds As DataSet
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRoles_load"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "SysRef", DbType.Int32, inSysRef)
            ' A DateTime compared with Nothing tests against its default value, so an explicitly
            ' passed DateTime.MinValue is also sent as DBNull.
            If inValidDate = Nothing Then
                db.AddInParameter(dbCommand, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                db.AddInParameter(dbCommand, "ValidDate", DbType.DateTime, inValidDate)
            End If
            ds = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, db, dbCommand, Nothing)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    'we have a hit!
                    Dim tmprow As DataRow
                    tmprow = ds.Tables(0).Rows(0)
                    ' The same valid date is passed on, so the function-list query gets the same
                    ' ValidDate parameter as the role query.
                    Call LoadVars(tmprow, inValidDate)


                    Load = True
                Else
                    Load = False
                End If
            Else
                Load = False
            End If
        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "UserFunctions: Load")
            Load = False
        End Try

    End Function

    ''' <summary>
    ''' Needs only the SysRef and RoleDescription columns from the row. Passing inLoadFunctions as
    ''' False skips the extra database call that LoadFunctions makes. DefaultRole isn't read here
    ''' and keeps its constructor value.
    ''' </summary>
    Public Sub LoadVars(tmpRow As DataRow, Optional inValidDate As DateTime = Nothing, Optional inLoadFunctions As Boolean = True)
        ' SysRef must be assigned before LoadFunctions runs, because LoadFunctions uses it as the
        ' role key.
        SysRef = tmpRow("SysRef")
        RoleDescription = tmpRow("RoleDescription")

        If inLoadFunctions Then
            Call LoadFunctions(inValidDate)
        End If

        ' This is set even if LoadFunctions failed, because LoadFunctions logs and swallows its
        ' own errors.
        mLoaded = True

    End Sub
    Public Sub LoadFunctions(Optional ByVal inValidDate As DateTime = Nothing)
        ' The list is cleared before the Try block, so a query error leaves it empty or partly
        ' filled, never holding entries from an older load.
        Functions.Clear()
        Try
            ' load all main (parent) functions, regardless whether this user has rights to it or not
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            Dim ds As DataSet
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserFunctions_GetParentList_for_UserRoles"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "UserRole_SysRef", DbType.Int32, SysRef)
            If inValidDate = Nothing Then
                db.AddInParameter(dbCommand, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                db.AddInParameter(dbCommand, "ValidDate", DbType.DateTime, inValidDate)
            End If
            ds = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, db, dbCommand, Nothing)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    Dim tmpRow As DataRow
                    'we have a hit!

                    For Each tmpRow In ds.Tables(0).Rows
                        Dim newFct = New UserFunctions
                        ' Each row is loaded both as a function, with this role's SysRef, and as a
                        ' membership. The result set must therefore also carry the Allow and
                        ' MembershipSysRef columns read on the next two lines.
                        newFct.LoadVars(tmpRow, inValidDate, SysRef)
                        newFct.Allow = tmpRow("Allow")
                        newFct.MembershipSysRef = tmpRow("MembershipSysRef")

                        Functions.Add(newFct)
                        newFct = Nothing

                    Next

                End If
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown. Functions then holds whatever rows were added
            ' before the failure.
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "UserFunctions: LoadSubFunctions")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the given user to this role. The logged-in user's SysRef is sent as User_SysRef
    ''' alongside the member's Users_SysRef. Errors are only logged, so the caller gets no sign of
    ''' failure.
    ''' </summary>
    Public Sub InsertUserForRole(inUser_sysref As Integer)
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRole_Membership_Insert"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "UserRole_SysRef", DbType.Int32, SysRef)
            db.AddInParameter(dbCommand, "Users_SysRef", DbType.Int32, inUser_sysref)
            db.AddInParameter(dbCommand, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, db, dbCommand)

        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "User: InsertUserForRole")
        End Try


    End Sub

    ''' <summary>
    ''' This mirrors InsertUserForRole with the delete procedure and takes the same parameters.
    ''' Failures are likewise only logged.
    ''' </summary>
    Public Sub RemoveUserForRole(inUser_sysref As Integer)
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRole_Membership_Delete"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "UserRole_SysRef", DbType.Int32, SysRef)
            db.AddInParameter(dbCommand, "Users_SysRef", DbType.Int32, inUser_sysref)
            db.AddInParameter(dbCommand, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, db, dbCommand)

        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "User: RemoveUserForRole")
        End Try


    End Sub

    ''' <summary>
    ''' The new key comes from the SysRef output parameter; the value returned by ExecuteScalar is
    ''' not used. Unlike Load, exceptions are rethrown after logging, so a failed insert reaches the
    ''' caller.
    ''' </summary>
    Public Function Insert() As Integer
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRole_Insert"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "RoleDescription", DbType.String, mRoleDescription)
            db.AddInParameter(dbCommand, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            ' Declared as an output parameter so the database can hand back the generated key,
            ' which GetParameterValue reads below.
            db.AddOutParameter(dbCommand, "SysRef", DbType.Int32, 32)
            SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, db, dbCommand)
            mSysRef = db.GetParameterValue(dbCommand, "SysRef")

            ' insert access to all Functions for this NEW Role
            Dim newFct = New UserFunctions
            ' This must run after mSysRef is read back, because the sync needs the new role's key.
            newFct.SyncRoleFunctions(mSysRef)
            newFct = Nothing

        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "UserRole: Insert")
            Throw
        End Try

        Return mSysRef

    End Function
    ''' <summary>
    ''' Sends the current description for mSysRef, so the role must have been loaded or inserted
    ''' first. Errors are logged and rethrown.
    ''' </summary>
    Public Function Update() As Integer
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRole_Update"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "RoleDescription", DbType.String, mRoleDescription)
            db.AddInParameter(dbCommand, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            db.AddInParameter(dbCommand, "SysRef", DbType.Int32, mSysRef)
            SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, db, dbCommand)
        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "UserRole: Update")
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Errors are logged and swallowed. mSysRef and the other in-memory values stay unchanged after
    ''' the delete.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRole_Delete"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "SysRef", DbType.Int32, mSysRef)
            SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, db, dbCommand)
        Catch ex As Exception
            Dim cErr = New ErrorLogger()
            cErr.ErrorLog(ex, "UserRole: Delete")
        End Try

    End Sub


    Public Function GetUserRoleRights(inParentFunction As String, inFunctionID As String, Optional inFunctionDescript As String = Nothing, Optional inDefaultHasRights As Boolean = False) As Boolean

        Try
            Dim ds As DataSet
            Dim db As Database
            Dim dbCommand As DbCommand
            Dim sSQLCmd As String
            db = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sSQLCmd = "sp_UserRoles_GetRights_forFunction"
            dbCommand = db.GetStoredProcCommand(sSQLCmd)
            db.AddInParameter(dbCommand, "SysRef", DbType.Int32, SysRef)
            ' Both lookup keys are trimmed, so for example " Sales " and "Sales" match the same
            ' function here.
            db.AddInParameter(dbCommand, "ParentFunction", DbType.String, inParentFunction.Trim)
            db.AddInParameter(dbCommand, "FunctionID", DbType.String, inFunctionID.Trim)

            ds = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, db, dbCommand, Nothing)

            Dim foundOK As Boolean = False
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    'we have a hit!
                    Dim tmprow As DataRow
                    tmprow = ds.Tables(0).Rows(0)
                    ' The Allow column of the first returned row decides the answer.
                    GetUserRoleRights = tmprow("Allow")
                    foundOK = True

                Else
                    'not found, so add to DB

                End If
            End If
            ' On a miss the function is registered if needed and synced into every role. This call
            ' returns inDefaultHasRights, and the next call finds the synced row.
            If foundOK = False Then
                Dim tmpUserFunction As New UserFunctions
                tmpUserFunction.LoadForFunctionID(inParentFunction, inFunctionID)
                ' A SysRef of zero or less after the lookup is treated as "no such function
                ' registered".
                If tmpUserFunction.SysRef <= 0 Then
                    'if  not there, then add it
                    tmpUserFunction.FunctionID = inFunctionID
                    tmpUserFunction.ParentFunction = inParentFunction
                    ' For example, ParentFunction "Sales " with FunctionID "Edit" and no
                    ' description gives "Sales - Edit". A String compared with Nothing also
                    ' matches "", so an empty description gets the generated text as well.
                    tmpUserFunction.FunctionDescription = IIf(inFunctionDescript = Nothing, inParentFunction.Trim & " - " & inFunctionID, inFunctionDescript)
                    tmpUserFunction.PerUser = False
                    Call tmpUserFunction.Insert()
                End If

                Dim dt As New DataTable
                dt = GetList("sp_UserRoles_getList")
                For Each tmpRow As DataRow In dt.Rows
                    ' Each role's SysRef from the list is synced with the new or existing
                    ' function, passing inDefaultHasRights.
                    tmpUserFunction.SyncRoleFunctions(tmpRow("SysRef"), inDefaultHasRights)
                Next
                GetUserRoleRights = inDefaultHasRights
            End If
        Catch ex As Exception
            Dim cErr As New ErrorLogger
            cErr.ErrorLog(ex, "UserFunctions: GetUserRoleRights")
            ' Any failure during the check or the registration denies the right.
            GetUserRoleRights = False
        End Try

    End Function


End Class
