' Shared helpers that run SQL text or a stored procedure and return a DataTable, a single value, a
' row count or a success flag. Each call either forwards the query to
' RESTAPIClient.ConsumeRoutingAPI, when routing settings with WS_UseWebService set are passed, or
' builds an Enterprise Library Database and a DbCommand with the given timeout. That Database
' comes from a configured connection name, from a raw connection string with a provider, or from a
' LocalDB file path. Without a transaction the command runs through the SCLdb helper functions
' near the end; with one, it runs on that transaction, which the caller keeps and must commit or
' roll back. Errors are rethrown unlogged when inHandleErrorsOutside is True. Otherwise they are
' logged with ErrorLogger and then rethrown or swallowed, depending on the method and on whether a
' transaction was passed.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Oracle
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

    ''' <summary>
    ''' Runs strQuery and returns its first result table, detached from its DataSet. The provider
    ''' string picks OracleDatabase only for "ORACLE"; "SQL" and any other value give SqlDatabase. A
    ''' swallowed failure (no transaction, errors handled here) returns the empty DataTable made at
    ''' the start, which has no columns, so the caller sees an empty result rather than an
    ''' exception.
    ''' </summary>
    Public Shared Function GetList2WithConnectionString(ByVal strQuery As String, ByVal strConnectionString As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing) As DataTable
        Dim DS As New DataSet
        Dim myDataTable As New DataTable
        Try

            ' Routing is used only when settings are given and WS_UseWebService is set. The
            ' connection string is then passed to the routing call under the "GetList" operation,
            ' and no local database is built.
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                DS = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strQuery, Nothing, strConnectionString, Nothing, Nothing, Nothing, "")
            Else


                Dim newDB As Database
                If inProvider = "ORACLE" Then
                    newDB = New OracleDatabase(strConnectionString)
                ElseIf inProvider = "SQL" Then
                    newDB = New SqlDatabase(strConnectionString)
                Else
                    newDB = New SqlDatabase(strConnectionString)
                End If

                ' GetSqlStringCommand sends strQuery as plain text with no parameters bound, so
                ' any values must already be written into the string. The timeout is in seconds
                ' and defaults to 60.
                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQuery)
                dbC.CommandTimeout = inCommandTimeout

                ' With no transaction, Enterprise Library opens and closes its own connection for
                ' this one call. With a transaction, the command runs on the transaction's
                ' connection, so the connection string above only serves to build the command.
                If inTransaction Is Nothing Then
                    DS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, newDB, dbC, Nothing)
                Else
                    DS = newDB.ExecuteDataSet(dbC, inTransaction)
                End If
            End If
            ' Tables(0) throws when the statement returns no result set, for example a plain
            ' UPDATE, and that lands in the Catch below. Only the first table is kept; any further
            ' result sets are dropped.
            myDataTable = DS.Tables(0)
            ' Removing the table from its DataSet lets the caller add it to another DataSet, which
            ' a DataTable still owned by one would refuse.
            DS.Tables.Remove(myDataTable)
        Catch ex As Exception
            ' When errors are handled outside, the exception is rethrown without logging.
            ' Otherwise it is logged, and it is rethrown only when a transaction was passed so the
            ' caller can roll back; without one the failure is swallowed.
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass GetList2: " & strQuery, "")
                If Not (inTransaction Is Nothing) Then
                    Throw ex
                End If
            End If
        End Try

        Return myDataTable

    End Function

    ''' <summary>
    ''' Returns the first column of the first row of strQUERY. With an empty inConnectionString the
    ''' database comes from DatabaseFactory_CreateDatabase using inDBConnectionName and inCryptKey;
    ''' with a connection string it is built directly and inProvider applies. On the database path,
    ''' an empty result gives Nothing and a SQL NULL gives DBNull.Value.
    ''' </summary>
    Public Shared Function GetSQLSingleValue(ByVal strQUERY As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inConnectionString As String = "", Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As Object
        ' Starts as a bare Object instance, so a failure swallowed below returns that object
        ' rather than Nothing or DBNull; a caller testing Is Nothing will not detect it.
        Dim scalarValue As Object = New [Object]()
        Try
            Dim newDB As Database
            Dim ds As New DataSet

            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                Try
                    ' The routed call uses the "GenericQueryInLine" operation and passes
                    ' inDBConnectionName. It does not pass inConnectionString or inProvider, so
                    ' those two only affect the database path.
                    ds = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strQUERY, Nothing, inDBConnectionName, scalarValue, Nothing, Nothing, "")
                Catch ex As Exception
                    Throw
                End Try
                ' A routing failure goes to the outer Catch, as on the database path. A routed
                ' call that returns no row gives Nothing.
                scalarValue = Nothing
                If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    scalarValue = ds.Tables(0).Rows(0)(0)
                End If
            Else


                ' An empty string, the default, selects the configured-name path. Any other value
                ' bypasses configuration, and then inCryptKey is not used.
                If inConnectionString = "" Then
                    'Get Connection Metadata from Web.Config
                    newDB = BRIVOBEXBaseClass.DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                Else

                    If inProvider = "ORACLE" Then
                        newDB = New OracleDatabase(inConnectionString)
                    ElseIf inProvider = "SQL" Then
                        newDB = New SqlDatabase(inConnectionString)
                    Else
                        newDB = New SqlDatabase(inConnectionString)
                    End If
                End If


                Dim dbC As DbCommand


                dbC = newDB.GetSqlStringCommand(strQUERY)
                dbC.CommandTimeout = inCommandTimeout

                If inTransaction Is Nothing Then
                    scalarValue = SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, newDB, dbC)
                Else
                    scalarValue = newDB.ExecuteScalar(dbC, inTransaction)
                End If
            End If
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass GetSQLSingleValue: " & strQUERY, "")
                If Not (inTransaction Is Nothing) Then
                    Throw ex
                End If
            End If
        End Try

        Return scalarValue

    End Function

    ''this function exists for when string parameters can't be crafted easily in strQuery in one big string
    Public Shared Function GetSQLSingleValue(ByVal strCommand As String, ByVal inParams As [Object](,), Optional inDbConnectionName As String = Nothing, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As Object
        ' This overload always resolves the database through DatabaseFactory_CreateDatabase and
        ' binds inParams as real command parameters. As in the other overload, scalarValue starts
        ' as a bare Object, so a failure swallowed below returns that object instead of Nothing.
        Dim scalarValue As Object = New [Object]()
        Try
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                Dim ds As New DataSet
                Try
                    ' The parameter array is passed to the routed call along with the command
                    ' text, so routed and local calls take the same parameter layout.
                    ds = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strCommand, inParams, inDbConnectionName, scalarValue, Nothing, Nothing, "")
                Catch ex As Exception
                    Throw
                End Try
                ' A routing failure goes to the outer Catch, as on the database path. A routed
                ' call that returns no row gives Nothing.
                scalarValue = Nothing
                If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    scalarValue = ds.Tables(0).Rows(0)(0)
                End If
            Else

                Dim newDB As Database = BRIVOBEXBaseClass.DatabaseFactory_CreateDatabase(inDbConnectionName, inCryptKey)

                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strCommand)
                dbC.CommandTimeout = inCommandTimeout

                ' inParams is a two-dimensional array with one row per parameter: column 0 is the
                ' name, column 1 is a DbType as an integer, and column 2 is the value. For
                ' example, {{"@Id", DbType.Int32, 5}} adds one Int32 parameter @Id with the value
                ' 5. GetLength(0) counts the rows, columns past 2 are ignored, and Nothing means
                ' the command runs with no parameters.
                If Not inParams Is Nothing Then
                    For i As Integer = 0 To inParams.GetLength(0) - 1
                        newDB.AddInParameter(dbC, CStr(inParams(i, 0)), CInt(inParams(i, 1)), inParams(i, 2))
                    Next
                End If

                If inTransaction Is Nothing Then
                    scalarValue = SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, newDB, dbC)
                Else
                    scalarValue = newDB.ExecuteScalar(dbC, inTransaction)
                End If
            End If
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass GetSQLSingleValue: " & strCommand, "")
                If Not (inTransaction Is Nothing) Then
                    Throw ex
                End If
            End If
        End Try

        Return scalarValue

    End Function

    ''' <summary>
    ''' Runs strQUERY as a non-query and returns the row count that ExecuteNonQuery reports. Unlike
    ''' the Boolean methods, every failure is rethrown, whether or not it was logged and with or
    ''' without a transaction, so this method either returns a count or throws.
    ''' </summary>
    Public Shared Function DoSQLCmd(ByVal strQUERY As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As Integer
        Dim rowsAffected As Integer = -1 'default is failure
        Try
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                ' The routed DataSet is not read. A routed call that returns without throwing is
                ' reported as 1 affected row.
                Dim ds As DataSet = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strQUERY, Nothing, inDBConnectionName, Nothing, Nothing, Nothing, "")
                rowsAffected = 1
            Else

                Dim newDB As Database = BRIVOBEXBaseClass.DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)

                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQUERY)
                dbC.CommandTimeout = inCommandTimeout

                ' ExecuteNonQuery counts the rows changed by INSERT, UPDATE and DELETE; other
                ' statements yield -1, the same value as the default above. Failures here throw
                ' rather than return that default.
                If inTransaction Is Nothing Then
                    rowsAffected = newDB.ExecuteNonQuery(dbC)
                Else
                    rowsAffected = newDB.ExecuteNonQuery(dbC, inTransaction)
                End If
            End If
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                ' A query that begins with exactly "Insert Into ErrorLog" (StartsWith is
                ' case-sensitive) is rethrown without being passed to ErrorLogger; any other query
                ' is logged first.
                If Not strQUERY.StartsWith("Insert Into ErrorLog") Then
                    Dim newError As New ErrorLogger
                    newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & strQUERY, "")
                    If Not (inTransaction Is Nothing) Then
                        'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                        Throw ex
                    End If
                    Throw ex
                Else
                    Throw ex
                End If
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Parameterized non-query that returns True on success. False means the failure was logged and
    ''' swallowed, because no transaction was given and errors are handled here; with a transaction
    ''' or with inHandleErrorsOutside it throws instead. The row count is not returned.
    ''' </summary>
    Public Shared Function DoSQLCmd(ByVal strCommand As String, ByVal inParams As [Object](,), Optional inDbConnectionName As String = Nothing, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As Boolean
        Try
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                ' The routed call's result is ignored, so reaching Return True only means the call
                ' did not throw.
                RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strCommand, inParams, inDbConnectionName, Nothing, Nothing, Nothing, "")
            Else

                Dim newDB As Database = BRIVOBEXBaseClass.DatabaseFactory_CreateDatabase(inDbConnectionName, inCryptKey)

                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strCommand)
                dbC.CommandTimeout = inCommandTimeout

                ' Uses the same name, DbType and value row layout as the scalar overload. Every
                ' row is bound, unlike the parameterized DoSQLCmdWithConnectionString, which skips
                ' rows with no name.
                If Not inParams Is Nothing Then
                    For i As Integer = 0 To inParams.GetLength(0) - 1
                        newDB.AddInParameter(dbC, CStr(inParams(i, 0)), CInt(inParams(i, 1)), inParams(i, 2))
                    Next
                End If
                ' The Boolean from SCLdbExecuteNonQuery is discarded here, so zero affected rows
                ' still counts as success.
                If inTransaction Is Nothing Then
                    SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, newDB, dbC)
                Else
                    newDB.ExecuteNonQuery(dbC, inTransaction)
                End If
            End If
            Return True
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & strCommand, "")
                If Not (inTransaction Is Nothing) Then
                    'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                    Throw ex
                Else
                    Return False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Works like the Integer DoSQLCmd, but the database is built from a raw connection string and
    ''' inProvider instead of a configured name. It likewise rethrows every failure, logging it
    ''' first unless the query starts with "Insert Into ErrorLog".
    ''' </summary>
    Public Shared Function DoSQLCmdWithConnectionString(ByVal strQUERY As String, ByVal inConnectionString As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing) As Integer
        Dim rowsAffected As Integer = -1 'default is failure
        Try
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                ' The connection string itself goes to the routing call in the position where the
                ' other methods pass a connection name.
                RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strQUERY, Nothing, inConnectionString, Nothing, Nothing, Nothing, "")
            Else
                Dim newDB As Database
                If inProvider = "ORACLE" Then
                    newDB = New OracleDatabase(inConnectionString)
                ElseIf inProvider = "SQL" Then
                    newDB = New SqlDatabase(inConnectionString)
                Else
                    newDB = New SqlDatabase(inConnectionString)
                End If

                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQUERY)
                dbC.CommandTimeout = inCommandTimeout

                If inTransaction Is Nothing Then
                    rowsAffected = newDB.ExecuteNonQuery(dbC)
                Else
                    rowsAffected = newDB.ExecuteNonQuery(dbC, inTransaction)
                End If
            End If
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                If Not strQUERY.StartsWith("Insert Into ErrorLog") Then
                    Dim newError As New ErrorLogger
                    newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & strQUERY, "")
                    If Not (inTransaction Is Nothing) Then
                        'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                        Throw ex
                    End If
                    Throw ex
                Else
                    Throw ex
                End If
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Parameterized non-query on a raw connection string. It returns True on success and False
    ''' when a failure is logged and swallowed because no transaction was given.
    ''' </summary>
    Public Shared Function DoSQLCmdWithConnectionString(ByVal strCommand As String, ByVal inParams As [Object](,), ByVal inConnectionString As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing) As Boolean
        Try
            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GenericQueryInLine", strCommand, inParams, inConnectionString, Nothing, Nothing, Nothing, "")
            Else
                Dim newDB As Database
                If inProvider = "ORACLE" Then
                    newDB = New OracleDatabase(inConnectionString)
                ElseIf inProvider = "SQL" Then
                    newDB = New SqlDatabase(inConnectionString)
                Else
                    newDB = New SqlDatabase(inConnectionString)
                End If

                Dim dbC As DbCommand = newDB.GetSqlStringCommand(strCommand)
                dbC.CommandTimeout = inCommandTimeout

                If Not inParams Is Nothing Then
                    For i As Integer = 0 To inParams.GetLength(0) - 1
                        ' Rows whose name cell is Nothing are skipped, so a caller may size the
                        ' array larger than the number of parameters it fills. The other
                        ' parameterized methods bind every row.
                        If Not inParams(i, 0) Is Nothing Then
                            newDB.AddInParameter(dbC, CStr(inParams(i, 0)), CInt(inParams(i, 1)), inParams(i, 2))
                        End If
                    Next
                End If
                If inTransaction Is Nothing Then
                    SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, newDB, dbC)
                Else
                    newDB.ExecuteNonQuery(dbC, inTransaction)
                End If
            End If
            Return True
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & strCommand, "")
                If Not (inTransaction Is Nothing) Then
                    'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                    Throw ex
                Else
                    Return False
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure by name with input parameters and reads no result back. It returns
    ''' True on success and False on a swallowed failure, following the same transaction and
    ''' inHandleErrorsOutside rules as the Boolean DoSQLCmd.
    ''' </summary>
    Public Shared Function DoStoredProcedureWithConnectionString(ByVal inStoredProcedure As String, ByVal inParams As [Object](,), ByVal inConnectionString As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing) As Boolean
        Try

            If ((Not inRoutingAPISettings Is Nothing) AndAlso inRoutingAPISettings.WS_UseWebService) Then
                ' The routed request uses the "GetList" operation with the procedure name as its
                ' query text, and the data it returns is not read.
                RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", inStoredProcedure, inParams, inConnectionString, Nothing, Nothing, Nothing, "")
            Else

                Dim newDB As Database
                If inProvider = "ORACLE" Then
                    newDB = New OracleDatabase(inConnectionString)
                ElseIf inProvider = "SQL" Then
                    newDB = New SqlDatabase(inConnectionString)
                Else
                    newDB = New SqlDatabase(inConnectionString)
                End If


                ' GetStoredProcCommand sets CommandType to StoredProcedure, so inStoredProcedure
                ' must be a bare procedure name and the names in inParams must match the
                ' procedure's parameters.
                Dim dbC As DbCommand = newDB.GetStoredProcCommand(inStoredProcedure)
                dbC.CommandTimeout = inCommandTimeout

                If Not inParams Is Nothing Then
                    For i As Integer = 0 To inParams.GetLength(0) - 1
                        newDB.AddInParameter(dbC, CStr(inParams(i, 0)), CInt(inParams(i, 1)), inParams(i, 2))
                    Next
                End If
                If inTransaction Is Nothing Then
                    SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, newDB, dbC)
                Else
                    newDB.ExecuteNonQuery(dbC, inTransaction)
                End If
            End If
            Return True
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & inStoredProcedure, "")
                If Not (inTransaction Is Nothing) Then
                    'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                    Throw ex
                Else
                    Return False
                End If
            End If
        End Try

    End Function
    ''' <summary>
    ''' Runs the command on a connection that Enterprise Library opens and closes for this call.
    ''' inQueryType and Params are not read, and neither ByRef argument is reassigned, so the
    ''' caller's variables are unchanged.
    ''' </summary>
    Public Shared Function SCLdbExecuteDataset(ByVal inQueryType As SCLdbQueryType, ByRef inDB As Database, ByRef indbC As DbCommand, Optional ByVal Params As [Object](,) = Nothing) As DataSet

        Return inDB.ExecuteDataSet(indbC)
    End Function
    ''' <summary>
    ''' Returns the first column of the first row, Nothing when there is no row, and DBNull.Value
    ''' for a SQL NULL. inQueryType is not read.
    ''' </summary>
    Public Shared Function SCLdbExecuteScalar(ByVal inQueryType As SCLdbQueryType, ByRef inDB As Database, ByRef indbC As DbCommand) As Object

        Return inDB.ExecuteScalar(indbC)
    End Function
    ''' <summary>
    ''' The Integer row count from ExecuteNonQuery is converted to Boolean: 0 gives False, and any
    ''' other value, including -1 for statements that report no count, gives True. The callers shown
    ''' here discard this result.
    ''' </summary>
    Public Shared Function SCLdbExecuteNonQuery(ByVal inQueryType As SCLdbQueryType, ByRef inDB As Database, ByRef indbC As DbCommand) As Boolean

        Return inDB.ExecuteNonQuery(indbC)
    End Function

    ''' <summary>
    ''' Follows the same flow as GetList2WithConnectionString, but against a database file attached
    ''' through LocalDB with Windows integrated security, and with no routing or provider choice.
    ''' Failures are logged under the "GetList2" label, the same label GetList2WithConnectionString
    ''' uses.
    ''' </summary>
    Public Shared Function GetList_MDF(ByVal strQuery As String, ByVal inFilePath As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60) As DataTable
        Dim DS As New DataSet
        Dim myDataTable As New DataTable
        Try

            ' inFilePath is appended to the connection string as AttachDBFileName, so it must
            ' point to a database file that LocalDB can attach under the current Windows account.
            Dim newDB As Database = New SqlDatabase("Server=(LocalDB)\v11.0;Integrated Security=true;AttachDBFileName=" & inFilePath)

            Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQuery)
            dbC.CommandTimeout = inCommandTimeout

            If inTransaction Is Nothing Then
                DS = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, newDB, dbC, Nothing)
            Else
                DS = newDB.ExecuteDataSet(dbC, inTransaction)
            End If
            ' Keeps only the first table and detaches it before returning, as
            ' GetList2WithConnectionString does; a statement with no result set throws here and
            ' goes to the Catch.
            myDataTable = DS.Tables(0)
            DS.Tables.Remove(myDataTable)
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass GetList2: " & strQuery, "")
                If Not (inTransaction Is Nothing) Then
                    Throw ex
                End If
            End If
        End Try

        Return myDataTable

    End Function

    ''' <summary>
    ''' Scalar query against the attached file. As in the other scalar methods, a swallowed failure
    ''' returns the initial bare Object rather than Nothing.
    ''' </summary>
    Public Shared Function GetSQLSingleValue_MDF(ByVal strQUERY As String, ByVal inFilePath As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60) As Object
        Dim scalarValue As Object = New [Object]()
        Try
            Dim newDB As Database = New SqlDatabase("Server=(LocalDB)\v11.0;Integrated Security=true;AttachDBFileName=" & inFilePath)

            Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQUERY)
            dbC.CommandTimeout = inCommandTimeout

            If inTransaction Is Nothing Then
                scalarValue = SCLdbExecuteScalar(SCLdbQueryType.ExecuteScalar, newDB, dbC)
            Else
                scalarValue = newDB.ExecuteScalar(dbC, inTransaction)
            End If
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass GetSQLSingleValue_MDF: " & strQUERY, "")
                If Not (inTransaction Is Nothing) Then
                    Throw ex
                End If
            End If
        End Try

        Return scalarValue

    End Function

    ''' <summary>
    ''' Non-query against the attached file that returns the count from ExecuteNonQuery. Every
    ''' failure is rethrown, logged first unless the query starts with "Insert Into ErrorLog".
    ''' </summary>
    Public Shared Function DoSQLCmd_MDF(ByVal strQUERY As String, ByVal inFilePath As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60) As Integer
        Dim rowsAffected As Integer = -1 'default is failure
        Try
            Dim newDB As Database = New SqlDatabase("Server=(LocalDB)\v11.0;Integrated Security=true;AttachDBFileName=" & inFilePath)

            Dim dbC As DbCommand = newDB.GetSqlStringCommand(strQUERY)
            dbC.CommandTimeout = inCommandTimeout

            If inTransaction Is Nothing Then
                rowsAffected = newDB.ExecuteNonQuery(dbC)
            Else
                rowsAffected = newDB.ExecuteNonQuery(dbC, inTransaction)
            End If

        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                If Not strQUERY.StartsWith("Insert Into ErrorLog") Then
                    Dim newError As New ErrorLogger
                    newError.ErrorLog(ex, "BaseClass DoSQLCmd_MDF: " & strQUERY, "")
                    If Not (inTransaction Is Nothing) Then
                        'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                        Throw ex
                    End If
                    Throw ex
                Else
                    Throw ex
                End If
            End If
        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Parameterized non-query against the attached file, using the same name, DbType and value
    ''' rows. It returns True on success and False only when a failure is logged and swallowed
    ''' without a transaction.
    ''' </summary>
    Public Shared Function DoSQLCmd_MDF(ByVal strCommand As String, ByVal inParams As [Object](,), ByVal inFilePath As String, Optional ByRef inTransaction As DbTransaction = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inCommandTimeout As Integer = 60) As Boolean
        Try
            Dim newDB As Database = New SqlDatabase("Server=(LocalDB)\v11.0;Integrated Security=true;AttachDBFileName=" & inFilePath)

            Dim dbC As DbCommand = newDB.GetSqlStringCommand(strCommand)
            dbC.CommandTimeout = inCommandTimeout

            If Not inParams Is Nothing Then
                For i As Integer = 0 To inParams.GetLength(0) - 1
                    newDB.AddInParameter(dbC, CStr(inParams(i, 0)), CInt(inParams(i, 1)), inParams(i, 2))
                Next
            End If
            If inTransaction Is Nothing Then
                SCLdbExecuteNonQuery(SCLdbQueryType.ExecuteNonQuery, newDB, dbC)
            Else
                newDB.ExecuteNonQuery(dbC, inTransaction)
            End If
            Return True
        Catch ex As Exception
            If inHandleErrorsOutside Then
                Throw ex
            Else
                Dim newError As New ErrorLogger
                newError.ErrorLog(ex, "BaseClass DoSQLCmd: " & strCommand, "")
                If Not (inTransaction Is Nothing) Then
                    'the sql transaction object is given so this operation is part of a batch of operation so re-Throw exception
                    Throw ex
                Else
                    Return False
                End If
            End If
        End Try

    End Function


End Class
