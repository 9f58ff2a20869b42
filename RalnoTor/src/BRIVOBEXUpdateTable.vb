' Brings SQL Server tables and stored procedures in line with script files. UpdateTable2 takes a
' table name from its script with GetSQLScriptName and checks it against the live columns through
' IsSQLSameAsTable and ExtractFieldNames. When the columns differ, it reads the old rows into
' DataTables, can write backup tables built by CreateTableSQLFromDataTable and filled by
' BulkDataInsert, then drops and recreates the tables and reloads the rows. UpdateTable follows a
' separate temp-table route through BRIVOBEXBaseClass and checks row counts before it swaps table
' names. UpdateSP and UpdateDB run procedure scripts and batch scripts. The helpers share a
' passed-in SqlConnection and reopen it when it is closed, because several of them close it before
' returning; template files are opened by relative name from the working directory.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Xml
Imports System.IO
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports System.Data.Common
Imports System.Windows.Forms

Public Class BRIVOBEXUpdateTable
    ''' <summary>
    ''' Returns Nothing when every column in the script already exists in the table, True after a
    ''' rebuild, and False on any exception. The history script file is read only when HistoryPath
    ''' is given.
    ''' </summary>
    Public Shared Function UpdateTable2(Path As String, Optional HistoryPath As String = Nothing, Optional inUseOracle As Boolean = False, Optional DoBackUp As Boolean = False) As Boolean?
        Try
            Dim hasHistoryScript As Boolean = False
            ' Comparing a String with Nothing in VB treats Nothing as an empty string, so an empty
            ' HistoryPath also counts as no history script.
            If HistoryPath <> Nothing Then
                hasHistoryScript = True
            End If
            ' Standalone GO lines are removed, since GO is a client batch separator and not T-SQL.
            ' ALTER TABLE becomes CREATE TABLE and all text before the first CREATE TABLE is cut
            ' off. A script with neither keyword makes IndexOf give -1, Substring throws, and the
            ' method returns False.
            Dim sql As String = Regex.Replace(IO.File.ReadAllText(Path), "^\s*GO\s*$", "", RegexOptions.Multiline)
            sql = sql.Replace("ALTER TABLE", "CREATE TABLE")
            sql = sql.Substring(sql.IndexOf("CREATE TABLE"))
            Dim sqlh As String = ""
            Dim HistoryTableName As String = ""
            If hasHistoryScript Then
                sqlh = Regex.Replace(IO.File.ReadAllText(HistoryPath), "^\s*GO\s*$", "", RegexOptions.Multiline)
                sqlh = sqlh.Replace("ALTER TABLE", "CREATE TABLE")
                sqlh = sqlh.Substring(sqlh.IndexOf("CREATE TABLE"))
                HistoryTableName = GetSQLScriptName(sqlh)
            End If
            Dim TableName = GetSQLScriptName(sql)
            Dim OldTable = TableName
            ' Without a history script, the history table is taken to be <table>_History; for
            ' example, Orders gives Orders_History.
            Dim OldHTable As String = IIf(hasHistoryScript, HistoryTableName, TableName & "_History")
            Dim OldDT As New DataTable()
            Dim OldHDT As New DataTable()
            Dim TableNameB = OldTable & "_BACKUP"
            Dim THistoryBNAME = OldHTable & "_BACKUP"
            ' SQLa is used only for the existence checks and the field comparison; row reads and
            ' DDL go through BRIVOBEXBaseClass, which is given the connection string instead.
            Dim COn = GetConnectionString()
            Using SQLa As New SqlConnection(COn)
                SQLa.Open()
                ' CheckIFExists leaves the connection open after a match and closes it otherwise,
                ' and each helper reopens a closed connection, so SQLa can change state between
                ' calls.
                Dim tableExists = CheckIFExists(SQLa, OldTable, "U")
                ' The comparison runs only for an existing table, so a missing table goes on to
                ' the create step below.
                If tableExists AndAlso IsSQLSameAsTable(SQLa, sql) Then Return Nothing
                Dim historyExists = CheckIFExists(SQLa, OldHTable, "U")
                If tableExists Then
                    ' All rows of each existing table are read into memory before anything is
                    ' dropped; these DataTables are what refills the rebuilt tables.
                    OldDT = BRIVOBEXBaseClass.GetList2WithConnectionString("Select * From " & OldTable, COn, Nothing, False, 60, "SQL", Nothing)
                End If
                If historyExists Then
                    OldHDT = BRIVOBEXBaseClass.GetList2WithConnectionString("Select * From " & OldHTable, COn, Nothing, False, 60, "SQL", Nothing)
                End If
                ' With DoBackUp, each existing table is copied to <name>_BACKUP: the generated
                ' script first drops that name, then the rows are bulk copied to
                ' DataTable.TableName, which is why the name is switched first.
                If (tableExists Or historyExists) And DoBackUp = True Then
                    If tableExists Then
                        OldDT.TableName = TableNameB
                        BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(CreateTableSQLFromDataTable(OldDT), COn, Nothing, False, 60, "SQL", Nothing)
                        BulkDataInsert(OldDT, COn)
                    End If
                    If historyExists Then
                        OldHDT.TableName = THistoryBNAME
                        BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(CreateTableSQLFromDataTable(OldHDT), COn, Nothing, False, 60, "SQL", Nothing)
                        BulkDataInsert(OldHDT, COn)
                    End If
                End If
                ' History is rebuilt only when the table already exists and a definition is
                ' available; a given history script is used ahead of HistoryTemplate.sql.
                If historyExists And (hasHistoryScript Or IO.File.Exists("HistoryTemplate.sql")) Then
                    Dim SQLh2 As String = ""
                    If IO.File.Exists("HistoryTemplate.sql") And hasHistoryScript = False Then
                        ' The template gets the history table name and the main script's field
                        ' names joined with ", ", for example "Id, Name, Email".
                        Dim Fields = ExtractFieldNames(sql, OldTable, SQLa)
                        SQLh2 = IO.File.ReadAllText("HistoryTemplate.sql").Replace("$TableName", OldHTable).Replace("$FieldNames", String.Join(", ", Fields)).Replace("IDENTITY(1,1) Not", "")
                    Else
                        SQLh2 = sqlh
                    End If
                    ' Every non-unique column of the old history rows must exist in the new
                    ' definition, or the bulk copy throws after the drop and the method returns
                    ' False.
                    BRIVOBEXBaseClass.DoSQLCmdWithConnectionString("DROP TABLE " & OldHTable, COn, Nothing, False, 60, "SQL", Nothing)
                    BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(SQLh2, COn, Nothing, False, 60, "SQL", Nothing)
                    OldHDT.TableName = OldHTable
                    BulkDataInsert(OldHDT, COn)
                Else
                    ' A history script for a history table that does not exist yet is run as it
                    ' is, with no rows to copy.
                    If hasHistoryScript = True And historyExists = False Then
                        BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(sqlh, COn, Nothing, False, 60, "SQL", Nothing)
                    End If
                End If
                If tableExists Then
                    ' The backup step may have renamed OldDT, so its name is set back to the live
                    ' table before the reload.
                    OldDT.TableName = OldTable
                    If tableExists Then BRIVOBEXBaseClass.DoSQLCmdWithConnectionString("DROP TABLE " & OldTable, COn, Nothing, False, 60, "SQL", Nothing)
                    BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(sql, COn, Nothing, False, 60, "SQL", Nothing)
                    If tableExists Then BulkDataInsert(OldDT, COn)
                    ' historyExists still holds its earlier value, so a history table created
                    ' above in this call gets no trigger. $TableName_History is replaced before
                    ' $TableName: with OldTable Orders and OldHTable OrdersAudit, the reverse
                    ' order would turn "$TableName_History" into Orders_History.
                    If IO.File.Exists("TriggerTemplate.sql") And CheckIFExists(SQLa, "trg_" + OldTable, "TR") = False And historyExists Then
                        Dim Trigger = IO.File.ReadAllText("TriggerTemplate.sql").Replace("$TableName_History", OldHTable).Replace("$TableName", OldTable)
                        BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(Trigger, COn, Nothing, False, 60, "SQL", Nothing)
                    End If
                Else
                    ' A table that did not exist is created from the script, with no rows to
                    ' reload.
                    If sql <> Nothing Then
                        BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(sql, COn, Nothing, False, 60, "SQL", Nothing)
                        If IO.File.Exists("TriggerTemplate.sql") And CheckIFExists(SQLa, "trg_" + OldTable, "TR") = False And historyExists Then
                            Dim Trigger = IO.File.ReadAllText("TriggerTemplate.sql").Replace("$TableName_History", OldHTable).Replace("$TableName", OldTable)
                            BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(Trigger, COn, Nothing, False, 60, "SQL", Nothing)
                        End If
                    End If
                End If
            End Using

            Return True

        Catch ex As Exception
            ' No transaction wraps the steps, so work done before an exception stays in place when
            ' False is returned.
            Return False
        End Try

    End Function
    Private Shared Function GetConnectionString() As String
        Dim CustomConnectionString = "Database=AppDatabase;Server=dbserver.example\sqltest;User ID=app_user;Password=<password>;Connect Timeout=240"
        ' If evaluates only the chosen branch, so the configuration lookup is skipped when the
        ' value is the literal "BRIVOBEXDefaultDB" and the built-in string is returned.
        Return If(BRIVOBEXDefaultDB.Value <> "BRIVOBEXDefaultDB", ConfigurationManager.ConnectionStrings(BRIVOBEXDefaultDB.Value).ConnectionString, CustomConnectionString)
    End Function
    Public Shared Function IsSQLSameAsTable(Con As SqlConnection, Script As String) As Boolean

        ' A difference is counted only for columns that the script names and the table lacks;
        ' extra table columns and type changes do not count. Script fields Id, Name, Email against
        ' table columns id, name leave {Email}, so the result is False. A missing table, or an
        ' empty field list when GetDataStructure.sql is absent, gives True.
        Dim Table = GetSQLScriptName(Script)
        Dim FieldNames = ExtractFieldNames(Script, Table, Con)
        If CheckIFExists(Con, Table, "U") Then
            Dim TableFields = GetColoumnNames(Con, Table)
            If FieldNames.Except(TableFields, StringComparer.OrdinalIgnoreCase).Count > 0 Then
                Return False
            End If
        End If
        Return True

    End Function
    Public Shared Function GetColoumnNames(Con As SqlConnection, TableName As String) As String()
        If Con.State = ConnectionState.Closed Then
            Con.Open()
        End If
        Dim Result As New List(Of String)

        ' OBJECT_ID yields NULL for an unknown name, which gives no rows and an empty array; the
        ' connection is closed on return even if the caller opened it.
        Dim sqlcmd = "Select Name FROM sys.columns WHERE object_id = OBJECT_ID(@TableName)"
        Using cmd As New SqlCommand(sqlcmd, Con)
            cmd.Parameters.AddWithValue("@TableName", If(TableName, ""))
            Using reader As SqlDataReader = cmd.ExecuteReader()
                While reader.Read() = True
                    Result.Add(reader(0).ToString)
                End While
                reader.Close()
            End Using
            Con.Close()
        End Using
        Return Result.ToArray
    End Function
    Public Shared Function UpdateDB(SQL As String, v As Boolean) As Boolean
        Try
            Dim SQLa As New SqlConnection(GetConnectionString)
            SQLa.Open()
            Dim sqlFile As String = IO.File.ReadAllText(SQL)
            Dim Transa As DbTransaction = SQLa.BeginTransaction(IsolationLevel.ReadCommitted)
            ' GO lines become ";" and the text is split on every ";". Each piece is sent on its
            ' own with the transaction, including empty pieces and parts of a semicolon inside a
            ' string literal. Commit runs only if no piece throws; otherwise False is returned
            ' without committing.
            Dim lines = Regex.Replace(sqlFile, "^\s*GO\s*$", ";", RegexOptions.Multiline).Split(";")
            For Each line As String In lines
                BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(line, SQLa.ConnectionString, Transa, False, 60, "SQL", Nothing)
            Next
            Transa.Commit()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Needs GetDataStructure.sql with $TableName and $Script placeholders and at least two
    ''' ';'-separated statements. The first runs as a command and the second must return field names
    ''' in its first column. A semicolon inside the table script also splits here. A missing file
    ''' gives an empty array, and any error is passed to the caller.
    ''' </summary>
    Public Shared Function ExtractFieldNames(Script As String, TableName As String, Con As SqlConnection) As String()
        Dim Result As New List(Of String)
        Try
            If Con.State = ConnectionState.Closed Then
                Con.Open()
            End If
            If IO.File.Exists("GetDataStructure.sql") Then

                ' Every "dbo" in the script text becomes "tempdb", not only the schema prefix.
                Dim ScriptToExec = IO.File.ReadAllText("GetDataStructure.sql").Replace("$TableName", TableName).Replace("$Script", Script.Replace("dbo", "tempdb").Trim).Split(";")
                Dim sqlCMD = New SqlCommand
                sqlCMD.Connection = Con
                sqlCMD.CommandType = CommandType.Text
                ' One command object runs both parts on Con, which stays open afterwards.
                sqlCMD.CommandText = ScriptToExec(0)
                sqlCMD.ExecuteNonQuery()
                sqlCMD.CommandText = ScriptToExec(1)
                Using reader As SqlDataReader = sqlCMD.ExecuteReader()
                    While reader.Read() = True
                        Result.Add(reader(0).ToString)
                    End While
                    reader.Close()
                End Using
            End If
        Catch ex As Exception
            Throw

        End Try
        Return Result.ToArray()
    End Function

    Public Shared Sub BulkDataInsert(dt As DataTable, ConnectionString As String)

        ' KeepIdentity writes source values into identity columns instead of letting the server
        ' assign them.
        Using sqlBC As New SqlBulkCopy(ConnectionString, SqlBulkCopyOptions.KeepIdentity)
            For Each Cdt As DataColumn In dt.Columns
                ' Columns marked Unique are left out of the mapping and are not written;
                ' CreateTableSQLFromDataTable turns such columns into IDENTITY columns.
                If Cdt.Unique = False Then
                    sqlBC.ColumnMappings.Add(Cdt.ColumnName, Cdt.ColumnName)
                End If
            Next
            ' The timeout is 600 seconds. The destination is dt.TableName, so callers set that
            ' name before calling.
            sqlBC.BulkCopyTimeout = 600
            sqlBC.DestinationTableName = dt.TableName
            sqlBC.WriteToServer(dt)
        End Using
    End Sub
    Public Shared Function CreateTableSQLFromDataTable(table As DataTable) As String


        Dim result = New StringBuilder()
        Dim resultS = New StringBuilder()
        ' The target name is dropped before it is created. Default constraints collected in
        ' resultS are separate ALTER TABLE statements, so they are appended after the closing
        ' parenthesis.
        result.AppendFormat("DROP TABLE [{0}] {1} ", table.TableName, Environment.NewLine)
        result.AppendFormat("CREATE TABLE [{0}] (", table.TableName)


        For i As Integer = 0 To table.Columns.Count - 1

            ' ID marks numeric types whose defaults are written unquoted; defaultValueAdded False
            ' sends DateTime defaults to the Caption XML path below.
            Dim ID As Boolean = False
            Dim defaultValueAdded As Boolean = True
            result.AppendFormat(vbLf + vbTab + "[{0}]", table.Columns(i).ColumnName)

            Select Case table.Columns(i).DataType.ToString().ToUpper()
                Case "SYSTEM.INT16"
                    result.Append(" smallint")
                    ID = True
                Case "SYSTEM.INT32"
                    result.Append(" int")
                    ID = True
                Case "SYSTEM.INT64"
                    result.Append(" bigint")
                    ID = True
                Case "SYSTEM.DATETIME"
                    result.Append(" datetime")
                    defaultValueAdded = False
                Case "SYSTEM.STRING"
                    ' A MaxLength of -1, the DataColumn value for no limit, maps to nvarchar(MAX);
                    ' 50 gives nvarchar(50).
                    result.AppendFormat(" nvarchar({0})", IIf(table.Columns(i).MaxLength = -1, "MAX", table.Columns(i).MaxLength))
                Case "SYSTEM.SINGLE"
                    result.Append(" real")
                    ID = True
                Case "SYSTEM.DOUBLE"
                    result.Append(" float")
                    ID = True
                Case "SYSTEM.DECIMAL"
                    result.AppendFormat(" Decimal(18, 6)")
                    ID = True
                ' Any other type, such as Boolean or Guid, is declared as nvarchar.
                Case Else
                    result.AppendFormat(" nvarchar({0})", IIf(table.Columns(i).MaxLength = -1, "MAX", table.Columns(i).MaxLength))
            End Select
            ' Unique columns become identity columns with the DataColumn seed and step, for
            ' example IDENTITY(1,1), and get no default.
            If table.Columns(i).Unique Then
                result.AppendFormat(" IDENTITY({0},{1})", table.Columns(i).AutoIncrementSeed, table.Columns(i).AutoIncrementStep)
            Else
                If table.Columns(i).DefaultValue IsNot Nothing Then
                    If defaultValueAdded Then
                        ' DefaultValue is DBNull.Value when no default was set, and then nothing
                        ' is added. For column Qty on table T with default 0, the output is ALTER
                        ' TABLE T ADD CONSTRAINT [DF_T_Qty] Default (0) For [Qty]; non-numeric
                        ' values are put in single quotes.
                        If IsDBNull(table.Columns(i).DefaultValue) Then
                        ElseIf ID Then
                            resultS.AppendFormat(vbLf + "ALTER TABLE {0} ADD CONSTRAINT [DF_{0}_{1}]  Default ({2}) For [{1}];", table.TableName, table.Columns(i).ColumnName, table.Columns(i).DefaultValue)
                        Else
                            resultS.AppendFormat(vbLf + "ALTER TABLE {0} ADD CONSTRAINT [DF_{0}_{1}]  Default ('{2}') FOR [{1}];", table.TableName, table.Columns(i).ColumnName, table.Columns(i).DefaultValue)
                        End If
                    Else
                        Try
                            ' DateTime defaults come from a defaultValue element in the column
                            ' Caption, read as XML. A Caption that is not XML, or that lacks the
                            ' element, throws; the error is ignored and no default is added.
                            Dim AdditionalData = New XmlDocument()
                            AdditionalData.LoadXml(table.Columns(i).Caption)
                            resultS.AppendFormat(vbLf + "ALTER TABLE {0} ADD CONSTRAINT [DF_{0}_{1}]  DEFAULT ({2}) FOR [{1}];", table.TableName, table.Columns(i).ColumnName, AdditionalData.GetElementsByTagName("defaultValue")(0).InnerText)
                        Catch

                        End Try

                    End If
                End If
            End If

            ' NOT NULL is added only when AllowDBNull is False.
            If True <> table.Columns(i).AllowDBNull Then
                result.Append(" NOT NULL")
            End If


            ' Every column ends with a comma; with a primary key the constraint follows it,
            ' otherwise the last comma is removed. Columns Id (int, unique, seed 1, step 1) and
            ' Name (string, MaxLength 50) with no key give CREATE TABLE [T] ( [Id] int
            ' IDENTITY(1,1), [Name] nvarchar(50)).
            result.Append(",")


        Next

        If table.PrimaryKey.Length > 0 Then

            Dim colids = New StringBuilder()

            colids.AppendFormat(vbLf + vbTab + "CONSTRAINT PK_{0} PRIMARY KEY (", table.TableName)


            For i As Integer = 0 To table.PrimaryKey.Length - 1
                colids.AppendFormat("{0},", table.PrimaryKey(i).ColumnName)
            Next
            ' The trailing comma of the key list is removed, so "Id,Code," becomes "Id,Code".
            colids.Remove(colids.Length - 1, 1)
            colids.Append(")")
            result.Append(colids)
        Else
            result.Remove(result.Length - 1, 1)
        End If
        result.AppendFormat(")")
        result.Append(resultS)
        Return result.ToString()
    End Function
    Public Shared Function UpdateSP(scriptFile As String, Optional inUseOracle As Boolean = False) As Boolean
        Try
            Dim constr = GetConnectionString()
            Dim TextSQL As String = IO.File.ReadAllText(scriptFile)
            Dim SPName = GetSQLScriptName(TextSQL)
            Using con As New SqlConnection(constr)
                con.Open()
                ' A missing procedure gets CREATE. For an existing one, the file must contain
                ' "ALTER PROCEDURE", because the text before it is cut off; without it IndexOf
                ' gives -1, Remove throws, and False is returned.
                If CheckIFExists(con, SPName, "P") = False Then
                    TextSQL = TextSQL.Replace("ALTER PROCEDURE", "CREATE PROCEDURE")
                    TextSQL = TextSQL.Remove(0, TextSQL.IndexOf("CREATE PROCEDURE"))
                Else
                    TextSQL = TextSQL.Remove(0, TextSQL.IndexOf("ALTER PROCEDURE"))
                End If
                TextSQL = Regex.Replace(TextSQL, "^\s*GO\s*$", "", RegexOptions.Multiline)
                ' The script runs through the connection string; con serves only for the existence
                ' check.
                BRIVOBEXBaseClass.DoSQLCmdWithConnectionString(TextSQL, constr, Nothing, False, 60, "SQL", Nothing)
                con.Close()
            End Using

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Shared Function GetSQLScriptName(SQLFILE As String) As String
        Dim NameEnds As Integer = 0
        ' For procedures, the name ends at the first standalone "AS" (case-sensitive, between
        ' non-word characters); a procedure script with none gives Index 0 and a negative length,
        ' and Substring throws. For tables, the name ends at the first "(".
        If SQLFILE.Contains("PROCEDURE") Then
            NameEnds = Regex.Match(SQLFILE, "\WAS\W").Index
        Else
            Dim i As Integer = 0
            For Each c As Char In SQLFILE
                If c = "(" Then
                    NameEnds = i
                    Exit For
                End If
                i += 1
            Next
        End If

        Dim NameStarts As Integer = 0
        If SQLFILE.ToUpper().Contains("PROCEDURE") Then
            ' 9 is the length of "PROCEDURE", and 13 and 12 are the lengths of "CREATE TABLE " and
            ' "ALTER TABLE " with their trailing space; LastIndexOf uses the last occurrence.
            NameStarts = SQLFILE.ToUpper().LastIndexOf("PROCEDURE") + 9
        Else
            NameStarts = IIf(SQLFILE.ToUpper().Contains("CREATE TABLE"), SQLFILE.ToUpper().LastIndexOf("CREATE TABLE") + 13, SQLFILE.ToUpper().LastIndexOf("ALTER TABLE") + 12)
        End If
        ' For "CREATE TABLE [dbo].[Orders](Id int)", the start is 13 and the "(" is at 27. That
        ' gives "[dbo].[Orders]", which becomes "[].[Orders]" and then "Orders".
        Dim Name As String = SQLFILE.Substring(NameStarts, NameEnds - NameStarts).Replace("dbo", "").Trim()
        ' Only text after the first "." is kept; with no ".", IndexOf gives -1 and the whole name
        ' is kept.
        Return Name.Substring(Name.IndexOf("."c) + 1).Replace("[", "").Replace("]", "")
    End Function
    Public Shared Function CheckIFExists(Con As SqlConnection, Name As String, ObjectType As String) As Boolean
        If Con.State = ConnectionState.Closed Then
            Con.Open()
        End If

        ' sysobjects is matched on the name alone, so a same-named object in any schema counts;
        ' callers pass U for tables, P for procedures and TR for triggers.
        Dim sqlcmd = "select * from sysobjects where type=@ObjectType and name=@Name"
        Using cmd As New SqlCommand(sqlcmd, Con)
            cmd.Parameters.AddWithValue("@ObjectType", If(ObjectType, ""))
            cmd.Parameters.AddWithValue("@Name", If(Name, ""))
            Using reader As SqlDataReader = cmd.ExecuteReader
                ' A match returns True at once and leaves Con open. With no row, Con is closed and
                ' the function falls through to return False, the Boolean default.
                While reader.Read = True
                    Return True
                End While
                reader.Close()
            End Using
            Con.Close()
        End Using

    End Function
    Public Shared Function CheckIfDBExists(con As SqlConnection, Name As String) As Boolean
        If con.State = ConnectionState.Closed Then
            con.Open()
        End If


        ' DB_ID gives NULL for an unknown database, so the batch returns no row and the result is
        ' False.
        Dim sqlcmd = "IF DB_ID(@Name) IS NOT NULL Select 1"
        Using cmd As New SqlCommand(sqlcmd, con)
            cmd.Parameters.AddWithValue("@Name", If(Name, ""))
            Using reader As SqlDataReader = cmd.ExecuteReader
                While reader.Read = True
                    Return True
                End While
                reader.Close()
            End Using
            con.Close()
        End Using

    End Function

    Public Shared Function UpdateTable(inTableName As String, Optional inUseOracle As Boolean = False, Optional inRoutingAPISettings As RoutingAPISettings = Nothing, Optional inSchemaScript As String = "") As Boolean
        Dim SchemaScript As String = inSchemaScript
        Dim Result As Boolean = True
        If inUseOracle Then
            Return False
        Else
            If SchemaScript.Trim = "" Then
                Try
                    ' Without a script argument, the column list is read from
                    ' Scripts\SQL_<table>.txt next to the executable. It holds only column
                    ' definitions, which are wrapped in CREATE TABLE dbo.<table>_TEMP ( ) with
                    ' TEXTIMAGE_ON added when VARBINARY appears.
                    Dim TableScriptFName As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "Scripts\SQL_" & inTableName & ".txt")
                    Using fileStream As New StreamReader(TableScriptFName)
                        SchemaScript = fileStream.ReadToEnd
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End If
            Try
                Dim TableColumnsString As String = ""
                Dim TableName As String = inTableName
                Dim TempTableName As String = inTableName & "_TEMP"
                Dim BackupTableName As String = inTableName & "_BACKUP"

                'clear previouse attempt
                Try
                    ' Leftover temp and backup tables from an earlier run are dropped and any
                    ' error is ignored, so an interrupted earlier attempt does not block this one.
                    If DBTableExists(TempTableName, inRoutingAPISettings) = True Then
                        BRIVOBEXBaseClass.DoSQLCmd("DROP TABLE dbo." & TempTableName, Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                    End If
                Catch ex As Exception

                End Try

                Try
                    If DBTableExists(BackupTableName, inRoutingAPISettings) = True Then
                        BRIVOBEXBaseClass.DoSQLCmd("DROP TABLE dbo." & BackupTableName, Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                    End If
                Catch ex As Exception

                End Try

                'step 1
                BRIVOBEXBaseClass.DoSQLCmd("CREATE TABLE dbo." & TempTableName & "(" & SchemaScript & ")  ON [PRIMARY] " & IIf(SchemaScript.ToUpper.Contains("VARBINARY"), "TEXTIMAGE_ON [PRIMARY]", ""), Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                BRIVOBEXBaseClass.DoSQLCmd("ALTER TABLE dbo." & TempTableName & " SET (LOCK_ESCALATION = TABLE)", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                ' IDENTITY_INSERT is set when the script declares an identity column. It is set
                ' again in the INSERT batch below, because the setting applies per session.
                If SchemaScript.ToUpper.Contains("IDENTITY(") Then
                    BRIVOBEXBaseClass.DoSQLCmd("SET IDENTITY_INSERT dbo." & TempTableName & " ON", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                End If

                'step 2
                Dim RenameTempTable As Boolean = True
                ' When the live table exists, the temp table is compared with it and filled from
                ' it; otherwise the temp table is simply renamed into place.
                If DBTableExists(TableName, inRoutingAPISettings) Then
                    RenameTempTable = False
                    ' Each signature lists, per column in ordinal order, name, type, nullability,
                    ' default, lengths, precision, radix, scale, datetime precision and identity
                    ' flag, joined by "|"; Stuff removes the leading "|". ColomnSettings describes
                    ' the live table and TableColumnsString the temp table.
                    Dim ColomnSettings As String = BRIVOBEXBaseClass.GetSQLSingleValue("Select Stuff((Select '|' + CAST(C.COLUMN_NAME as varchar(max)) + '|' + CAST(C.DATA_TYPE as varchar(max)) + '|' + CAST(C.IS_NULLABLE as varchar(max)) + '|' + CAST(isnull(C.COLUMN_DEFAULT,'') as varchar(max)) + '|' + CAST(isnull(C.CHARACTER_MAXIMUM_LENGTH,'') as varchar(max)) + '|' + CAST(isnull(C.CHARACTER_OCTET_LENGTH,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_PRECISION,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_PRECISION_RADIX,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_SCALE,'') as varchar(max)) + '|' + CAST(isnull(C.DATETIME_PRECISION,'') as varchar(max)) + '|' + CAST(isnull(COLUMNPROPERTY(object_id(C.TABLE_SCHEMA+'.'+C.TABLE_NAME), C.COLUMN_NAME, 'IsIdentity'),'') as varchar(max)) From INFORMATION_SCHEMA.COLUMNS As C Where C.TABLE_SCHEMA = T.TABLE_SCHEMA And C.TABLE_NAME = T.TABLE_NAME Order By C.ORDINAL_POSITION For Xml Path('') ), 1, 1, '') As Columns From INFORMATION_SCHEMA.TABLES As T Where T.TABLE_NAME = '" & TableName & "'", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString")
                    TableColumnsString = BRIVOBEXBaseClass.GetSQLSingleValue("Select Stuff((Select '|' + CAST(C.COLUMN_NAME as varchar(max)) + '|' + CAST(C.DATA_TYPE as varchar(max)) + '|' + CAST(C.IS_NULLABLE as varchar(max)) + '|' + CAST(isnull(C.COLUMN_DEFAULT,'') as varchar(max)) + '|' + CAST(isnull(C.CHARACTER_MAXIMUM_LENGTH,'') as varchar(max)) + '|' + CAST(isnull(C.CHARACTER_OCTET_LENGTH,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_PRECISION,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_PRECISION_RADIX,'') as varchar(max)) + '|' + CAST(isnull(C.NUMERIC_SCALE,'') as varchar(max)) + '|' + CAST(isnull(C.DATETIME_PRECISION,'') as varchar(max)) + '|' + CAST(isnull(COLUMNPROPERTY(object_id(C.TABLE_SCHEMA+'.'+C.TABLE_NAME), C.COLUMN_NAME, 'IsIdentity'),'') as varchar(max)) From INFORMATION_SCHEMA.COLUMNS As C Where C.TABLE_SCHEMA = T.TABLE_SCHEMA And C.TABLE_NAME = T.TABLE_NAME Order By C.ORDINAL_POSITION For Xml Path('') ), 1, 1, '') As Columns From INFORMATION_SCHEMA.TABLES As T Where T.TABLE_NAME = '" & TempTableName & "'", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString")
                    ' Identical signatures mean the script changes nothing, so the temp table is
                    ' dropped and the live table stays.
                    If ColomnSettings = TableColumnsString Then
                        If DBTableExists(TempTableName, inRoutingAPISettings) = True Then
                            BRIVOBEXBaseClass.DoSQLCmd("DROP TABLE dbo." & TempTableName, Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                    Else
                        ' rowsContent lists the live columns that the temp table also has, in live
                        ' order and joined with ", ", and Stuff drops the first two characters.
                        ' Live Id, Name, Old and temp Id, Name, Email give "Id, Name", so Old is
                        ' not copied and Email gets no copied value.
                        Dim rowsContent As String = BRIVOBEXBaseClass.GetSQLSingleValue("Select Stuff((Select ', ' + C.COLUMN_NAME From INFORMATION_SCHEMA.COLUMNS As C Where C.TABLE_SCHEMA = T.TABLE_SCHEMA And C.TABLE_NAME = T.TABLE_NAME AND C.COLUMN_NAME in ((Select C.COLUMN_NAME From INFORMATION_SCHEMA.TABLES As T LEFT OUTER JOIN INFORMATION_SCHEMA.COLUMNS As C on C.TABLE_SCHEMA = T.TABLE_SCHEMA And C.TABLE_NAME = T.TABLE_NAME Where T.TABLE_NAME = '" & TempTableName & "')) Order By C.ORDINAL_POSITION For Xml Path('') ), 1, 2, '') As Columns From INFORMATION_SCHEMA.TABLES As T Where T.TABLE_NAME = '" & TableName & "'", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString")
                        If BRIVOBEXBaseClass.GetSQLSingleValue("SELECT count(*) FROM dbo." & TableName, Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString") > 0 Then
                            BRIVOBEXBaseClass.DoSQLCmd((IIf(SchemaScript.ToUpper.Contains("IDENTITY("), "SET IDENTITY_INSERT dbo." & TempTableName & " ON ", "")) & "INSERT INTO dbo." & TempTableName & " (" & rowsContent & ") " &
                       "SELECT " & rowsContent & " FROM dbo." & TableName & " WITH (HOLDLOCK TABLOCKX)", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                        If SchemaScript.ToUpper.Contains("IDENTITY(") Then
                            BRIVOBEXBaseClass.DoSQLCmd("SET IDENTITY_INSERT dbo." & TempTableName & " OFF", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                    End If
                End If

                'step 3 RENAME
                If DBTableExists(TempTableName, inRoutingAPISettings) Then
                    ' After a copy, unequal row counts keep the live table and drop the temp one.
                    ' Not applies to the whole comparison, since = binds tighter in VB.
                    If RenameTempTable = False AndAlso Not BRIVOBEXBaseClass.GetSQLSingleValue("SELECT ((SELECT count(*) FROM " & TableName & ") -         (SELECT count(*) FROM " & TempTableName & "))", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString") = 0 Then
                        If DBTableExists(TempTableName, inRoutingAPISettings) Then
                            BRIVOBEXBaseClass.DoSQLCmd("DROP TABLE dbo." & TempTableName, Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                    Else
                        If RenameTempTable = False Then
                            ' The live table is renamed to the backup name before the temp table
                            ' takes its name, and the backup is dropped only when both row counts
                            ' match.
                            BRIVOBEXBaseClass.DoSQLCmd("EXECUTE sp_rename " & TableName & ", " & BackupTableName & ", 'OBJECT' ", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                        BRIVOBEXBaseClass.DoSQLCmd("EXECUTE sp_rename " & TempTableName & ", " & TableName & ", 'OBJECT' ", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        If DBTableExists(TableName, inRoutingAPISettings) AndAlso DBTableExists(BackupTableName, inRoutingAPISettings) AndAlso BRIVOBEXBaseClass.GetSQLSingleValue("SELECT ((SELECT count(*) FROM " & TableName & ") -         (SELECT count(*) FROM " & BackupTableName & "))", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString") = 0 Then
                            BRIVOBEXBaseClass.DoSQLCmd("DROP TABLE dbo." & BackupTableName, Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                        ' The "|" prefix also delimits the first column, so "SysRef|int|NO|..."
                        ' matches "|SYSREF|". TableColumnsString is filled only when the live
                        ' table existed, so a newly created table gets no key here.
                        If ("|" & TableColumnsString).ToUpper.Contains("|SYSREF|") Then
                            BRIVOBEXBaseClass.DoSQLCmd("ALTER TABLE dbo." & TableName & " ADD CONSTRAINT " & TableName & "_PK PRIMARY KEY CLUSTERED  ( SysRef ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]", Nothing, Nothing, True, 0, inRoutingAPISettings, "ConnectionString")
                        End If
                    End If
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
        ' Result is never set to False, so a call without Oracle either returns True or throws.
        Return Result
    End Function

    Private Shared Function DBTableExists(inTableName As String, Optional inRoutingAPISettings As RoutingAPISettings = Nothing) As Boolean
        ' The count is by name across all schemas in INFORMATION_SCHEMA.TABLES, which also lists
        ' views.
        Return BRIVOBEXBaseClass.GetSQLSingleValue("SELECT count(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & inTableName & "'", Nothing, Nothing, True, 0, "", "SQL", inRoutingAPISettings, "ConnectionString") > 0
    End Function
End Class
