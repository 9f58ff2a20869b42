' Stores one contact detail (a description and value linked to a row of another table through
' FK_SysRef and FK_TableRef) and moves it to and from the database through stored procedures. Load
' and LoadVars fill the fields from a returned row, and Insert and Update send them back, passing
' Comments only when mHasComments is set. LoadVars sets that flag from the row's columns, and the
' parameterless constructor sets it by probing the table. The two-argument constructor instead
' fills ContactDetailsList with one new object per row linked to the given parent. Each method
' that reaches the database, except CheckIfHasComments, logs exceptions through ErrorLogger; only
' Insert and Update rethrow, and only inside a caller's transaction.
Imports Infragistics.Win.UltraWinGrid
Imports RalnoTor

<Serializable()> Public Class ContactDetails
    Inherits RalnoTor.BRIVOBEXBaseClass

    Private mSysRef As Integer
    ''' <summary>
    ''' A value of -1 means no parent row is set; LoadVars also gets -1 as the NVL fallback for this
    ''' column.
    ''' </summary>
    Private mFK_SysRef As Integer = -1
    Private mFK_TableRef As String = ""
    Private mDescription As String = ""
    ''' <summary>
    ''' Decides whether Insert and Update send a Comments parameter at all, so it must match what
    ''' the stored procedures accept.
    ''' </summary>
    Private mHasComments As Boolean = False
    Private mComments As String = ""
    Private mValue As String = ""

    ''' <summary>
    ''' Filled only by the two-argument constructor; the items are separate objects, and this
    ''' instance's own fields stay unloaded.
    ''' </summary>
    Private mContactDetailsList As New List(Of ContactDetails)

    Private mLoaded As Boolean

    Public Property SysRef() As Integer
        Get
            Return mSysRef
        End Get
        Set(ByVal Value As Integer)
            mSysRef = Value
        End Set
    End Property
    Public Property FK_SysRef() As Integer
        Get
            Return mFK_SysRef
        End Get
        Set(ByVal Value As Integer)
            mFK_SysRef = Value
        End Set
    End Property
    Public Property FK_TableRef() As String
        Get
            Return mFK_TableRef
        End Get
        Set(ByVal Value As String)
            mFK_TableRef = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal Value As String)
            mDescription = Value
        End Set
    End Property
    Public Property HasComments() As Boolean
        Get
            Return mHasComments
        End Get
        Set(ByVal Value As Boolean)
            mHasComments = Value
        End Set
    End Property
    Public Property Comments() As String
        Get
            Return mComments
        End Get
        Set(ByVal Value As String)
            mComments = Value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return mValue
        End Get
        Set(ByVal Value As String)
            mValue = Value
        End Set
    End Property
    Public Property ContactDetailsList() As List(Of ContactDetails)
        Get
            Return mContactDetailsList
        End Get
        Set(ByVal Value As List(Of ContactDetails))
            mContactDetailsList = Value
        End Set
    End Property
    Public Property Loaded() As Boolean
        Get
            Return mLoaded
        End Get
        Set(ByVal Value As Boolean)
            mLoaded = Value
        End Set
    End Property


    ''' <summary>
    ''' Resets every field and then runs CheckIfHasComments, so even a blank object runs a query
    ''' against Contact_Details when it is constructed.
    ''' </summary>
    Public Sub New()
        mSysRef = -1
        mFK_SysRef = -1
        mFK_TableRef = ""
        mDescription = ""
        mComments = ""
        mValue = ""
        CheckIfHasComments()
        mLoaded = False
    End Sub

    ''' <summary>
    ''' Field initializers still apply here, but mSysRef has none, so it stays 0 rather than -1 and
    ''' Loaded stays False.
    ''' </summary>
    Public Sub New(ByVal inFkSysref As Integer, ByVal inFKTableRef As String)

        FindbyFkRef(inFkSysref, inFKTableRef)
    End Sub

    ''' <summary>
    ''' Runs sp_ContactDetail_Load_forFK and appends one ContactDetails per returned row. On an
    ''' exception the error is logged and the list keeps whatever rows were added before the
    ''' failure.
    ''' </summary>
    Private Sub FindbyFkRef(ByVal inFkSysref As Integer, ByVal inFKTableRef As String, Optional ByVal inValidDate As DateTime = Nothing)

        Try

            Dim cmdToExecute As Common.DbCommand
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim tmpCommand As String

            db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(RalnoTor.BRIVOBEXDefaultDB.Value)
            tmpCommand = "sp_ContactDetail_Load_forFK"
            cmdToExecute = db.GetStoredProcCommand(tmpCommand)

            db.AddInParameter(cmdToExecute, "FK_SysRef", DbType.Int32, inFkSysref)
            db.AddInParameter(cmdToExecute, "FK_TableRef", DbType.String, inFKTableRef)


            Dim dsToExecute As DataSet = SCLdbExecuteDataset(RalnoTor.SCLdbQueryType.StoredProcedure, db, cmdToExecute)


            If dsToExecute.Tables.Count > 0 AndAlso dsToExecute.Tables(0).Rows.Count > 0 Then
                For Each tmpRow As DataRow In dsToExecute.Tables(0).Rows
                    ' The parameterless constructor repeats the comment probe for every row, and
                    ' LoadVars then overwrites mHasComments from the row's own columns.
                    Dim t As New ContactDetails
                    t.LoadVars(tmpRow, DateTime.Now)
                    mContactDetailsList.Add(t)
                    t = Nothing
                Next
            End If

        Catch e As Exception

            Dim T As New ErrorLogger
            T.ErrorLog(e, "ContactDetail: FindbyFkRef", "")

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the procedure returns at least one row. With no rows, control falls
    ''' out of the Try and the function returns the default False without logging, which is the same
    ''' result as a logged exception.
    ''' </summary>
    Public Function Load(ByVal inSysRef As Integer, Optional ByVal inValidDate As DateTime = Nothing) As Boolean

        Try

            Dim cmdToExecute As Common.DbCommand
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim tmpCommand As String

            db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(RalnoTor.BRIVOBEXDefaultDB.Value)
            tmpCommand = "sp_ContactDetail_Load"
            cmdToExecute = db.GetStoredProcCommand(tmpCommand)

            db.AddInParameter(cmdToExecute, "SysRef", DbType.Int32, inSysRef)


            Dim dsToExecute As DataSet = SCLdbExecuteDataset(RalnoTor.SCLdbQueryType.StoredProcedure, db, cmdToExecute)


            If dsToExecute.Tables.Count > 0 AndAlso dsToExecute.Tables(0).Rows.Count > 0 Then
                ' Only the first row is used; any further rows are ignored.
                Dim tmpRow As DataRow = dsToExecute.Tables(0).Rows(0)
                LoadVars(tmpRow, inValidDate)
                Return True
            End If

        Catch exc As Exception
            Dim T As New ErrorLogger
            T.ErrorLog(exc, "ContactDetail: load", "")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' SysRef is read without NVL, so the row must have a non-null SysRef column. Every other
    ''' column gets a fallback through NVL.
    ''' </summary>
    Public Sub LoadVars(ByVal tmpRow As DataRow, Optional ByVal inValidDate As DateTime = Nothing)

        mSysRef = tmpRow("SysRef")
        mFK_SysRef = NVL(tmpRow("FK_SysRef"), -1)
        mFK_TableRef = NVL(tmpRow("FK_TableRef"), "")
        mDescription = NVL(tmpRow("Description"), "")
        ' Works from the shape of the result set, not from the database. For example, a row from a
        ' procedure that returns no Comments column gives HasComments = False and Comments = "".
        If tmpRow.Table.Columns.Contains("Comments") Then
            mHasComments = True
            mComments = NVL(tmpRow("Comments"), "")
        Else
            mHasComments = False
            mComments = ""
        End If
        mValue = NVL(tmpRow("Value"), "")

        Loaded = True

    End Sub
    ''' <summary>
    ''' Runs a probe query that reads the Comments column. Any exception, including one from a
    ''' missing column, is caught without logging and yields False.
    ''' </summary>
    Public Function CheckIfHasComments() As Boolean
        Try
            Dim tmpcmd As String = "SELECT TOP 1 Comments from Contact_Details"
            GetSQLSingleValue(tmpcmd)
            mHasComments = True
            Return True
        Catch
            mHasComments = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds all fields plus the current user's SysRef, then reads the new key back from an output
    ''' parameter into mSysRef.
    ''' </summary>
    Public Function Insert(Optional ByRef inTransaction As Common.DbTransaction = Nothing) As Integer
        Try
            Dim cmdToExecute As Common.DbCommand
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim tmpCommand As String

            db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(RalnoTor.BRIVOBEXDefaultDB.Value)
            tmpCommand = "sp_ContactDetail_Insert"
            cmdToExecute = db.GetStoredProcCommand(tmpCommand)

            db.AddInParameter(cmdToExecute, "FK_SysRef", DbType.Int32, mFK_SysRef)
            db.AddInParameter(cmdToExecute, "FK_TableRef", DbType.String, mFK_TableRef)
            db.AddInParameter(cmdToExecute, "Description", DbType.String, mDescription)
            ' Leaving the parameter out is how a Comments column that the database lacks is
            ' handled.
            If mHasComments Then
                db.AddInParameter(cmdToExecute, "Comments", DbType.String, mComments)
            End If
            db.AddInParameter(cmdToExecute, "Value", DbType.String, mValue)
            db.AddInParameter(cmdToExecute, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            db.AddOutParameter(cmdToExecute, "Sysref", DbType.Int32, 32)
            ' Without a transaction the shared helper runs the command. With one, the command runs
            ' on the caller's transaction so that it commits or rolls back together with the
            ' caller's other work.
            If inTransaction Is Nothing Then
                SCLdbExecuteScalar(RalnoTor.SCLdbQueryType.Insert, db, cmdToExecute)
            Else
                db.ExecuteScalar(cmdToExecute, inTransaction)
            End If
            mSysRef = db.GetParameterValue(cmdToExecute, "SysRef")

        Catch e As Exception

            Dim t As New ErrorLogger
            t.ErrorLog(e, "ContactDetail: Insert", "")

            ' The error is rethrown only inside a transaction, so the caller can roll back.
            ' Outside one, the failure is only logged.
            If Not inTransaction Is Nothing Then
                Throw e
            End If

        End Try

        ' After a failed insert outside a transaction this is whatever SysRef held before the
        ' call, for example -1 on an object from the parameterless constructor.
        Return SysRef

    End Function
    ''' <summary>
    ''' Finds the row by mSysRef and writes every field, with Comments only when mHasComments is
    ''' set. The returned SysRef is unchanged by the update.
    ''' </summary>
    Public Function Update(Optional ByRef inTransaction As Common.DbTransaction = Nothing) As Integer
        Try
            Dim cmdToExecute As Common.DbCommand
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim tmpCommand As String

            db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(RalnoTor.BRIVOBEXDefaultDB.Value)
            tmpCommand = "sp_ContactDetail_Update"
            cmdToExecute = db.GetStoredProcCommand(tmpCommand)

            db.AddInParameter(cmdToExecute, "FK_SysRef", DbType.Int32, mFK_SysRef)
            db.AddInParameter(cmdToExecute, "FK_TableRef", DbType.String, mFK_TableRef)
            db.AddInParameter(cmdToExecute, "Description", DbType.String, mDescription)
            If mHasComments Then db.AddInParameter(cmdToExecute, "Comments", DbType.String, mComments)
            db.AddInParameter(cmdToExecute, "Value", DbType.String, mValue)
            db.AddInParameter(cmdToExecute, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            db.AddInParameter(cmdToExecute, "Sysref", DbType.Int32, mSysRef)
            If inTransaction Is Nothing Then
                SCLdbExecuteNonQuery(RalnoTor.SCLdbQueryType.Update, db, cmdToExecute)
            Else
                db.ExecuteNonQuery(cmdToExecute, inTransaction)
            End If

        Catch e As Exception

            Dim t As New ErrorLogger
            t.ErrorLog(e, "ContactDetail: Update", "")

            If Not inTransaction Is Nothing Then
                Throw e
            End If

        End Try

        Return SysRef

    End Function

    ''' <summary>
    ''' Deletes by the given key, not by this object's mSysRef. There is no transaction parameter,
    ''' and failures are logged without being rethrown.
    ''' </summary>
    Public Sub Delete(ByVal inSysRef As Integer)
        Try
            Dim cmdToExecute As Common.DbCommand
            Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database
            Dim tmpCommand As String

            db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(RalnoTor.BRIVOBEXDefaultDB.Value)
            tmpCommand = "sp_ContactDetail_Delete"
            cmdToExecute = db.GetStoredProcCommand(tmpCommand)

            db.AddInParameter(cmdToExecute, "SysRef", DbType.Int32, inSysRef)
            db.AddInParameter(cmdToExecute, "User_SysRef", DbType.Int32, LoggedUser.CurrentUser.SysRef)
            SCLdbExecuteDataset(RalnoTor.SCLdbQueryType.StoredProcedure, db, cmdToExecute)

        Catch e As Exception

            Dim t As New ErrorLogger
            t.ErrorLog(e, "ContactDetail: Delete", "")

        End Try
    End Sub

    Public Function GetDistinctDescription() As DataTable
        Dim T As New DataTable
        Try

            ' UNION removes duplicates and ORDER BY then puts the empty entry first. For example,
            ' stored descriptions Phone, Email, Phone give '', Email, Phone, which offers a blank
            ' choice in a pick list.
            Dim tmpCommand As String = "SELECT '' as Description UNION SELECT DISTINCT Description FROM Contact_Details ORDER BY Description"
            T = GetList2(tmpCommand)

        Catch e As Exception
            Dim objError As New ErrorLogger
            objError.ErrorLog(e, Me.ToString() & ": GetDistinctDescription")
        End Try
        Return T
    End Function

    ''' <summary>
    ''' Shared, so it needs no instance. It returns an empty DataTable when the query fails.
    ''' </summary>
    Public Shared Function GetContactDetails(ByVal FKTable As String, ByVal fkSysref As Integer) As DataTable
        Dim T As New DataTable
        Try

            ' The table name is quoted by doubling single quotes, so a value such as O'Brien
            ' becomes 'O''Brien'. The integer key is appended directly.
            Dim tmpCommand As String = "SELECT * FROM Contact_Details WHERE FK_SysRef=" & fkSysref.ToString & " AND FK_TableRef = '" & Replace(FKTable, "'", "''") & "' "
            T = GetList2(tmpCommand)

        Catch e As Exception
            Dim objError As New ErrorLogger
            objError.ErrorLog(e, ": GetContactDetails")
        End Try
        Return T
    End Function


End Class
