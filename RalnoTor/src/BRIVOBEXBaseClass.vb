Option Strict Off
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Globalization
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Configuration


' ''' <summary>
' '''  BRIVOBEX Builder API base class, contains functions, subs and properties commonly used 
' '''  </summary>

<Serializable()>
Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

    ''' <summary>
    ''' Binds the Windows Beep function from kernel32. The first argument is the tone frequency in
    ''' hertz, the second the duration in milliseconds, and the Boolean result reports whether the
    ''' call succeeded.
    ''' </summary>
    Public Declare Unicode Function PCBeep Lib "KERNEL32.DLL" Alias "Beep" (ByVal dwFreq As Integer, ByVal dwDuration As Integer) As Boolean

    ''' <summary>
    ''' Makes a deep copy by serializing this whole object graph with BinaryFormatter and reading it
    ''' back, so every referenced object must be serializable or Serialize throws. The Clone
    ''' streaming context tells types that customise their serialization that the copy is for
    ''' cloning.
    ''' </summary>
    Function Clone() As Object Implements ICloneable.Clone
        ' 5000 is only the starting capacity; the stream grows as needed.
        Dim clonestream As New MemoryStream(5000)
        Dim bf As New BinaryFormatter(Nothing, New StreamingContext(StreamingContextStates.Clone))
        bf.Serialize(clonestream, Me)
        ' The stream must be rewound to its start before Deserialize reads, or reading would begin
        ' at the end of the written data and fail.
        clonestream.Seek(0, SeekOrigin.Begin)
        Dim o As Object
        o = bf.Deserialize(clonestream)
        clonestream.Close()
        Return o

    End Function

    ''' <summary>
    ''' Turns any serializable object into a byte array with BinaryFormatter.
    ''' DeserializeByteArrayToObject reverses this, and the round trip works only when both sides
    ''' know the same types.
    ''' </summary>
    Public Shared Function SerialiseObjectToByteArray(ByVal inObject As Object) As Byte()
        Dim binary_formatter As New BinaryFormatter
        Dim memory_stream As New MemoryStream
        binary_formatter.Serialize(memory_stream, inObject)
        ' ToArray copies only the bytes written, not the stream's spare buffer capacity.
        Return memory_stream.ToArray()
    End Function

    ''' <summary>
    ''' Reads one object graph from a byte array made by SerialiseObjectToByteArray. The caller
    ''' casts the returned Object to the type it expects.
    ''' </summary>
    Public Shared Function DeserializeByteArrayToObject(ByVal ByteArray As Byte()) As Object
        Dim bin As BinaryFormatter
        Dim mem As MemoryStream
        bin = New BinaryFormatter
        'Deserialize to the new object
        mem = New MemoryStream(ByteArray)
        Return bin.Deserialize(mem)

    End Function

    ''' <summary>
    ''' ''' Serialise object to XML
    ''' '''  </summary>
    Public Shared Sub SerialiseObjectToXML(ByVal inObject As Object, ByVal inXMLPath As String)
        ' Before writing, each public field of DataTable type is changed in place on the caller's
        ' object: binary remoting format, an en-GB locale on the table and its DataSet, and a
        ' table name when it has none. GetFields finds only public fields, so tables held in other
        ' members are left as they are.
        Dim aFields() As System.Reflection.FieldInfo
        Dim i As Integer
        aFields = inObject.GetType().GetFields()
        For i = 0 To aFields.Length - 1
            With aFields(i)
                If .FieldType Is GetType(DataTable) Then
                    ' With Option Strict Off, CallByName reads the field by name through late
                    ' binding, and the Object it returns is converted to DataTable implicitly.
                    Dim dt As DataTable = CallByName(inObject, .Name, CallType.Get)
                    If dt Is Nothing = False Then
                        If dt.DataSet Is Nothing = False Then
                            dt.DataSet.RemotingFormat = SerializationFormat.Binary
                            dt.DataSet.Locale = New CultureInfo("en-gb")
                        End If
                        dt.RemotingFormat = SerializationFormat.Binary
                        dt.Locale = New CultureInfo("en-gb")
                        ' A DataTable cannot be XML-serialized with an empty TableName, so the
                        ' field name is used. For example, an unnamed table in a public field
                        ' Orders becomes table "Orders".
                        If dt.TableName.ToString().Trim() = "" Then
                            dt.TableName = .Name
                        End If
                    End If
                End If
            End With
        Next
        Dim MessageRef As String = ""
        ' Any existing file at the target path is removed before the new content is written.
        TryDeleteFile(inXMLPath, MessageRef)
        Using objStreamWriter As New StreamWriter(inXMLPath)
            ' The serializer is built from the runtime type of inObject, so a derived instance is
            ' written with its own members. DeSerialiseObjectFromXML must be given an instance of
            ' that same type to read it back.
            Dim x As New XmlSerializer(inObject.GetType)
            x.Serialize(objStreamWriter, inObject)

            objStreamWriter.Close()
        End Using
    End Sub


    ''' <summary>
    ''' ''' Deserialise object from XML
    ''' '''  </summary>
    Public Shared Sub DeSerialiseObjectFromXML(ByVal inXMLPath As String, ByRef outObject As Object)
        ' A missing file leaves outObject as it was and raises no error.
        If File.Exists(inXMLPath) = True Then
            Using objStreamReader As StreamReader = New StreamReader(inXMLPath)
                Dim x As XmlSerializer
                ' outObject must already hold an instance, because its runtime type picks the
                ' XmlSerializer and Nothing would fail here. The ByRef argument is then replaced
                ' with the newly read object.
                x = New XmlSerializer(outObject.GetType)
                outObject = x.Deserialize(objStreamReader)

                objStreamReader.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' ''' Serialise object to binary
    ''' '''  </summary>
    Public Shared Sub SerialiseObjectToBinary(ByVal inObject As Object, ByVal inDatPath As String)
        ' Same DataTable preparation as in SerialiseObjectToXML, applied to the caller's live
        ' object before the binary write.
        Dim aFields() As System.Reflection.FieldInfo
        Dim i As Integer
        aFields = inObject.GetType().GetFields()
        For i = 0 To aFields.Length - 1
            With aFields(i)
                If .FieldType Is GetType(DataTable) Then
                    Dim dt As DataTable = CallByName(inObject, .Name, CallType.Get)
                    If dt Is Nothing = False Then
                        If dt.DataSet Is Nothing = False Then
                            dt.DataSet.RemotingFormat = SerializationFormat.Binary
                            dt.DataSet.Locale = New CultureInfo("en-gb")
                        End If
                        dt.RemotingFormat = SerializationFormat.Binary
                        dt.Locale = New CultureInfo("en-gb")
                        If dt.TableName.ToString().Trim() = "" Then
                            dt.TableName = .Name
                        End If
                    End If
                End If
            End With
        Next
        Dim MessageRef As String = ""
        TryDeleteFile(inDatPath, MessageRef)
        ' FileMode.Create creates the file or truncates it, so after the earlier delete and this
        ' open the file holds only the new content.
        Using objStreamWriter As New FileStream(inDatPath, FileMode.Create)
            Dim x As New BinaryFormatter
            x.Serialize(objStreamWriter, inObject)

            objStreamWriter.Close()
        End Using
    End Sub


    ''' <summary>
    ''' ''' Deserialise object from binary
    ''' '''  </summary>
    Public Shared Sub DeSerialiseObjectFromBinary(ByVal inDatPath As String, ByRef outObject As Object)
        If File.Exists(inDatPath) = True Then
            Dim objFileInfo As New FileInfo(inDatPath)
            ' The FileStream(path, FileMode) constructor opens the file for both reading and
            ' writing, which fails on a read-only file, so the flag is cleared first. The file
            ' stays writable afterwards.
            If objFileInfo.IsReadOnly = True Then
                objFileInfo.IsReadOnly = False
            End If
            Using objStreamReader As New FileStream(inDatPath, FileMode.Open)
                Dim x As BinaryFormatter
                x = New BinaryFormatter
                ' As in the XML version, a missing file leaves outObject unchanged. Here, though,
                ' its prior value plays no part in choosing the type.
                outObject = x.Deserialize(objStreamReader)

                objStreamReader.Close()
            End Using
        End If
    End Sub


    ''' <summary>
    ''' ''' Encrypts the name connection string in the config file, BRIVOBEXDefaultDB.Value is the Default name of the Connection string
    ''' '''  </summary>
    Public Shared Sub EncryptConfigConnectionString(Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inCryptKey As String = "ConnectionString")
        ' Every exception is caught and ignored. A missing connection name, a failed save or a
        ' crypto failure leaves the config unchanged and gives the caller no signal.
        Try
            Dim objCrypto As New BRIVOBEXStringEncryption(inCryptKey)

            If inDBConnectionName Is Nothing Then
                inDBConnectionName = BRIVOBEXDefaultDB.Value
            End If
            ' An empty result from DecryptString is taken to mean the stored value is still plain
            ' text, and only then is it encrypted. Calling this again on an already encrypted
            ' value therefore does nothing.
            If objCrypto.DecryptString(System.Configuration.ConfigurationManager.ConnectionStrings(inDBConnectionName).ConnectionString, False) = "" Then 'if it gets back a blank value when it Decrypts then the key has not been encrypted yet.
                ' The running ConfigurationManager view is read-only, so the executable's config
                ' is opened as a writable Configuration object, changed and saved.
                Dim NewConfig As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
                Dim UnencryptedConnectionString As String = NewConfig.ConnectionStrings.ConnectionStrings(inDBConnectionName).ConnectionString
                'set to encrypted value
                NewConfig.ConnectionStrings.ConnectionStrings(inDBConnectionName).ConnectionString = objCrypto.EncryptString(UnencryptedConnectionString, False)
                'save into file: this encrypts the string in the config file.
                NewConfig.Save()
                'This refreshes the ConnectionStrings section so the app picks up the changes.
                ConfigurationManager.RefreshSection("connectionStrings")
                ' Reloading My.Settings makes settings read afterwards reflect the saved file.
                My.Settings.Reload()    'force a reload of the My.settings collection.
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the path held in the AppDomain's APP_CONFIG_FILE slot, which is the file the
    ''' configuration system reads. GetData returns Object, and Option Strict Off converts it to
    ''' String.
    ''' </summary>
    Public Shared Function GetCurrentAppConfig() As String
        Return AppDomain.CurrentDomain.GetData("APP_CONFIG_FILE")
    End Function

    ''' <summary>
    ''' Points the application at another config file. If the target does not exist, it is first
    ''' created as a copy of the current file; then the AppDomain slot is changed and the cached
    ''' configuration cleared, so the next read loads the new file.
    ''' </summary>
    Public Shared Sub ChangeAppConfig(ByVal inNewAppConfigPath As String)
        Dim ai_OriginalConfigFile As String = GetCurrentAppConfig()
        If File.Exists(inNewAppConfigPath) = False Then
            ' The copy is skipped when the target already exists, so an existing file is never
            ' overwritten.
            File.Copy(ai_OriginalConfigFile, inNewAppConfigPath)
        End If

        AppDomain.CurrentDomain.SetData("APP_CONFIG_FILE", inNewAppConfigPath)
        ' Without this reset, ConfigurationManager keeps serving the values it cached from the old
        ' file.
        ResetAppConfigMechanism()

    End Sub
    ''' <summary>
    ''' Clears ConfigurationManager's private static state through reflection so that it initializes
    ''' again on the next access. It relies on the private fields s_initState, s_configSystem and
    ''' ClientConfigPaths.s_current. If any of them is absent, GetField returns Nothing and the
    ''' SetValue call on it throws.
    ''' </summary>
    Public Shared Sub ResetAppConfigMechanism()
        ' Reset the initialization state
        Dim bindingFlags As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Static Or
                                                           System.Reflection.BindingFlags.NonPublic
        GetType(System.Configuration.ConfigurationManager).GetField("s_initState", bindingFlags).SetValue(Nothing, 0)
        GetType(System.Configuration.ConfigurationManager).GetField("s_configSystem", bindingFlags).SetValue(Nothing, Nothing)
        ' ClientConfigPaths is not public, so it is found by full name among all types in the
        ' System.Configuration assembly. First throws if it is not there.
        Dim types = GetType(System.Configuration.ConfigurationManager).Assembly.GetTypes()
        types.Where(Function(x) x.FullName = "System.Configuration.ClientConfigPaths").First().GetField("s_current", bindingFlags).SetValue(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' ''' Returns a database object, using the inDBConnectionName 
    ''' ''' Connecting strings may be encrypted (use BRIVOBEXEncryption)  , the Key for decyption can be set with the inCryptKey
    ''' '''  </summary>
    Public Shared Function DatabaseFactory_CreateDatabase(Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As Database
        ' Looks up the connection string by name, with Nothing or an empty name meaning
        ' BRIVOBEXDefaultDB.Value, and tries to decrypt it with inCryptKey. A non-empty result
        ' builds the database from the decrypted text. An empty result is treated as an
        ' unencrypted string, and Enterprise Library's DatabaseFactory builds the database from
        ' configuration instead.
        Dim objCrypto As New BRIVOBEXStringEncryption(inCryptKey)
        ' IIf evaluates both arms, which has no side effect here because both are plain values.
        Dim encryptedConnectionString As String = System.Configuration.ConfigurationManager.ConnectionStrings(IIf(NVL(inDBConnectionName, "") = "", BRIVOBEXDefaultDB.Value, inDBConnectionName)).ConnectionString
        Dim decryptedConnectionString As String = objCrypto.DecryptString(encryptedConnectionString, False)

        If decryptedConnectionString <> "" Then
            Dim providerName As String = System.Configuration.ConfigurationManager.ConnectionStrings(IIf(NVL(inDBConnectionName, "") = "", BRIVOBEXDefaultDB.Value, inDBConnectionName)).ProviderName
            ' The provider is matched by substring, ignoring case: "System.Data.SqlClient" gives
            ' SqlDatabase, "System.Data.OracleClient" gives OracleDatabase, and any other provider
            ' falls back to SqlDatabase.
            If providerName.ToUpper.Contains("SQLCLIENT") Then
                Return New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(decryptedConnectionString)
            ElseIf providerName.ToUpper.Contains("ORACLECLIENT") Then
                Return New Microsoft.Practices.EnterpriseLibrary.Data.Oracle.OracleDatabase(decryptedConnectionString)
            Else
                Return New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(decryptedConnectionString)
            End If
        Else
            If NVL(inDBConnectionName, "") = "" Then
                Return DatabaseFactory.CreateDatabase(BRIVOBEXDefaultDB.Value)
            Else
                Return DatabaseFactory.CreateDatabase(inDBConnectionName)
            End If
        End If
    End Function


    ' ''' <summary>
    ' '''  Gets a list using the strProcName stored procedure name
    ' ''' </summary>
    Public Shared Function GetList(ByVal strProcName As String, Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing,
         Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inCommandTimeout As Integer = 60,
         Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inConnectionString As String = "",
        Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As DataTable
        ' Runs the stored procedure with no parameters and returns its first result table. The
        ' result is an empty DataTable when there is no table, or when an error is logged and not
        ' rethrown.
        Dim objDataset As New DataSet
        Dim objDataTable As New DataTable

        Try
            Dim DB As Database
            ' When routing settings are given with WS_UseWebService set, the call goes through the
            ' REST routing client instead of a direct database connection. The connection string
            ' and the transaction are then not used.
            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strProcName, Nothing, inDBConnectionName, Nothing, Nothing, Nothing, "")
            Else
                ' An explicit inConnectionString bypasses configuration and decryption, and is
                ' always treated as SQL Server.
                If inConnectionString = "" Then
                    DB = DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                Else
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                End If

                Dim Comm As System.Data.Common.DbCommand = DB.GetStoredProcCommand(strProcName)
                Comm.CommandTimeout = inCommandTimeout

                ' With a caller transaction, the command runs on that transaction's connection
                ' through Enterprise Library; otherwise it goes through SCLdbExecuteDataset.
                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, Nothing)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If

            End If
            If objDataset.Tables.Count > 0 Then
                objDataTable = objDataset.Tables(0)
                ' The first table is detached from its DataSet so it can be returned on its own. A
                ' table still owned by one DataSet cannot be added to another.
                objDataset.Tables.Remove(objDataTable)
            End If
        Catch ex As Exception
            ' If inHandleErrorsOutside is set, the error is rethrown at once without logging.
            ' Otherwise it is logged, and still rethrown when a transaction was supplied, so the
            ' caller learns the transactional work failed. Without a transaction, the caller gets
            ' an empty table.
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                objError.ErrorLog(ex, "BaseClass GetList: " & strProcName, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If

        End Try
        Return objDataTable
    End Function

    ''' <summary>
    ''' ''' Gets a list using the strProcName stored procedure name
    ''' If any of the bind variables have data then pass them in thru: arrParams
    ''' arrParams should be a multidimensional array of parameters, 
    ''' where the first dimension is the count, and the second is the following sequence ("ParamName", Data.DbType, ParamValue)"
    ''' '''  </summary>
    Public Shared Function GetList(ByVal strProcName As String, ByVal arrParams As Object(,), Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing,
                               Optional ByVal inDBConnectionName As String = Nothing,
                               Optional ByVal inCommandTimeout As Integer = 60,
                               Optional ByVal inHandleErrorsOutside As Boolean = False,
                               Optional ByVal inConnectionString As String = "",
                               Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing,
                               Optional ByVal inCryptKey As String = "ConnectionString") As DataTable
        ' Same flow as the parameterless GetList, plus input parameters. Each row of arrParams is
        ' (name, DbType, value); for example {{"@Id", DbType.Int32, 5}, {"@Code", DbType.String,
        ' "A"}} adds @Id = 5 and @Code = 'A'.
        Dim objDataset As New DataSet
        Dim objDataTable As New DataTable

        Try
            Dim DB As Database
            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strProcName, arrParams, inDBConnectionName, Nothing, Nothing, Nothing, "")
            Else
                If inConnectionString = "" Then
                    DB = DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                Else
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                End If
                Dim Comm As System.Data.Common.DbCommand = DB.GetStoredProcCommand(strProcName)
                Comm.CommandTimeout = inCommandTimeout

                'Add Bind vars
                'loop thru the arguments and add them:
                For n = 0 To arrParams.GetLength(0) - 1
                    ' Rows whose name slot is Nothing are skipped, so a preallocated array can
                    ' carry unused rows. arrParams itself must not be Nothing: GetLength would
                    ' throw, and the error path would run.
                    If arrParams(n, 0) Is Nothing = False Then DB.AddInParameter(Comm, arrParams(n, 0), arrParams(n, 1), arrParams(n, 2))
                Next
                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, arrParams)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If

            End If
            If objDataset.Tables.Count > 0 Then
                objDataTable = objDataset.Tables(0)
                objDataset.Tables.Remove(objDataTable)
            End If
        Catch ex As System.Web.Services.Protocols.SoapException
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                objError.ErrorLog(ex, "BaseClass GetList: " & strProcName, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If
        Catch ex As Exception
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                objError.ErrorLog(ex, "BaseClass GetList: " & strProcName, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If

        End Try
        Return objDataTable
    End Function

    ''' <summary>
    ''' ''' Gets a list using the strProcName stored procedure name
    ''' If any of the bind variables have data then pass them in thru: arrParams
    ''' arrParams should be a multidimensional array of parameters, 
    ''' where the first dimension is the count, and the second is the following sequence ("ParamName", Data.DbType, ParamValue)"
    ''' '''  </summary>
    Public Shared Function GetDataSet(ByVal strProcName As String, ByVal arrParams As Object(,), Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing,
                               Optional ByVal inDBConnectionName As String = Nothing,
                               Optional ByVal inCommandTimeout As Integer = 60,
                               Optional ByVal inHandleErrorsOutside As Boolean = False,
                               Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing,
                               Optional ByVal inCryptKey As String = "ConnectionString") As Data.DataSet
        ' Returns the whole DataSet with every result table, where GetList keeps only the first.
        ' It always goes through configuration and decryption and has no direct connection-string
        ' option.
        Dim objDataset As New DataSet
        Try
            Dim DB As Database
            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strProcName, arrParams, inDBConnectionName, Nothing, Nothing, Nothing, "")
            Else
                DB = DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                Dim Comm As System.Data.Common.DbCommand = DB.GetStoredProcCommand(strProcName)
                Comm.CommandTimeout = inCommandTimeout

                'Add Bind vars
                'loop thru the arguments and add them:
                For n = 0 To arrParams.GetLength(0) - 1
                    ' As in GetList, rows with a Nothing name are skipped, and the array itself is
                    ' required.
                    If arrParams(n, 0) Is Nothing = False Then DB.AddInParameter(Comm, arrParams(n, 0), arrParams(n, 1), arrParams(n, 2))
                Next
                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, Nothing)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If
            End If
        Catch ex As Exception
            ' Same error policy as GetList. When an error is swallowed, the returned DataSet is
            ' the empty one created above.
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                objError.ErrorLog(ex, "BaseClass GetDataSet: " & strProcName, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If
        End Try
        Return objDataset
    End Function


    ''' <summary>
    ''' ''' Gets data using strProcName stored procedure 
    ''' Return as a DataSet (all tables) 
    ''' '''  </summary>
    Public Shared Function GetDataSet(ByVal strProcName As String,
                                      Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing,
                                      Optional ByVal inDBConnectionName As String = Nothing,
                                      Optional ByVal inCommandTimeout As Integer = 60,
                                      Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing,
                                      Optional ByVal inCryptKey As String = "ConnectionString") As Data.DataSet
        ' This parameterless DataSet variant has no inHandleErrorsOutside switch. Errors are
        ' always logged, and rethrown only when a transaction was passed.
        Dim objDataset As New DataSet
        Try
            Dim DB As Database
            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strProcName, Nothing, inDBConnectionName, Nothing, Nothing, Nothing, "")
            Else
                DB = DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                Dim Comm As System.Data.Common.DbCommand = DB.GetStoredProcCommand(strProcName)
                Comm.CommandTimeout = inCommandTimeout

                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, Nothing)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If
            End If
        Catch ex As Exception
            Dim objError = New ErrorLogger
            objError.ErrorLog(ex, "BaseClass: " & strProcName, "")
            If inTransaction Is Nothing = False Then
                Throw ex
            End If
        End Try
        Return objDataset
    End Function


    ''' <summary>
    ''' ''' Executes the SQL query strQuery and returns the first table
    ''' inDBConnectionName is the value of the Name attribute of the connectionstring node in App.config file, 
    ''' it specifies which database to connect to
    ''' '''  </summary>
    Public Shared Function GetList2(ByVal strQuery As String, Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing,
                                    Optional ByVal inDBConnectionName As String = Nothing, Optional ByVal inHandleErrorsOutside As Boolean = False,
                                    Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inConnectionString As String = "",
                                    Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing,
                                    Optional ByVal inCryptKey As String = "ConnectionString") As DataTable
        ' Runs strQuery as an ad hoc SQL command rather than a stored procedure, and returns the
        ' first result table.
        Dim objDataset As New DataSet
        Dim objDataTable As New DataTable
        Try
            Dim DB As Database

            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetListSQL", strQuery, Nothing, inDBConnectionName, Nothing, Nothing, Nothing, "")
            Else

                ' inProvider matters only when inConnectionString is given: "ORACLE" builds an
                ' OracleDatabase, and "SQL" or any other value builds a SqlDatabase. The match is
                ' exact and case-sensitive, so "oracle" gives SqlDatabase.
                If inConnectionString = "" Then
                    DB = DatabaseFactory_CreateDatabase(inDBConnectionName, inCryptKey)
                ElseIf inProvider = "ORACLE" Then
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Oracle.OracleDatabase(inConnectionString)
                ElseIf inProvider = "SQL" Then
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                Else
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                End If
                ' The query runs as command text with no parameters added.
                Dim Comm As System.Data.Common.DbCommand = DB.GetSqlStringCommand(strQuery)
                Comm.CommandTimeout = inCommandTimeout

                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, Nothing)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If
            End If
            If objDataset.Tables.Count > 0 Then
                objDataTable = objDataset.Tables(0)
                objDataset.Tables.Remove(objDataTable)
            End If
        Catch ex As Exception
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                ' The full query text is included in the error log message.
                objError.ErrorLog(ex, "BaseClass GetList2: " & strQuery, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If

        End Try
        Return objDataTable
    End Function

    '   ''''
    '' Execute a select query using the inDBConnectionName database
    '' strCommand is the SQL string to run
    Public Shared Function GetList2(ByVal strCommand As String, ByVal inParams As Object(,), Optional ByVal inDbConnectionName As String = Nothing, Optional ByRef inTransaction As Data.Common.DbTransaction = Nothing, Optional ByVal inCommandTimeout As Integer = 60, Optional ByVal inHandleErrorsOutside As Boolean = False, Optional ByVal inConnectionString As String = "", Optional ByVal inProvider As String = "SQL", Optional ByVal inRoutingAPISettings As RoutingAPISettings = Nothing, Optional ByVal inCryptKey As String = "ConnectionString") As DataTable
        ' Text-query variant with bound parameters: each inParams row is (name, DbType, value),
        ' and Nothing means no parameters. Here inDbConnectionName comes before inTransaction, the
        ' reverse of the other overload, so callers passing arguments by position must follow this
        ' order.
        Dim objDataset As New DataSet
        Dim objDataTable As New DataTable
        Try
            Dim DB As Database
            If inRoutingAPISettings IsNot Nothing AndAlso inRoutingAPISettings.WS_UseWebService Then
                objDataset = RESTAPIClient.ConsumeRoutingAPI(inRoutingAPISettings, "GetList", strCommand, inParams, inDbConnectionName, Nothing, Nothing, Nothing, "")
            Else
                If inConnectionString = "" Then
                    DB = DatabaseFactory_CreateDatabase(inDbConnectionName, inCryptKey)
                ElseIf inProvider = "ORACLE" Then
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Oracle.OracleDatabase(inConnectionString)
                ElseIf inProvider = "SQL" Then
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                Else
                    DB = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(inConnectionString)
                End If
                Dim Comm As System.Data.Common.DbCommand = DB.GetSqlStringCommand(strCommand)
                Comm.CommandTimeout = inCommandTimeout
                'Add Bind vars
                'loop thru the arguments and add them:
                If inParams Is Nothing = False Then
                    For n = 0 To inParams.GetLength(0) - 1
                        ' Unlike GetList, every row is added, so each row needs a name in its
                        ' first slot.
                        DB.AddInParameter(Comm, inParams(n, 0), inParams(n, 1), inParams(n, 2))
                    Next
                End If
                If inTransaction Is Nothing Then
                    objDataset = SCLdbExecuteDataset(SCLdbQueryType.ExecuteDataSet, DB, Comm, Nothing)
                Else
                    objDataset = DB.ExecuteDataSet(Comm, inTransaction)
                End If
            End If
            ' There is no table-count check here. If the query returns no result set, Tables(0)
            ' throws and the catch block handles it, so with errors swallowed the result is an
            ' empty DataTable.
            objDataTable = objDataset.Tables(0)
            objDataset.Tables.Remove(objDataTable)
        Catch ex As Exception
            If inHandleErrorsOutside = True Then
                Throw ex
            Else
                Dim objError = New ErrorLogger
                objError.ErrorLog(ex, "BaseClass GetList2: " & strCommand, "")
                If inTransaction Is Nothing = False Then
                    Throw ex
                End If
            End If

        End Try
        Return objDataTable
    End Function

End Class
