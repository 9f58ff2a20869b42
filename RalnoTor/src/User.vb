Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.OleDb
''' <summary>
''' Represents one user record: the fields of one row, the user's role and the user's function list.
''' It reads and writes through stored procedures on the default database and records the current
''' logged-in user's SysRef as the actor on inserts, updates and role-membership inserts and
''' updates. Load, LoadSubagentUser and ExistsByName all fill the object through LoadVars.
''' </summary>
Public Class User
    Inherits BRIVOBEXBaseClass
    Private dbConn As OleDbConnection
    Private dbAdap As OleDbDataAdapter
    Private dbComm As OleDbCommand
#Region "Variables / Constructor"
    'Variables 
    Private mSysRef As Integer = -1
    Private mUserName As String = ""
    Private mFullName As String = ""
    Private mPassword As String = ""
    Private mEmail As String = ""
    Private mLastLoginDate As Date

    ''' <summary>
    ''' Set only by the constructor. When True, LoadVars reads the IsSubAgent and sysagent_sysref
    ''' columns, and Insert and Update send the isSubAgent and sysagent_sysref parameters. When
    ''' False, those columns and parameters are not used at all.
    ''' </summary>
    Public mHasSubagentFunctionality As Boolean = False
    ''' <summary>
    ''' Filled only from the Online column in LoadVars, which is why IsOnline has no setter; the
    ''' value is only as current as the last load.
    ''' </summary>
    Private mIsOnline As Boolean = False
    Private mIsSubAgent As Boolean
    ''' <summary>
    ''' Holds the agent reference as text. The constructor and LoadVars store -1 here when there is
    ''' no agent, and Insert and Update pass it as an Int32 parameter.
    ''' </summary>
    Private mSubAgent_sysref As String

    ''' <summary>
    ''' LoadUserRole replaces this instance only when a role row comes back; otherwise the instance
    ''' from construction or an earlier load stays in place.
    ''' </summary>
    Private mRole As New UserRole
    Private mRoleDesc As String
    ''' <summary>
    ''' LoadFunctions clears and refills this list in place, so any list assigned through the
    ''' Functions setter is emptied on the next load.
    ''' </summary>
    Private mFunctions As New List(Of UserFunctions)
    ''' <summary>
    ''' False after construction and True once LoadVars has completed every step, including the role
    ''' and function loads.
    ''' </summary>
    Private mLoaded As Boolean

#End Region
#Region "Properties"
    'Properties Get/Let(SET)
    Public Property SysRef() As Integer
        Get
            Return mSysRef
        End Get
        Set(ByVal Value As Integer)
            mSysRef = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
    Public Property FullName() As String
        Get
            Return mFullName
        End Get
        Set(ByVal Value As String)
            mFullName = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return mPassword
        End Get
        Set(ByVal Value As String)
            mPassword = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return mEmail
        End Get
        Set(ByVal Value As String)
            mEmail = Value
        End Set
    End Property
    Public Property LastLoginDate() As Date
        Get
            Return mLastLoginDate
        End Get
        Set(ByVal Value As Date)
            mLastLoginDate = Value
        End Set
    End Property
    Public Property IsSubAgent() As Boolean
        Get
            Return mIsSubAgent
        End Get
        Set(ByVal Value As Boolean)
            mIsSubAgent = Value
        End Set
    End Property
    Public Property SubAgent_sysref() As String
        Get
            Return mSubAgent_sysref
        End Get
        Set(ByVal Value As String)
            mSubAgent_sysref = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only because the value mirrors the database's Online column as read by LoadVars.
    ''' </summary>
    Public ReadOnly Property IsOnline() As Boolean
        Get
            Return mIsOnline
        End Get
    End Property
    Public Property Role() As UserRole
        Get
            Return mRole
        End Get
        Set(ByVal Value As UserRole)
            mRole = Value
        End Set
    End Property
    Public Property RoleDesc() As String
        Get
            Return mRoleDesc
        End Get
        Set(ByVal Value As String)
            mRoleDesc = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list rather than a copy, so callers that add to or clear it change this
    ''' object's state directly.
    ''' </summary>
    Public Property Functions() As List(Of UserFunctions)
        Get
            Return mFunctions
        End Get
        Set(ByVal Value As List(Of UserFunctions))
            mFunctions = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Resets every field through its property, using the same defaults that LoadVars applies to
    ''' null columns: -1 for SysRef and the agent reference, and 1/1/1900 for the last login. The
    ''' flag passed here decides, for the object's whole life, whether the sub-agent columns and
    ''' parameters take part.
    ''' </summary>
    Public Sub New(Optional inHasSubagentFunctionality As Boolean = False)
        SysRef = -1
        UserName = ""
        FullName = ""
        Password = ""
        Email = ""
        LastLoginDate = #1/1/1900#
        IsSubAgent = False
        ' The integer -1 is converted implicitly to the text "-1" because the property is a
        ' String.
        SubAgent_sysref = -1
        mHasSubagentFunctionality = inHasSubagentFunctionality
        mLoaded = False
    End Sub

    ''' <summary>
    ''' Calls sp_Users_load for one SysRef, and fills this object from the first row of the first
    ''' table when that row exists. Returns True only in that case. If there is no table, no row, or
    ''' any exception (including one thrown inside LoadVars), the exception is logged and the result
    ''' is False, and the fields may be partly filled.
    ''' </summary>
    Public Function Load(inSysRef As Integer, Optional inValidDate As Date = #12:00:00 AM#, Optional inLoadFunctions As Boolean = True) As Boolean
        Try
            Dim ds As New DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_Users_load"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, inSysRef)
            ' The default #12:00:00 AM# is Date's zero value. It means "no date given" and is sent
            ' as DBNull so that the procedure decides which records are valid; any other date is
            ' passed through.
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim tmpRow As DataRow
                    tmpRow = ds.Tables(0).Rows(0)
                    ' LoadVars also loads the role and, when inLoadFunctions is True, the function
                    ' list, so a single Load can issue three procedure calls.
                    LoadVars(tmpRow, inValidDate, inLoadFunctions)
                    Return True
                Else
                    Return False
                End If
            End If

            ' Reached only when the dataset has no tables at all.
            Return False
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "Users: Load", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies one user row into the fields, then loads the role and optionally the functions.
    ''' SysRef and UserName have no DBNull check, so a null in either column throws here. The role
    ''' and function loads query by the SysRef assigned at the top, so that assignment must stay
    ''' first.
    ''' </summary>
    Public Sub LoadVars(tmpRow As DataRow, Optional inValidDate As Date = #12:00:00 AM#, Optional inLoadFunctions As Boolean = True)
        SysRef = tmpRow("SysRef")
        UserName = tmpRow("UserName")
        ' IIf evaluates both branches before choosing, which is harmless here because both
        ' branches are only column reads. The Object result is converted implicitly to String.
        FullName = IIf(tmpRow("FullName") Is DBNull.Value, "", tmpRow("FullName"))
        Password = IIf(tmpRow("PassWord") Is DBNull.Value, "", tmpRow("PassWord"))
        ' A null login date becomes 1/1/1900, the same value the constructor uses.
        LastLoginDate = IIf(tmpRow("LastLoginDate") Is DBNull.Value, #1/1/1900#, tmpRow("LastLoginDate"))
        mIsOnline = IIf(tmpRow("Online") Is DBNull.Value, False, tmpRow("Online"))
        ' With the flag off, a row that lacks the sub-agent columns still loads, and IsSubAgent
        ' and SubAgent_sysref keep the values they had before.
        If mHasSubagentFunctionality Then
            ' Unlike the columns around it, IsSubAgent is read with no DBNull check, so a null
            ' value throws when converted to Boolean.
            IsSubAgent = tmpRow("IsSubAgent")
            SubAgent_sysref = IIf(tmpRow("sysagent_sysref") Is DBNull.Value, -1, tmpRow("sysagent_sysref"))
        End If

        ' Must come after SysRef is set because LoadUserRole sends SysRef as Users_SysRef.
        Me.LoadUserRole(inValidDate, inLoadFunctions)
        ' When no role row was found, this copies the description of whatever Role instance was
        ' already in place.
        Me.RoleDesc = Me.Role.RoleDescription

        If inLoadFunctions Then
            Me.LoadFunctions(inValidDate)
        End If
        ' Only reached if the role and function loads return normally; both of them catch and log
        ' their own errors, so it is still reached when those loads fail.
        mLoaded = True
    End Sub

    ''' <summary>
    ''' Fetches the user's role through sp_UserRoles_GetList_for_User and keeps only the first row.
    ''' Errors are logged and swallowed, so LoadVars carries on with the previous Role when this
    ''' call fails.
    ''' </summary>
    Private Sub LoadUserRole(Optional inValidDate As Date = #12:00:00 AM#, Optional inLoadFunctions As Boolean = True)
        Try
            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_UserRoles_GetList_for_User"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "Users_SysRef", DbType.Int32, SysRef)
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim objRow As DataRow = ds.Tables(0).Rows(0)

                    ' A fresh UserRole keeps values from an earlier role out of the result before
                    ' LoadVars fills it.
                    Role = New UserRole
                    Role.LoadVars(objRow, inValidDate, inLoadFunctions)
                End If
            End If
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: LoadRole", "")
        End Try
    End Sub

    ''' <summary>
    ''' Creates the user row and returns the new SysRef, which it reads from the SysRef output
    ''' parameter. The scalar result of the execute call is ignored. Unlike Load and Delete, errors
    ''' are logged and then rethrown, so callers such as ExistsByName and InsertUserIfNotExists see
    ''' the failure.
    ''' </summary>
    Public Function Insert() As Integer
        Try

            Dim myConn As Database
            Dim myComm As System.Data.Common.DbCommand
            Dim sql As String
            myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sql = "sp_Users_Insert"
            myComm = myConn.GetStoredProcCommand(sql)
            myConn.AddInParameter(myComm, "UserName", DbType.String, mUserName)
            myConn.AddInParameter(myComm, "FullName", DbType.String, mFullName)
            myConn.AddInParameter(myComm, "password", DbType.String, mPassword)
            ' These two parameters are only added when the object was built with sub-agent
            ' support, so which parameter set the procedure receives depends on the constructor
            ' flag.
            If mHasSubagentFunctionality Then
                myConn.AddInParameter(myComm, "isSubAgent", DbType.Boolean, mIsSubAgent)
                myConn.AddInParameter(myComm, "sysagent_sysref", DbType.Int32, mSubAgent_sysref)
            End If
            ' LoggedUser.CurrentUser must be set before this call; its SysRef is recorded as the
            ' user performing the insert.
            myConn.AddInParameter(myComm, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            myConn.AddOutParameter(myComm, "SysRef", DbType.Int32, 32)
            BRIVOBEXBaseClass.SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, myConn, myComm)

            ' The output value is converted implicitly to Integer and becomes this object's
            ' identity for Update, Delete and the role-membership calls.
            mSysRef = myConn.GetParameterValue(myComm, "SysRef")
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: Insert", "")
            Throw
        End Try

        Return mSysRef
    End Function

    ''' <summary>
    ''' Sends the same field set as Insert, with SysRef as an input that identifies the row. A
    ''' SysRef of -1 means the object was never inserted or loaded. Errors are logged and rethrown.
    ''' </summary>
    Public Sub Update()
        Try
            Dim myConn As Database
            Dim myComm As System.Data.Common.DbCommand
            Dim sql As String
            myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sql = "sp_Users_Update"
            myComm = myConn.GetStoredProcCommand(sql)
            myConn.AddInParameter(myComm, "UserName", DbType.String, mUserName)
            myConn.AddInParameter(myComm, "FullName", DbType.String, mFullName)
            myConn.AddInParameter(myComm, "password", DbType.String, mPassword)
            If mHasSubagentFunctionality Then
                myConn.AddInParameter(myComm, "isSubAgent", DbType.Boolean, mIsSubAgent)
                myConn.AddInParameter(myComm, "sysagent_sysref", DbType.Int32, mSubAgent_sysref)
            End If
            myConn.AddInParameter(myComm, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, mSysRef)
            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myConn, myComm)
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: Update", "")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by SysRef only. Errors are logged and swallowed, so callers get no signal of
    ''' failure, and the in-memory fields, SysRef included, are left unchanged either way.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim myConn As Database
            Dim myComm As System.Data.Common.DbCommand
            Dim sql As String
            myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sql = "sp_Users_Delete"
            myComm = myConn.GetStoredProcCommand(sql)
            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, mSysRef)
            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myConn, myComm)
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: Delete", "")
        End Try
    End Sub

    ''' <summary>
    ''' Links this user to a role through a membership row. The user needs a real SysRef from Insert
    ''' or Load first. The in-memory Role is not reloaded, so call Load again to see the change.
    ''' </summary>
    Public Sub InsertRoleForUser(inRole_sysref As Integer)
        Try
            Dim myconn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_UserRole_Membership_Insert"
            Dim myComm As System.Data.Common.DbCommand = myconn.GetStoredProcCommand(sql)

            myconn.AddInParameter(myComm, "UserRole_SysRef", DbType.Int32, inRole_sysref)
            myconn.AddInParameter(myComm, "Users_SysRef", DbType.Int32, Me.SysRef)
            myconn.AddInParameter(myComm, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)

            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myconn, myComm)
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: InsertRoleForUser", "")
        End Try
    End Sub
    ''' <summary>
    ''' Same parameters as InsertRoleForUser, sent to the membership update procedure. Errors are
    ''' logged and swallowed.
    ''' </summary>
    Public Sub UpdateRoleForUser(inRole_sysref As Integer)
        Try
            Dim myconn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_UserRole_Membership_Update"
            Dim myComm As System.Data.Common.DbCommand = myconn.GetStoredProcCommand(sql)

            myconn.AddInParameter(myComm, "UserRole_SysRef", DbType.Int32, inRole_sysref)
            myconn.AddInParameter(myComm, "Users_SysRef", DbType.Int32, Me.SysRef)
            myconn.AddInParameter(myComm, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)

            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myconn, myComm)
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: UpdateRoleForUser", "")
        End Try
    End Sub
    ''' <summary>
    ''' Removes the membership between this user and the given role. Unlike insert and update, no
    ''' acting-user parameter is sent.
    ''' </summary>
    Public Sub RemoveRoleForUser(inRole_sysref As Integer)
        Try
            Dim myconn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_UserRole_Membership_Delete"
            Dim myComm As System.Data.Common.DbCommand = myconn.GetStoredProcCommand(sql)

            myconn.AddInParameter(myComm, "UserRole_SysRef", DbType.Int32, inRole_sysref)
            myconn.AddInParameter(myComm, "Users_SysRef", DbType.Int32, Me.SysRef)

            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myconn, myComm)
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: RemoveRoleForUser", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first table from sp_Users_getList. Returns Nothing rather than an empty table
    ''' when there are no tables, no rows, or an error, so callers must check for Nothing before
    ''' reading rows.
    ''' </summary>
    Public Function ReturnList() As DataTable
        Try
            Dim myConn As Database
            Dim myComm As System.Data.Common.DbCommand
            Dim sql As String

            Dim ds As DataSet
            Dim myDataTable As DataTable


            myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sql = "sp_Users_getList"
            myComm = myConn.GetStoredProcCommand(sql)
            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim objRow As DataRow = ds.Tables(0).Rows(0)
                    myDataTable = ds.Tables(0)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If

            Return myDataTable
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "UserFunctions: ReturnList", "")

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up a user by login name and, as a side effect, loads the first match into this object.
    ''' A missing user whose name matches "BRIVOBEX" in any letter case is created on the spot, and
    ''' the call then reports True. Any exception is logged and gives False.
    ''' </summary>
    Public Function ExistsByName(inLoginName As String, Optional inValidDate As Date = #12:00:00 AM#) As Boolean
        Try
            Dim tmpDt As DataTable = New DataTable()
            ' The name is trimmed and each single quote is doubled before being placed inside the
            ' SQL literal; for example, "O'Neil " becomes 'O''Neil'.
            Dim strsql As String = "SELECT * FROM Users WHERE UserName = '" & inLoginName.Trim.Replace("'", "''") & "'"
            tmpDt = BRIVOBEXBaseClass.GetList2(strsql, Nothing, Nothing, False, 60, "", "SQL", Nothing, "ConnectionString")

            Dim isFound As Boolean = False
            If tmpDt.Rows.Count > 0 Then

                ' Passes the default date and False, so the role is loaded but the function list
                ' is not.
                Me.LoadVars(tmpDt.Rows(0), , False)
                isFound = True
                Return True

            End If


            ' Reached only when no row matched, because the found branch has already returned.
            If Not isFound Then
                ' The match ignores case, but the name stored is always the upper-case form.
                If inLoginName.ToUpper = "BRIVOBEX" Then

                    'Create the BRIVOBEX user if it cannot be found in the db
                    Me.UserName = "BRIVOBEX"
                    Me.Password = "brivobex"
                    ' Insert records LoggedUser.CurrentUser as the actor and rethrows on failure,
                    ' which the Catch below turns into False. Load then fetches the new row
                    ' together with its role and functions.
                    Dim newSysref As Integer = Me.Insert()
                    Me.Load(newSysref)

                    Return True
                End If

                Return False
            End If

        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "UserFunctions: ExistsByName", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks a password in plain text. For the user named exactly "BRIVOBEX", the input is
    ''' compared with the fixed literal in the code, and the stored Password is ignored. For every
    ''' other user, the input must equal the loaded Password, so the object must be loaded first.
    ''' </summary>
    Public Function ValidatePassword(inPassword As String) As Boolean
        If Me.UserName = "BRIVOBEX" Then
            If inPassword = "<MAINTENANCE_PASSWORD>" Then
                Return True
            Else
                Return False
            End If
        End If

        If inPassword = Me.Password Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Shared lookup that uses the same procedure and date handling as Load but returns only the
    ''' UserName column. A missing row, a result with no tables, and an exception all return the
    ''' same "&lt; User Not Found! &gt;" text, so callers cannot tell these cases apart.
    ''' </summary>
    Public Shared Function GetUserName(inSysRef As Integer, Optional inValidDate As Date = #12:00:00 AM#) As String

        Try
            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_Users_load"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, inSysRef)
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return ds.Tables(0).Rows(0).Item("UserName")
                Else
                    Return "< User Not Found! >"
                End If
            End If

            Return "< User Not Found! >"
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: GetUserName", "")
            Return "< User Not Found! >"
        End Try
    End Function

    ''' <summary>
    ''' Shared lookup that returns FullName, or UserName when FullName is blank after trimming. For
    ''' example, a FullName of "  " or a null FullName (ToString gives "") returns the UserName.
    ''' Every failure returns "&lt; User Not Found! &gt;".
    ''' </summary>
    Public Shared Function GetFullName(inSysRef As Integer, Optional inValidDate As Date = #12:00:00 AM#) As String

        Try
            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_Users_load"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, inSysRef)
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim tmpRow As DataRow
                    tmpRow = ds.Tables(0).Rows(0)

                    Return IIf(tmpRow("FullName").ToString.Trim = "", tmpRow("UserName"), tmpRow("FullName"))
                Else
                    Return "< User Not Found! >"
                End If
            End If

            Return "< User Not Found! >"
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "Users: GetFullName", "")
            Return "< User Not Found! >"
        End Try

    End Function


    ''' <summary>
    ''' Asks the procedure to record a login for this SysRef. LastLoginDate in memory is not updated
    ''' until the object is loaded again. Unlike RegisterLogoff, there is no check on SysRef before
    ''' the call.
    ''' </summary>
    Public Sub RegisterLoginDateTime()
        Try

            Dim myConn As Database
            Dim myComm As System.Data.Common.DbCommand
            Dim sql As String

            myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            sql = "sp_Users_Update_LoginDateTime"
            myComm = myConn.GetStoredProcCommand(sql)
            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, mSysRef)
            BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myConn, myComm)

        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: RegisterLoginDateTime", "")
        End Try
    End Sub

    ''' <summary>
    ''' Records a logoff in the database. Errors are logged and swallowed.
    ''' </summary>
    Public Sub RegisterLogoff()
        Try
            ' An object that was never saved or loaded still has SysRef -1, so no database call is
            ' made for it.
            If mSysRef > 0 Then
                Dim myConn As Database
                Dim myComm As System.Data.Common.DbCommand
                Dim sql As String

                myConn = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
                sql = "sp_Users_Update_Logoff"
                myComm = myConn.GetStoredProcCommand(sql)
                myConn.AddInParameter(myComm, "SysRef", DbType.Int32, mSysRef)
                BRIVOBEXBaseClass.SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, myConn, myComm)
            End If
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: RegisterLogoff", "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the user linked to a sub-agent reference through sp_Users_load_forSubagent. The
    ''' handling matches Load, and LoadVars runs with functions enabled by default.
    ''' </summary>
    Public Function LoadSubagentUser(inSubagent_SysRef As Integer, Optional inValidDate As Date = #12:00:00 AM#) As Boolean
        Try
            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_Users_load_forSubagent"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "Subagent_SysRef", DbType.Int32, inSubagent_SysRef)
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim tmpRow As DataRow
                    tmpRow = ds.Tables(0).Rows(0)
                    LoadVars(tmpRow, inValidDate)
                    Return True
                Else
                    Return False
                End If
            End If

            Return False
        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "User: Load for subagent", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the SysRef of the named user, inserting the user first if needed. When the user
    ''' exists, ExistsByName has already loaded that user into this object, so the existing SysRef
    ''' is returned. When ExistsByName fails and returns False, an insert is attempted anyway.
    ''' </summary>
    Public Function InsertUserIfNotExists(inUserName As String, Optional inFullName As String = "") As Integer
        If Not ExistsByName(inUserName) Then
            UserName = inUserName
            FullName = inFullName
            ' A new user gets an empty password, which ValidatePassword accepts only when the
            ' input is also empty.
            Password = ""
            SysRef = Insert()
        End If

        Return Me.SysRef
    End Function

#Region "Functions"
    ''' <summary>
    ''' Rebuilds the function list from sp_UserFunctions_GetParentList_for_Users for this SysRef.
    ''' The list is cleared before the Try, so an error leaves it empty or holding only the rows
    ''' added before the failure.
    ''' </summary>
    Public Sub LoadFunctions(Optional ByVal inValidDate As Date = #12:00:00 AM#)
        Functions.Clear()
        Try

            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_UserFunctions_GetParentList_for_Users"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "User_SysRef", DbType.Int32, SysRef)
            If inValidDate = #12:00:00 AM# Then
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, DBNull.Value)
            Else
                myConn.AddInParameter(myComm, "ValidDate", DbType.DateTime, inValidDate)
            End If

            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each objRow As DataRow In ds.Tables(0).Rows
                        Dim myObject = New UserFunctions
                        ' The user's SysRef is passed so that each UserFunctions item can load in
                        ' the context of this user.
                        myObject.LoadVars(objRow, inValidDate, SysRef)
                        ' Allow and MembershipSysRef are set after LoadVars, so these row values
                        ' override anything LoadVars assigned to them.
                        myObject.Allow = objRow("Allow")

                        myObject.MembershipSysRef = objRow("MembershipSysRef")

                        Functions.Add(myObject)
                        myObject = Nothing
                    Next
                End If
            End If

        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "UserFunctions: LoadSubFunctions", "")
        End Try

    End Sub

    ''' <summary>
    ''' Creates a function, if necessary,then returns true if user has rights for the inparentfunction->functionid
    ''' </summary>
    ''' <param name="inParentFunction"></param>
    ''' <param name="inFunctionID"></param>
    ''' <param name="inFunctionDescript"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserRights(inParentFunction As String, inFunctionID As String, Optional inFunctionDescript As String = Nothing, Optional inDefaultHasRights As Boolean = False) As Boolean
        ' When sp_Users_GetRights_forFunction returns a row, its Allow value is the answer.
        ' Otherwise the function is found or created, membership rows are synced for every user
        ' with inDefaultHasRights, and that default is returned. An exception returns False
        ' whatever the default is.
        Try

            'Does the relevant function exist in the brivobex_functions tbl?
            Dim ds As DataSet
            Dim myConn As Database = DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Dim sql As String = "sp_Users_GetRights_forFunction"
            Dim myComm As System.Data.Common.DbCommand = myConn.GetStoredProcCommand(sql)

            myConn.AddInParameter(myComm, "SysRef", DbType.Int32, SysRef)
            myConn.AddInParameter(myComm, "ParentFunction", DbType.String, inParentFunction.Trim)
            myConn.AddInParameter(myComm, "FunctionID", DbType.String, inFunctionID.Trim)


            ds = BRIVOBEXBaseClass.SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, myConn, myComm, Nothing)

            Dim isFound As Boolean = False
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim objRow As DataRow = ds.Tables(0).Rows(0)

                    isFound = True
                    ' The Allow column is converted implicitly to Boolean; a null value would
                    ' throw and end in the Catch, which returns False.
                    Return objRow("Allow")
                End If
            End If

            If Not isFound Then

                'Add the function to the db so that we can set permissions on it later
                Dim myFunction As UserFunctions = New UserFunctions

                ' After this lookup, a SysRef of zero or less is treated as "function not stored
                ' yet".
                myFunction.LoadForFunctionID(inParentFunction, inFunctionID)

                If myFunction.SysRef <= 0 Then

                    myFunction.FunctionID = inFunctionID
                    myFunction.ParentFunction = inParentFunction
                    ' In VB a String compared with Nothing is also equal to "", so both Nothing
                    ' and an empty description fall back to the generated text. For example, a
                    ' parent of " Orders " and an ID of "Edit" give "Orders - Edit".
                    myFunction.FunctionDescription = IIf(inFunctionDescript = Nothing, inParentFunction.Trim() & " - " & inFunctionID, inFunctionDescript)
                    myFunction.PerUser = True

                    myFunction.Insert()

                End If

                'Create membership entries for the function for all users, with default values
                Dim dt As DataTable = New DataTable
                Dim strSql As String = "sp_Users_getList"
                ' Fetches every user through the same procedure that ReturnList uses, so the sync
                ' below covers all users, not only this one.
                dt = BRIVOBEXBaseClass.GetList(strSql, Nothing, Nothing, 60, False, "", Nothing, "ConnectionString")

                For Each tmpRow As DataRow In dt.Rows
                    ' Runs once per user row and passes that user's SysRef together with the
                    ' default right.
                    myFunction.SyncUserFunctions(tmpRow("SysRef"), inDefaultHasRights)
                Next

                ' The caller gets the default for a function that had no rights row for this user,
                ' matching the value just synced.
                Return inDefaultHasRights
            End If

        Catch ex As Exception
            Dim mErr = New ErrorLogger
            mErr.ErrorLog(ex, "UserFunctions: GetUserRoleRights", "")
            Return False
        End Try
    End Function

#End Region

End Class
