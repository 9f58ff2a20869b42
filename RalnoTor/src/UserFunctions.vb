' Loads a tree of user functions (permission entries) through stored procedures, and keeps their
' role and user membership records in step. Load, LoadForFunctionID or LoadRoot fill one node from
' the first row returned and hand it to LoadVars. LoadVars then fills SubFunctions, either from
' the role sub-list or the user sub-list depending on the node's PerUser flag. Each child is built
' through LoadVars as well, so the whole branch loads depth-first in a single call.
' SyncRoleFunctions and SyncUserFunctions add missing membership rows with a default Allow value,
' and UpdateUserRoleFuncMem changes Allow on one existing membership row.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Public Class UserFunctions
    Inherits BRIVOBEXBaseClass

    Dim dbConn As OleDbConnection
    Dim dbAdap As OleDbDataAdapter
    Dim dbComm As OleDbCommand
    Dim mSysRef As Integer
    Dim mFunctionDescription As String
    Dim mFunctionID As String
    Dim mParentFunction As String
    Dim mParentFunction_Sysref As Integer
    ''' <summary>
    ''' Child nodes of this function. Each sub-list load clears this list first, so reloading
    ''' replaces the children rather than adding to them.
    ''' </summary>
    Dim mSubFunctions As New List(Of UserFunctions)
    ''' <summary>
    ''' Starts False, so a row whose PerUser is null is handled through the role sub-list.
    ''' </summary>
    Dim mPerUser As Boolean = False
    ''' <summary>
    ''' Allow and MembershipSysRef are only filled on nodes created as children by the sub-list
    ''' loaders. A node loaded directly keeps the defaults, False and 0.
    ''' </summary>
    Dim mAllow As Boolean
    Dim mMembershipSysRef As Integer

    ''' <summary>
    ''' Set only as the last step of LoadVars, after the whole subtree has been requested.
    ''' </summary>
    Dim mLoaded As Boolean

    Public Property SysRef() As Integer
        Get
            SysRef = mSysRef
        End Get
        Set(ByVal Value As Integer)
            mSysRef = Value
        End Set
    End Property
    Public Property FunctionDescription() As String
        Get
            FunctionDescription = mFunctionDescription
        End Get
        Set(ByVal Value As String)
            mFunctionDescription = Value
        End Set
    End Property
    Public Property FunctionID() As String
        Get
            FunctionID = mFunctionID
        End Get
        Set(ByVal Value As String)
            mFunctionID = Value
        End Set
    End Property
    Public Property ParentFunction() As String
        Get
            ParentFunction = mParentFunction
        End Get
        Set(ByVal Value As String)
            mParentFunction = Value
        End Set
    End Property
    Public Property ParentFunction_Sysref() As Integer
        Get
            ParentFunction_Sysref = mParentFunction_Sysref
        End Get
        Set(ByVal Value As Integer)
            mParentFunction_Sysref = Value
        End Set
    End Property
    Public Property SubFunctions() As List(Of UserFunctions)
        Get
            SubFunctions = mSubFunctions
        End Get
        Set(ByVal value As List(Of UserFunctions))
            mSubFunctions = value
        End Set
    End Property
    Public Property PerUser() As Boolean
        Get
            PerUser = mPerUser
        End Get
        Set(ByVal Value As Boolean)
            mPerUser = Value
        End Set
    End Property
    Public Property Allow() As Boolean
        Get
            Allow = mAllow
        End Get
        Set(ByVal Value As Boolean)
            mAllow = Value
        End Set
    End Property
    Public Property MembershipSysRef() As Integer
        Get
            MembershipSysRef = mMembershipSysRef
        End Get
        Set(ByVal Value As Integer)
            mMembershipSysRef = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the Boolean flag through an Integer. By VB conversion, a completed load reads as -1
    ''' and any other state reads as 0.
    ''' </summary>
    Public ReadOnly Property Loaded() As Integer
        Get
            Loaded = mLoaded
        End Get
    End Property

    ''' <summary>
    ''' Loads the function with the given SysRef, and its subtree, optionally for a date. Returns
    ''' True only when the first table has at least one row. With no table or no row, it returns
    ''' False and leaves the fields unchanged.
    ''' </summary>
    Function Load(ByVal inSysRef As Integer, Optional ByVal inValidDate As Date = Nothing) As Boolean
        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myDS As DataSet
            Dim myRow As DataRow
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunction_load"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "SysRef", DbType.Int32, inSysRef)
            ' An omitted Date parameter equals Date's default value, so a call such as Load(5)
            ' sends ValidDate as DBNull. Any real date is passed through as given.
            If inValidDate = Nothing Then
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, inValidDate)
            End If
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                If myDS.Tables(0).Rows.Count > 0 Then
                    myRow = myDS.Tables(0).Rows(0)
                    ' The subtree load receives the same valid date. No role or user reference is
                    ' given here, so LoadVars uses its default of -1 for the sub-list queries.
                    LoadVars(myRow, inValidDate)
                    Load = True
                Else
                    Load = False
                End If
            Else
                Load = False
            End If
        Catch ex As Exception
            ' Any exception is logged and the result is False. Fields that LoadVars assigned
            ' before the failure keep their new values.
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: Load", "")
            Load = False
        End Try
    End Function

    ''' <summary>
    ''' Finds a function by its parent name and FunctionID rather than by SysRef, using only the
    ''' first row returned.
    ''' </summary>
    Function LoadForFunctionID(ByVal inParentFunction As String, ByVal inFunctionID As String) As Boolean
        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myDS As DataSet
            Dim myRow As DataRow
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_FindFor_FunctionID"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "ParentFunction", DbType.String, inParentFunction)
            mySQLDB.AddInParameter(myCMD, "FunctionID", DbType.String, inFunctionID)
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                If myDS.Tables(0).Rows.Count > 0 Then
                    myRow = myDS.Tables(0).Rows(0)
                    ' No valid date is passed here, so the subtree queries send ValidDate as
                    ' DBNull and use -1 as the role or user reference.
                    LoadVars(myRow)
                    LoadForFunctionID = True
                Else
                    LoadForFunctionID = False
                End If
            Else
                LoadForFunctionID = False
            End If
        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: Load", "")
            LoadForFunctionID = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the root node. SysRef is sent as DBNull, so which row comes back depends on the
    ''' procedure itself. The rest of the flow is the same as in Load.
    ''' </summary>
    Function LoadRoot(Optional ByVal inValidDate As Date = Nothing) As Boolean
        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myDS As DataSet
            Dim myRow As DataRow
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunction_loadRoot"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "SysRef", DbType.Int32, DBNull.Value)
            If inValidDate = Nothing Then
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, inValidDate)
            End If
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                If myDS.Tables(0).Rows.Count > 0 Then
                    myRow = myDS.Tables(0).Rows(0)
                    LoadVars(myRow, inValidDate)
                    LoadRoot = True
                Else
                    LoadRoot = False
                End If
            Else
                LoadRoot = False
            End If
        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: Load", "")
            LoadRoot = False
        End Try
    End Function

    ''' <summary>
    ''' Copies one result row into this node, then loads its children. inSysRef is the role or user
    ''' reference passed to the child query. It is -1 when the caller gives none.
    ''' </summary>
    Sub LoadVars(ByVal tmpRow As DataRow, Optional ByVal inValidDate As Date = Nothing, Optional inSysRef As Integer = -1)
        SysRef = tmpRow("SysRef")
        FunctionDescription = tmpRow("FunctionDescription")
        FunctionID = tmpRow("FunctionID")
        ' A null or empty parent name is stored as "Root". OrElse skips the string comparison when
        ' the value is DBNull.
        ParentFunction = IIf(tmpRow("ParentFunction") Is DBNull.Value OrElse tmpRow("ParentFunction") = "", "Root", tmpRow("ParentFunction"))
        ' A null PerUser column counts as False.
        Me.PerUser = IIf(tmpRow("PerUser") Is DBNull.Value, False, tmpRow("PerUser"))
        ' The node's own PerUser flag picks the child query, and both queries get the same
        ' inSysRef. Each child runs LoadVars again with that reference, so recursion ends only
        ' when a query returns no rows.
        If Not Me.PerUser Then
            LoadRoleSubFunctions(FunctionID, inSysRef, inValidDate)
        Else
            LoadUserSubFunctions(FunctionID, inSysRef, inValidDate)
        End If
        ' Set only after the sub-list load returns. The sub-list loaders catch their own
        ' exceptions, so a failed child query still marks the node as loaded.
        mLoaded = True
    End Sub

    ''' <summary>
    ''' Fills SubFunctions with the children of inParentFunction as seen for one user reference,
    ''' optionally at a date. Each child carries its own Allow flag and membership key.
    ''' </summary>
    Sub LoadUserSubFunctions(ByVal inParentFunction As String, ByVal inUserSysref As Integer, Optional ByVal inValidDate As Date = Nothing)
        ' Cleared before the Try, so the list is empty or partial if the query or a row fails.
        SubFunctions.Clear()
        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myDS As DataSet
            Dim myRow As DataRow
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_GetSubList_for_Users"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "ParentFunction", DbType.String, inParentFunction)
            mySQLDB.AddInParameter(myCMD, "User_SysRef", DbType.Int32, inUserSysref)
            If inValidDate = Nothing Then
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, inValidDate)
            End If
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                If myDS.Tables(0).Rows.Count > 0 Then
                    ' Each row becomes a new node whose LoadVars recurses with the same user
                    ' reference and date. Grandchildren therefore use that reference too.
                    For Each myRow In myDS.Tables(0).Rows
                        Dim mySUF As New UserFunctions
                        mySUF.LoadVars(myRow, inValidDate, inUserSysref)
                        ' Read straight from the row after the subtree is loaded. A DBNull here
                        ' throws into the Catch, and nodes added before that row stay in the list.
                        mySUF.Allow = myRow("Allow")
                        mySUF.MembershipSysRef = myRow("MembershipSysRef")
                        SubFunctions.Add(mySUF)
                        mySUF = Nothing
                    Next
                End If
            End If
        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: LoadUserSubFunctions", "")
        End Try
    End Sub

    ''' <summary>
    ''' Role counterpart of LoadUserSubFunctions. It uses the role sub-list procedure and passes
    ''' inRoleSysref as UserRole_SysRef.
    ''' </summary>
    Sub LoadRoleSubFunctions(ByVal inParentFunction As String, ByVal inRoleSysref As Integer, Optional ByVal inValidDate As Date = Nothing)
        SubFunctions.Clear()
        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myDS As DataSet
            Dim myRow As DataRow
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_GetSubList_for_UserRoles"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "ParentFunction", DbType.String, inParentFunction)
            mySQLDB.AddInParameter(myCMD, "UserRole_SysRef", DbType.Int32, inRoleSysref)
            If inValidDate = Nothing Then
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                mySQLDB.AddInParameter(myCMD, "ValidDate", DbType.DateTime, inValidDate)
            End If
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                If myDS.Tables(0).Rows.Count > 0 Then
                    For Each myRow In myDS.Tables(0).Rows
                        Dim mySUF As New UserFunctions
                        ' The role reference is passed down, so the whole branch below is read for
                        ' the same role.
                        mySUF.LoadVars(myRow, inValidDate, inRoleSysref)
                        mySUF.Allow = myRow("Allow")
                        mySUF.MembershipSysRef = myRow("MembershipSysRef")
                        SubFunctions.Add(mySUF)
                        mySUF = Nothing
                    Next
                End If
            End If
        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: LoadSubFunctions", "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves a new function from the current field values, then stores the SysRef the procedure
    ''' returns. ParentFunction is sent as held, which for a loaded node may be the "Root" text set
    ''' by LoadVars.
    ''' </summary>
    Sub Insert()

        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_Insert"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "FunctionDescription", DbType.String, mFunctionDescription)
            mySQLDB.AddInParameter(myCMD, "FunctionID", DbType.String, mFunctionID)
            mySQLDB.AddInParameter(myCMD, "ParentFunction", DbType.String, mParentFunction)

            mySQLDB.AddInParameter(myCMD, "PerUser", DbType.Boolean, mPerUser)
            ' Records the current logged-in user with the insert.
            mySQLDB.AddInParameter(myCMD, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            ' Declared as an output parameter so the new key can be read back after execution.
            mySQLDB.AddOutParameter(myCMD, "SysRef", DbType.Int32, mSysRef)

            SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, mySQLDB, myCMD)
            ' Read only after the command runs. If anything throws, mSysRef keeps its earlier
            ' value.
            mSysRef = mySQLDB.GetParameterValue(myCMD, "SysRef")

        Catch ex As Exception
            ' Failures are logged only, and the caller receives no signal.
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: Insert", "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the role has a membership row for every function that is not per-user. Missing
    ''' rows are added with Allow set to inDefaultHasRights. Existing rows are left as they are, so
    ''' running it again adds nothing new.
    ''' </summary>
    Sub SyncRoleFunctions(ByVal inRoleSysRef As Integer, Optional inDefaultHasRights As Boolean = False)
        Dim mySQLDB As Database
        Dim myCMD As System.Data.Common.DbCommand
        Dim myRow As DataRow
        Dim myQuery As String

        Try
            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_GetFullList_for_UserRoles"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "UserRole_SysRef", DbType.Int32, inRoleSysRef)
            ' Runs the role's assigned-function query. The code only continues when at least one
            ' table comes back, even if that table is empty.
            If SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing).Tables.Count > 0 Then
                Dim myTable As New DataTable
                ' The full function list is the source side of the comparison. Each of its rows is
                ' checked against the role's assignments.
                myTable = GetList("sp_UserFunctions_getFullList")
                For Each myRow In myTable.Rows
                    Dim foundFunction As Boolean = False
                    ' Skips per-user functions, treating a null PerUser as False, so only
                    ' role-level functions are synced here.
                    If Not IIf(myRow("PerUser") Is DBNull.Value, False, myRow("PerUser")) Then
                        ' Look for ParentFunction and FunctionID to see if a record has been allocated to the role
                        Dim myNewRows() As DataRow = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing).Tables(0).Select("ParentFunction = '" & myRow("ParentFunction").ToString().Replace("'", "''") & "'" & " and FunctionID = '" & myRow("FunctionID").ToString().Replace("'", "''") & "'")
                        ' The filter above runs the role query again for each row. It matches on
                        ' both ParentFunction and FunctionID, with single quotes doubled for the
                        ' DataTable expression syntax, so FunctionID Cust'Edit becomes
                        ' 'Cust''Edit'. Any match means the role already has the function.
                        If myNewRows.Length > 0 Then
                            foundFunction = True
                        End If
                        If foundFunction = False Then   ' Does NOT Exist so UserFunctions does not contains the PK, so insert default record
                            ' Each insert has its own Try, so one failed insert is logged and the
                            ' loop moves on to the next function.
                            Try
                                Dim mySQLDB2 As Database
                                Dim myCMD2 As System.Data.Common.DbCommand
                                Dim myQuery2 As String

                                mySQLDB2 = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

                                myQuery2 = "sp_UserRoleFunction_Membership_Insert"
                                myCMD2 = mySQLDB2.GetStoredProcCommand(myQuery2)
                                mySQLDB2.AddInParameter(myCMD2, "FK_SysRef", DbType.Int32, inRoleSysRef)
                                mySQLDB2.AddInParameter(myCMD2, "UserFunction_SysRef", DbType.Int32, myRow("SysRef"))
                                ' The new membership starts with the caller's default right, which
                                ' is False unless stated otherwise.
                                mySQLDB2.AddInParameter(myCMD2, "Allow", DbType.Boolean, inDefaultHasRights)
                                ' "UserRole" marks this membership as belonging to a role.
                                ' SyncUserFunctions writes "User" into the same procedure.
                                mySQLDB2.AddInParameter(myCMD2, "FK_TableRef", DbType.String, "UserRole")
                                mySQLDB2.AddInParameter(myCMD2, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)

                                SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, mySQLDB2, myCMD2)
                            Catch ex As Exception
                                Dim myErr As New ErrorLogger
                                myErr.ErrorLog(ex, "UserRoleFunction_Membership: Insert", "")
                            End Try
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: SyncFunctions", "")
        End Try
    End Sub
    ''' <summary>
    ''' User counterpart of SyncRoleFunctions. It only handles functions flagged PerUser and adds
    ''' the missing membership rows for one user.
    ''' </summary>
    Sub SyncUserFunctions(ByVal inUserSysRef As Integer, Optional inDefaultHasRights As Boolean = False)
        Dim mySQLDB As Database
        Dim myCMD As System.Data.Common.DbCommand
        Dim myDS As DataSet
        Dim myRow As DataRow
        Dim myQuery As String

        Try
            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserFunctions_GetFullList_for_Users"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "User_SysRef", DbType.Int32, inUserSysRef)
            ' Fetched once and reused for every lookup in the loop.
            myDS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, mySQLDB, myCMD, Nothing)
            If myDS.Tables.Count > 0 Then
                Dim myTable As New DataTable
                myTable = GetList("sp_UserFunctions_getFullList")
                For Each myRow In myTable.Rows
                    Dim foundFunction As Boolean = False
                    ' Only functions with PerUser set are handled. A null PerUser counts as False,
                    ' so those rows are skipped here and left to role sync.
                    If IIf(myRow("PerUser") Is DBNull.Value, False, myRow("PerUser")) Then
                        ' Look for ParentFunction and FunctionID to see if a record has been allocated to the User
                        Dim myNewRows() As DataRow = myDS.Tables(0).Select("ParentFunction = '" & myRow("ParentFunction").ToString().Replace("'", "''") & "'" & " and FunctionID = '" & myRow("FunctionID").ToString().Replace("'", "''") & "'")
                        ' A match on both ParentFunction and FunctionID means the user already has
                        ' a membership row for this function.
                        If myNewRows.Length > 0 Then
                            foundFunction = True
                        End If
                        If foundFunction = False Then   ' Does NOT Exist so UserFunctions does not contains the PK, so insert default record
                            ' An insert failure is logged and the loop continues with the
                            ' remaining functions.
                            Try
                                Dim mySQLDB2 As Database
                                Dim myCMD2 As System.Data.Common.DbCommand
                                Dim myQuery2 As String

                                mySQLDB2 = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

                                myQuery2 = "sp_UserRoleFunction_Membership_Insert"
                                myCMD2 = mySQLDB2.GetStoredProcCommand(myQuery2)
                                mySQLDB2.AddInParameter(myCMD2, "FK_SysRef", DbType.Int32, inUserSysRef)
                                mySQLDB2.AddInParameter(myCMD2, "UserFunction_SysRef", DbType.Int32, myRow("SysRef"))
                                mySQLDB2.AddInParameter(myCMD2, "Allow", DbType.Boolean, inDefaultHasRights)
                                ' The same membership procedure as role sync. Here FK_SysRef is a
                                ' user reference, tagged as "User".
                                mySQLDB2.AddInParameter(myCMD2, "FK_TableRef", DbType.String, "User")
                                mySQLDB2.AddInParameter(myCMD2, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)

                                SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, mySQLDB2, myCMD2)
                            Catch ex As Exception
                                Dim myErr As New ErrorLogger
                                myErr.ErrorLog(ex, "UserRoleFunction_Membership: Insert", "")
                            End Try
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserFunctions: SyncFunctions", "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets Allow on a single membership row, identified by its SysRef, and records the current
    ''' user with the change. Any failure is logged and not passed back to the caller.
    ''' </summary>
    Sub UpdateUserRoleFuncMem(ByVal inMemSysRef As Integer, ByVal inAllow As Boolean)

        Try
            Dim mySQLDB As Database
            Dim myCMD As System.Data.Common.DbCommand
            Dim myQuery As String

            mySQLDB = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)

            myQuery = "sp_UserRoleFunction_Membership_Update"
            myCMD = mySQLDB.GetStoredProcCommand(myQuery)
            mySQLDB.AddInParameter(myCMD, "SysRef", DbType.Int32, inMemSysRef)
            mySQLDB.AddInParameter(myCMD, "Allow", DbType.Boolean, inAllow)
            mySQLDB.AddInParameter(myCMD, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)

            SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, mySQLDB, myCMD)
        Catch ex As Exception
            Dim myErr As New ErrorLogger
            myErr.ErrorLog(ex, "UserRoleFunction_Membership: Update", "")
        End Try
    End Sub
End Class
