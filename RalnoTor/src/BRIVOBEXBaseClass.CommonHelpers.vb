Imports System.Configuration
Imports System.Data.Common
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms


Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

    ''' <summary>
    ''' Verifica si instanta de BRIVOBEX exista, in caz contrar ruleaza Setup automat.
    ''' </summary>
    ''' <param name="inConnectionString"></param>
    ''' <param name="inCryptKey"></param>
    ''' <remarks></remarks>
    Public Shared Function VerifyLocalDBInstance(Optional ByVal inConnectionString As String = "",
                                                 Optional ByVal inCryptKey As String = "ConnectionString") As Boolean

        Dim Result As Boolean = False
        Dim TheConnectionString As String = ""

        If inConnectionString = "" Then
            TheConnectionString = ConfigurationManager.ConnectionStrings(BRIVOBEXDefaultDB.Value).ConnectionString 'encrypted ConnectionString
            Dim BRIVOBEXEncryption As New BRIVOBEXStringEncryption(inCryptKey)
            ' The decrypted text replaces the stored value only when decryption gives
            ' something back. Otherwise the configured string is used as it is.
            If BRIVOBEXEncryption.DecryptString(TheConnectionString, False) <> "" Then TheConnectionString = BRIVOBEXEncryption.DecryptString(TheConnectionString, False)
        Else
            TheConnectionString = inConnectionString
        End If

        If TheConnectionString.Contains("(LocalDB)") Then

            'inseamna ca e o baza SQLServer
            Dim BRIVOBEXInstance As String = ""
            Dim tmpArray() As String = TheConnectionString.Split(";"c)
            For Each tmpStr As String In tmpArray
                If tmpStr.Contains("(LocalDB)") Then
                    ' The +10 skips the nine characters of "(LocalDB)" and one separator after
                    ' it, so "(LocalDB)\Name" yields "Name". If several segments contain the
                    ' marker, the last one wins.
                    BRIVOBEXInstance = tmpStr.Substring(tmpStr.IndexOf("(LocalDB)") + 10)
                End If
            Next

            If BRIVOBEXInstance <> "" Then
                'instanta locala e de SQLServer, de verificat daca exista

                Try
                    'instalam tot ce e de instalat, chiar daca nu exista baze SQLExpress locale
                    Dim msiFullFileNamePath As String = ""
                    If System.Environment.Is64BitOperatingSystem Then
                        msiFullFileNamePath = Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName) & "\SETUP\SqlLocalDB_x64.msi"
                    Else
                        msiFullFileNamePath = Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName) & "\SETUP\SqlLocalDB_x86.msi"
                    End If

                    ' When the installer file is present it is run on every call and blocks
                    ' until it exits. Failures are swallowed so the create step below still
                    ' runs.
                    If System.IO.File.Exists(msiFullFileNamePath) Then
                        Dim SqlSrvSetup As New Process()
                        SqlSrvSetup.StartInfo.FileName = msiFullFileNamePath
                        SqlSrvSetup.StartInfo.Arguments = "/qb /norestart IACCEPTSQLLOCALDBLICENSETERMS=YES"
                        SqlSrvSetup.StartInfo.UseShellExecute = True
                        SqlSrvSetup.Start()
                        If SqlSrvSetup IsNot Nothing Then
                            If SqlSrvSetup.HasExited = False Then
                                SqlSrvSetup.WaitForExit()
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' This runs after the installer attempt so that SqlLocalDB.exe can be on the
                ' path. The arguments ask for version 14.0 and -s starts the instance once it
                ' is created.
                Try
                    Dim SCLDBCreate As New Process()
                    SCLDBCreate.StartInfo.FileName = "SqlLocalDB.exe"
                    SCLDBCreate.StartInfo.Arguments = "create """ & BRIVOBEXInstance & """ 14.0 -s"
                    ' The default instance name is created without elevation. Any other name
                    ' goes through the "runas" verb, and that verb only takes effect with
                    ' UseShellExecute set to True.
                    If BRIVOBEXInstance <> "MSSQLLocalDB" Then
                        SCLDBCreate.StartInfo.Verb = "runas"
                        SCLDBCreate.StartInfo.UseShellExecute = True
                    End If
                    SCLDBCreate.Start()
                    If SCLDBCreate IsNot Nothing Then
                        If SCLDBCreate.HasExited = False Then
                            SCLDBCreate.WaitForExit()
                        End If
                    End If
                    ' True means only that the create command was started and waited on
                    ' without an exception. Its exit code is never read.
                    Result = True
                Catch ex As Exception
                End Try

            End If

        End If

        Return Result

    End Function

    ''' <summary>
    ''' Verifica tipul de Connection String cu care este declarata conexiunea (ex: SQLCLIENT) si preia datele despre baza de date.
    ''' </summary>
    ''' <param name="inDbConnectionName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetConnectionStringDetails(Optional inDbConnectionName As String = Nothing) As DataTable
        Dim ResultTable As New DataTable()

        Try
            If inDbConnectionName Is Nothing Then inDbConnectionName = BRIVOBEXDefaultDB.Value

            Dim currentConnectionString As String = ConfigurationManager.ConnectionStrings(inDbConnectionName).ConnectionString
            Dim currentProviderName As String = ConfigurationManager.ConnectionStrings(inDbConnectionName).ProviderName

            ' The provider is matched case-insensitively on a substring. Any other provider
            ' returns a table with no columns and no rows.
            Dim currentConnectionStringType_SQLCLIENT As Boolean = currentProviderName.ToUpper.Contains("SQLCLIENT")
            Dim currentConnectionStringType_ORACLECLIENT As Boolean = currentProviderName.ToUpper.Contains("ORACLECLIENT")

            If currentConnectionStringType_SQLCLIENT Then
                'SqlClient ConnectionString
                ResultTable.Columns.Add("database", GetType(String))
                ResultTable.Columns.Add("server", GetType(String))
                ResultTable.Columns.Add("user", GetType(String))
                ResultTable.Columns.Add("password", GetType(String))
                Dim ResultRow As DataRow = ResultTable.NewRow()

                'inseamna ca e o baza SQLServer
                Try : ResultRow("database") = GetSqlConnStrValue(currentConnectionString, "Database=", "Initial Catalog=") : Catch ex As Exception : End Try
                Try : ResultRow("server") = GetSqlConnStrValue(currentConnectionString, "Server=", "Data Source=") : Catch ex As Exception : End Try
                Try : ResultRow("user") = currentConnectionString.Substring(currentConnectionString.IndexOf("User ID=") + 8, currentConnectionString.Substring(currentConnectionString.IndexOf("User ID=") + 8).IndexOf(";")) : Catch ex As Exception : End Try
                Try : ResultRow("password") = currentConnectionString.Substring(currentConnectionString.IndexOf("Password=") + 9, currentConnectionString.Substring(currentConnectionString.IndexOf("Password=") + 9).IndexOf(";")) : Catch ex As Exception : End Try

                ResultTable.Rows.Add(ResultRow)

            ElseIf currentConnectionStringType_ORACLECLIENT Then
                'OracleClient ConnectionString
                ResultTable.Columns.Add("host", GetType(String))
                ResultTable.Columns.Add("port", GetType(String))
                ResultTable.Columns.Add("servicename", GetType(String))
                ResultTable.Columns.Add("uid", GetType(String))
                ResultTable.Columns.Add("pwd", GetType(String))
                Dim ResultRow As DataRow = ResultTable.NewRow()

                ' The Oracle host, port and service name are read up to the next ")", so they
                ' expect a parenthesised descriptor. uid and pwd end at ";".
                Try : ResultRow("host") = currentConnectionString.Substring(currentConnectionString.IndexOf("HOST=") + 5, currentConnectionString.Substring(currentConnectionString.IndexOf("HOST=") + 5).IndexOf(")")) : Catch ex As Exception : End Try
                Try : ResultRow("port") = currentConnectionString.Substring(currentConnectionString.IndexOf("PORT=") + 5, currentConnectionString.Substring(currentConnectionString.IndexOf("PORT=") + 5).IndexOf(")")) : Catch ex As Exception : End Try
                Try : ResultRow("servicename") = currentConnectionString.Substring(currentConnectionString.IndexOf("SERVICE_NAME=") + 13, currentConnectionString.Substring(currentConnectionString.IndexOf("SERVICE_NAME=") + 13).IndexOf(")")) : Catch ex As Exception : End Try
                Try : ResultRow("uid") = currentConnectionString.Substring(currentConnectionString.IndexOf("uid=") + 4, currentConnectionString.Substring(currentConnectionString.IndexOf("uid=") + 4).IndexOf(";")) : Catch ex As Exception : End Try
                Try : ResultRow("pwd") = currentConnectionString.Substring(currentConnectionString.IndexOf("pwd=") + 4, currentConnectionString.Substring(currentConnectionString.IndexOf("pwd=") + 4).IndexOf(";")) : Catch ex As Exception : End Try

                ResultTable.Rows.Add(ResultRow)
            End If

        Catch ex As Exception

        End Try

        Return ResultTable
    End Function

    Private Shared Function GetSqlConnStrValue(ByVal inConnStr As String, ByVal ParamArray inKeys() As String) As String
        For Each key As String In inKeys
            Dim pos As Integer = inConnStr.IndexOf(key)
            If pos >= 0 Then Return inConnStr.Substring(pos + key.Length, inConnStr.Substring(pos + key.Length).IndexOf(";"))
        Next
        Throw New ArgumentException("Key not found.")
    End Function

    ''' <summary>
    ''' Returneaza data in format DOS.
    ''' </summary>
    ''' <param name="inDate">Data.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDOSDateFormat(inDate As DateTime, Optional ByRef inTransaction As DbTransaction = Nothing) As String
        ' Month and day are not padded, so month 3, day 5 gives "{^year-3-5}".
        Return "{^" & inDate.Year.ToString & "-" & inDate.Month.ToString & "-" & inDate.Day.ToString & "}"
    End Function

    ''' <summary>
    ''' Elibereaza obiectele.
    ''' </summary>
    ''' <param name="o">Object.</param>
    ''' <remarks></remarks>
    Public Sub ReleaseObject(ByVal o As Object)
        Try
            Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    Public Sub LaunchDolly()

    End Sub


    ''' <summary>
    ''' Delimiteaza textul cu ghilimele simple, pentru a putea fi folosit in SQL.
    ''' </summary>
    ''' <param name="inText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Quote(ByVal inText As String)
        ' Embedded apostrophes have to be doubled with FixSQLQuotes before wrapping.
        Return "'" & inText & "'"
    End Function

    ''' <summary>
    ''' Pentru ca variabilele text care contin singur, sa fie corecte.
    ''' </summary>
    ''' <param name="inText">Textul.</param>
    ''' <returns>Textul modificat.</returns>
    ''' <remarks></remarks>
    Public Shared Function FixSQLQuotes(ByVal inText As String)
        ' "it's" becomes "it''s". A null input throws.
        Return inText.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Daca obiectul inObject are o valoare null, returneaza valoarea inNullValue; Functioneaza ca un IsNull.
    ''' </summary>
    ''' <param name="inObject"></param>
    ''' <param name="inNullValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NVL(ByVal inObject As Object, ByVal inNullValue As Object) As Object
        Dim o As Object = inObject
        Try
            ' Nothing is tested first so that ToString is never called on it. Empty text and
            ' NaN doubles also count as null here. An exception returns the input unchanged.
            If inObject Is Nothing Then
                o = inNullValue
            ElseIf inObject Is System.DBNull.Value Then
                o = inNullValue
            ElseIf inObject.ToString = "" Then
                o = inNullValue
            ElseIf inObject.GetType Is GetType(Double) Then
                If Double.IsNaN(CDbl(inObject)) Then
                    o = inNullValue
                End If
            End If
        Catch ex As Exception
        End Try
        Return o
    End Function

    ''' <summary>
    ''' Verifica daca o valoare este null, nothing sau DBNull.
    ''' </summary>
    ''' <param name="inObject"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isNULL(ByVal inObject As Object) As Boolean
        ' Unlike NVL, empty strings and NaN are not treated as null here.
        If inObject Is Nothing Then
            Return True
        ElseIf inObject Is DBNull.Value Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returneaz i cei inLength caractere din stanga unui string.
    ''' </summary>
    ''' <param name="inString">String-ul.</param>
    ''' <param name="inLength">Numarul de caractere.</param>
    ''' <returns>Ultimele inLength caractere din stanga unui sir de caractere.</returns>
    ''' <remarks></remarks>
    Public Shared Function Left(ByVal inString As String, ByVal inLength As Integer) As String
        Dim ReturnValue As String = ""

        If inString Is Nothing Then inString = ""

        ' The length is measured after trimming: Right("  abcdef ", 3) gives "def". A negative
        ' length throws from Substring.
        If inString.Trim.Length > inLength Then
            ReturnValue = inString.Trim.Substring(0, inLength)
        Else
            ReturnValue = inString.Trim
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returneaz i cei inLength caractere din dreapta unui string.
    ''' </summary>
    ''' <param name="inString">String-ul.</param>
    ''' <param name="inLength">Numarul de caractere.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Right(ByVal inString As String, ByVal inLength As Integer) As String
        Dim ReturnValue As String = ""

        If inString Is Nothing Then inString = ""

        If inString.Trim.Length > inLength Then
            ReturnValue = inString.Trim.Substring(inString.Trim.Length - inLength)
        Else
            ReturnValue = inString.Trim
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Returneaza path-ul catre fisierul de Log
    ''' </summary>
    ''' <param name="inWithDate">Availed values: TRUE or FALSE. <br>If TRUE, log path will contain current date. If FALSE (default value), it will return only the general log path.</br></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLogPath(Optional inWithDate As Boolean = False) As String
        Try
            If inWithDate Then
                ' The dated file name uses dd-MM-yyyy, the same pattern WriteLog uses.
                Return My.Application.Info.DirectoryPath & "\BRIVOBEXLog" & Date.Today.ToString("dd-MM-yyyy") & ".txt"
            Else
                Return My.Application.Info.DirectoryPath & "\BRIVOBEXLog.txt"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Pentru adaugarea de  usoara de texte in Log-ul BRIVOBEX.
    ''' </summary>
    ''' <param name="inMsg">Stringul de adaugat.</param>
    ''' <param name="inFileNameWithDate"></param>
    ''' <remarks></remarks>
    Public Shared Sub WriteLog(ByVal inMsg As String, Optional inFileNameWithDate As Boolean = False)
        'afisare in debug a textului
        inMsg = "[" & DateTime.Now.ToShortTimeString & "] - " & inMsg
        ' The in-memory log keeps only the last 6000 characters. Because Right trims, leading
        ' whitespace of the kept part is lost.
        LoggedUser.CurrentLog += IIf(LoggedUser.CurrentLog <> "", vbNewLine, "") + inMsg
        LoggedUser.CurrentLog = Right(LoggedUser.CurrentLog, 6000)
        Dim fullPath As String = ""
        If inFileNameWithDate = True Then
            ' These paths duplicate GetLogPath. Both must change together or the log is
            ' written to a different file than the one reported.
            fullPath = My.Application.Info.DirectoryPath & "\BRIVOBEXLog" & DateTime.Today.ToString("dd-MM-yyyy") & ".txt"
        Else
            fullPath = My.Application.Info.DirectoryPath & "\BRIVOBEXLog.txt"
        End If

        ' The file is opened and closed on every call, and an IO failure propagates to the
        ' caller.
        Dim sw As StreamWriter = File.AppendText(fullPath)
        sw.Write(inMsg + vbNewLine)
        sw.Close()
        Debug.WriteLine(inMsg)

    End Sub

    ''' <summary>
    ''' Pentru verificarea daca programul e blocat.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isLocked() As Boolean
        If LoggedUser.CurrentUser.UserName = "BRIVOBEX" Then Return False
        ' The relative path is resolved against the current working directory, which may
        ' differ from the application folder. The user "BRIVOBEX" is never locked.
        If System.IO.File.Exists(".\Lock.Lock") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Adauga text pentru a fi corect formatat pentru a fi afisat in RichTextBox.
    ''' </summary>
    ''' <param name="inString">Textul.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function toRTF(ByVal inString As String) As String
        ' Text that already starts as RTF is returned untouched. Only CRLF pairs become \par,
        ' so a lone LF is left as it is. fs17 is 8.5 points, since RTF sizes are in
        ' half-points.
        If Not inString.StartsWith("{\rtf") Then
            inString = inString.Replace(vbCrLf, "\par" & vbCrLf)
            inString = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Microsoft Sans Serif;}}" & vbCrLf & _
                "\viewkind4\uc1\pard\f0\fs17 " & inString & "\par" & vbCrLf & "}"
        End If
        Return inString
    End Function

    ''' <summary>
    ''' Rotunjeste cu numarul de zecimale inDecimalPlaces, in plus.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="DecimalPlaces"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BRIVOBEXRoundUp(ByVal value As Decimal, Optional ByVal DecimalPlaces As Integer = 2) As Decimal
        Dim pow As Decimal = CDec(Math.Pow(10, DecimalPlaces))
        ' Ceiling moves toward positive infinity: 1.231 becomes 1.24 and -1.239 becomes -1.23.
        ' A large DecimalPlaces overflows Decimal.
        Return Math.Ceiling(value * pow) / pow
    End Function

    ''' <summary>
    ''' Rotunjeste cu numarul de zecimale inDecimalPlaces, in minus.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="DecimalPlaces"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BRIVOBEXRoundDown(ByVal value As Decimal, Optional ByVal DecimalPlaces As Integer = 2) As Decimal
        Dim pow As Decimal = CDec(Math.Pow(10, DecimalPlaces))
        ' Floor moves toward negative infinity: 1.239 becomes 1.23 and -1.231 becomes -1.24.
        Return Math.Floor(value * pow) / pow
    End Function

    ''' <summary>
    ''' Cripteaza textul cu un algoritm simplu.
    ''' </summary>
    ''' <param name="Text">Textul ce trebuie criptat.</param>
    ''' <returns>Textul criptat.</returns>
    ''' <remarks></remarks>
    Public Shared Function SimpleCrypt(ByVal Text As String) As String
        Dim iChar As Integer
        Dim Counter As Integer
        Dim CryptChar As String = ""

        iChar = Len(Text)
        Counter = 1
        Do While Counter <= iChar
            ' Codes below 128 gain 128 and codes above 128 lose 128, so running the function
            ' twice restores the text. 'A' (65) becomes 193. Asc depends on the system ANSI
            ' code page.
            If Asc(Mid(Text, Counter, 1)) < 128 Then
                CryptChar = Asc(Mid(Text, Counter, 1)) + 128
            ElseIf Asc(Mid(Text, Counter, 1)) > 128 Then
                CryptChar = Asc(Mid(Text, Counter, 1)) - 128
            End If

            Mid(Text, Counter, 1) = Chr(CryptChar)
            Counter = Counter + 1
        Loop

        SimpleCrypt = Text
    End Function

    ''' <summary>
    ''' Returneaza data sub forma SQL.
    ''' </summary>
    ''' <param name="inDate">Data de convertit.</param>
    ''' <param name="inIncludeTime">Daca data de returnat include si ora (TRUE sau FALSE)</param>
    ''' <param name="inIncludeMilliseconds">Daca data de returnat include si milisecunda (TRUE sau FALSE)</param>
    ''' <param name="inIncludeDashes">Daca data de returnat include si liniuta de separare( TRUE sau FALSE)</param>
    ''' <returns>data sub forma SQL</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDate_SQLFormat(inDate As Date, Optional ByVal inIncludeTime As Boolean = True, Optional ByVal inIncludeMilliseconds As Boolean = False, Optional inIncludeDashes As Boolean = False) As String
        ' Years 1753 and 9999 themselves are excluded. Outside the range the result is
        ' Nothing, and callers that concatenate it get an empty literal.
        If inDate.Year > 1753 And inDate.Year < 9999 Then
            Dim dateStr As String = ""
            If inIncludeDashes Then
                ' Month and day are padded to two digits: month 3, day 5 gives "0305" in the
                ' date part. Milliseconds are added only together with the time.
                dateStr = inDate.Year & "-" & inDate.Month.ToString.PadLeft(2, "0") & "-" & inDate.Day.ToString.PadLeft(2, "0")
            Else
                dateStr = inDate.Year & inDate.Month.ToString.PadLeft(2, "0") & inDate.Day.ToString.PadLeft(2, "0")
            End If
            If inIncludeTime Then
                dateStr &= " " & inDate.Hour.ToString.PadLeft(2, "0") & ":" & inDate.Minute.ToString.PadLeft(2, "0") & ":" & inDate.Second.ToString.PadLeft(2, "0")
                If inIncludeMilliseconds Then
                    dateStr &= "." & inDate.Millisecond.ToString.PadLeft(3, "0")
                End If
            End If
            Return dateStr
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returneaza data sub forma ORACLE.
    ''' </summary>
    ''' <param name="inDate">Data de convertit.</param>
    ''' <param name="inIncludeTime">Daca data de returnat include si ora (TRUE sau FALSE)</param>
    ''' <returns>data sub forma ORACLE</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDate_ORACLEFormat(inDate As Date, Optional ByVal inIncludeTime As Boolean = True) As String
        ' The mask must match GetDate_SQLFormat without dashes or milliseconds: "YYYYMMDD"
        ' plus " HH24:MI:SS" only when the time is included.
        Return "TO_DATE('" & GetDate_SQLFormat(inDate, inIncludeTime, False, False) & "', 'YYYYMMDD" & IIf(inIncludeTime, " HH24:MI:SS", "") & "')"
    End Function

    ''' <summary>
    ''' Returneaza data sub forma DD/MM/YYYY.
    ''' </summary>
    ''' <param name="inDate">Data de convertit.</param>
    ''' <param name="inIncludeTime">Daca data de returnat include si ora (TRUE sau FALSE)</param>
    ''' <param name="inIncludeSeconds">Daca data de returnat include si secunda (TRUE sau FALSE)</param>
    ''' <returns>data sub forma DD/MM/YYYY</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDate_LogFormat(inDate As Date, Optional ByVal inIncludeTime As Boolean = True, Optional ByVal inIncludeSeconds As Boolean = False) As String
        Return inDate.Day.ToString.PadLeft(2, "0") & "/" &
            inDate.Month.ToString.PadLeft(2, "0") & "/" &
            inDate.Year &
            IIf(inIncludeTime, " " & inDate.Hour.ToString.PadLeft(2, "0") & ":" & inDate.Minute.ToString.PadLeft(2, "0") & IIf(inIncludeSeconds = True, ":" & inDate.Second.ToString.PadLeft(2, "0"), ""), "")
    End Function

    ''' <summary>
    ''' Se returneaza anul corespunzator valorii in doua cifre trimise.
    ''' </summary>
    ''' <param name="in2DigitYear">Cele doua cifre pe care se bazeaza calculul.</param>
    ''' <param name="inDay">Daca se trimite o zi, se ia data respectiva(ziua si luna), altfel se ia data curenta a sistemului.</param>
    ''' <param name="inMonth">Daca se trimite o luna, se ia data respectiva(ziua si luna), altfel se ia data curenta a sistemului.</param>
    ''' <param name="inForcePast">Daca se doreste ca anul sa fie in trecut, se va trimite T<c>rue</c>.</param>
    ''' <param name="inForceFuture">Daca se doreste ca anul sa fie in viitor, se va trimite T<c>rue</c>.</param>
    ''' <returns>Anul corespunzator.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetYearFrom2DigitValue(in2DigitYear As Integer, Optional inDay As Integer = 0, Optional inMonth As Integer = 0, Optional inForcePast As Boolean = False, Optional inForceFuture As Boolean = False) As Integer
        If inDay = 0 Then inDay = Date.Now.Day
        If inMonth = 0 Then inMonth = Date.Now.Month

        ' The century comes from the current culture's two-digit-year window. The day and
        ' month must form a valid date in that year or ParseExact throws (for example day 29
        ' with month 2 in a non-leap year).
        Dim convertedDate As Date = DateTime.ParseExact(inDay.ToString.PadLeft(2, "0") & inMonth.ToString.PadLeft(2, "0") & in2DigitYear.ToString.PadLeft(2, "0"), "ddMMyy", Nothing)
        Dim currentReturnedYear As Integer = convertedDate.Year

        If inForcePast = True Then
            If convertedDate > Date.Now.Date Then
                ' The century prefix is moved back by one and the two digits are kept. A
                ' parsed 2035 becomes "20" - 1 = 19, giving 1935.
                currentReturnedYear = Integer.Parse((Integer.Parse(currentReturnedYear.ToString.Substring(0, 2)) - 1).ToString & in2DigitYear.ToString.PadLeft(2, "0"))
            End If
        End If

        ' This check runs after the past check, so if both flags are set both adjustments can
        ' apply.
        If inForceFuture = True Then
            If convertedDate < Date.Now.Date Then
                currentReturnedYear = Integer.Parse((Integer.Parse(currentReturnedYear.ToString.Substring(0, 2)) + 1).ToString & in2DigitYear.ToString.PadLeft(2, "0"))
            End If
        End If

        Return currentReturnedYear
    End Function


    ''' <summary>
    ''' Executa comenzi in VBScript.
    ''' </summary>
    ''' <param name="inScript">Textul script-ului ce trebuie executat.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ExecuteVBScript(ByVal inScript As String, ByRef inOutError As String) As Object
        Dim result As Object = Nothing
        Dim msc As New MSScriptControl.ScriptControl
        msc.Language = "VBScript"
        Try
            ' Eval evaluates a single expression and returns its value. On error the result
            ' stays Nothing and inOutError is set. On success inOutError is left as it was.
            result = msc.Eval(inScript)

        Catch ex As Exception
            inOutError = ex.Message
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returneaza varsta corespunzatoare unei date de nastere.
    ''' </summary>
    ''' <param name="inDOB">Data de nastere.</param>
    ''' <param name="inSpecificDate">Data pentru care se va calcula varsta. Daca nu se trimite nimic, se va calcula varsta la data curenta.</param>
    ''' <returns>Varsta, un numar intreg pozitiv.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAge(ByVal inDOB As Date, Optional inSpecificDate As Date = #1/1/1900#) As Integer

        Dim VDateRef As Date
        ' 1 January 1900 is the sentinel for "no date passed", so that exact date can't be
        ' used as a reference.
        If inSpecificDate = #1/1/1900# Then
            VDateRef = Date.Now.Date
        Else
            VDateRef = inSpecificDate
        End If

        Dim i = CInt(DateDiff("yyyy", inDOB, VDateRef))
        ' DateDiff("yyyy") counts calendar year boundaries, so one year is taken off when the
        ' birthday has not yet come in the reference year. DateSerial moves a 29 February
        ' birthday to 1 March in non-leap years.
        Dim dt = DateSerial(VDateRef.Year, inDOB.Month, inDOB.Day)

        Return i - IIf(VDateRef < dt, 1, 0)
    End Function

    ''' <summary>
    ''' Verifica ca o adresa de e-mail sa fie corecta.
    ''' </summary>
    ''' <param name="inAddr">E-mail-ul.</param>
    ''' <returns>Corectitudinea.</returns>
    ''' <remarks></remarks>
    Public Shared Function VerifyEmailAddress(inAddr As String) As Boolean
        Dim Result As Boolean = False
        ' The pattern is anchored only at the start and the part before "@" is optional, so
        ' "@a.b" matches. A null address throws.
        If Regex.IsMatch(inAddr.Trim, "^([\w\.\-_&]+)?@[\w-_]+(\.\w+){1,}") Then Result = True
        Return Result
    End Function

    ''' <summary>
    ''' Returneaza data zilei inDayOfWeek, din saptamana in care se regaseste data.
    ''' </summary>
    ''' <param name="inDate">Data.</param>
    ''' <param name="inDayOfWeek">Ziua noii date.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDayOfWeek(inDate As Date, inDayOfWeek As DayOfWeek) As Date
        ' Sunday is counted as 7, so weeks run Monday to Sunday. From a Wednesday: target
        ' Monday gives 3 - 1 = 2 days back. A Sunday target (0) gives the Sunday before that
        ' Monday.
        Dim ZileDeScazut As Integer = IIf(inDate.DayOfWeek = DayOfWeek.Sunday, 7, inDate.DayOfWeek) - inDayOfWeek
        Return inDate.AddDays(-ZileDeScazut)
    End Function

    ''' <summary>
    ''' Adauga zile lucratoare.
    ''' </summary>
    ''' <param name="inDate">Data'.</param>
    ''' <param name="inDays">Numarul de zile lucratoare.</param>
    ''' <returns>Noua data'.</returns>
    ''' <remarks></remarks>
    Public Shared Function AddWorkingDays(inDate As Date, inDays As Integer) As Date
        Dim NewDate As Date = inDate
        ' The start date itself is never counted, and zero or negative inDays returns it
        ' unchanged even on a weekend. Friday + 1 gives Monday. Only Saturday and Sunday are
        ' skipped.
        While inDays > 0
            NewDate = NewDate.AddDays(1)
            If NewDate.DayOfWeek <> DayOfWeek.Saturday And NewDate.DayOfWeek <> DayOfWeek.Sunday Then
                inDays -= 1
            End If
        End While
        Return NewDate
    End Function

    ''' <summary>
    ''' Scade zile lucratoare.
    ''' </summary>
    ''' <param name="inDate">Data'.</param>
    ''' <param name="inDays">Numarul de zile lucratoare.</param>
    ''' <returns>Noua data'.</returns>
    ''' <remarks></remarks>
    Public Shared Function SubtractWorkingDays(inDate As Date, inDays As Integer) As Date
        Dim NewDate As Date = inDate
        ' Mirror of AddWorkingDays: Monday - 1 gives the previous Friday.
        While inDays > 0
            NewDate = NewDate.AddDays(-1)
            If NewDate.DayOfWeek <> DayOfWeek.Saturday And NewDate.DayOfWeek <> DayOfWeek.Sunday Then
                inDays -= 1
            End If
        End While
        Return NewDate
    End Function

    Public Shared Function GetLastWorkingDaysMonSat(dateToCalculate As DateTime, workingDaysToReduce As Integer) As DateTime
        'workingDaysToReduce = number of days unworking on Saturday to be reduced. must be negative
        Dim workingDayReduced As Integer = 0
        ' The counter only moves down, so workingDaysToReduce of zero returns the date
        ' unchanged. Sundays are stepped over without counting. From a Monday with -1 the
        ' result is the Saturday before.
        While workingDaysToReduce <> workingDayReduced
            If dateToCalculate.AddDays(-1).DayOfWeek <> DayOfWeek.Sunday Then
                dateToCalculate = dateToCalculate.AddDays(-1)
                workingDayReduced -= 1
            Else
                dateToCalculate = dateToCalculate.AddDays(-1)
            End If
        End While
        Return dateToCalculate
    End Function

    ''' <summary>
    ''' Returneaza prima zi a trimestrului continand data data.
    ''' </summary>
    ''' <param name="DateIn">Data.</param>
    ''' <returns>Returneaza prima zi (Date) a trimestrului continand data data.</returns>
    ''' <remarks></remarks>
    Public Shared Function FirstDayOfQuarter(ByVal DateIn As Date) As Date
        ' Month 5: (5 - 1) \ 3 + 1 = 2, so the quarter starts in month 3 * 2 - 2 = 4.
        Dim BasicQuarter As Integer = (Month(DateIn) - 1) \ 3 + 1
        FirstDayOfQuarter = DateSerial(Year(DateIn), 3 * BasicQuarter - 2, 1)
    End Function

    ''' <summary>
    ''' Returneaza ultima zi a trimestrului continand data data.
    ''' </summary>
    ''' <param name="DateIn">Data.</param>
    ''' <returns>Returneaza ultima zi (Date) a trimestrului continand data data.</returns>
    ''' <remarks></remarks>
    Public Shared Function LastDayOfQuarter(ByVal DateIn As Date) As Date
        Dim BasicQuarter As Integer = (Month(DateIn) - 1) \ 3 + 1
        ' Day 0 of the month after the quarter is the quarter's last day. For Q4, month 13
        ' rolls into January of the next year, so day 0 gives 31 December.
        LastDayOfQuarter = DateSerial(Year(DateIn), 3 * BasicQuarter + 1, 0)
    End Function

    ''' <summary>
    ''' Verifica daca un formular este deschis.
    ''' </summary>
    ''' <param name="inFormName">Numele formularului.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsFormOpen(ByVal inFormName As String) As Boolean
        Dim Result As Boolean = False
        ' The loop compares each form's Name property with "=", which is case-sensitive by
        ' default in VB. It does not compare the form's type or its caption.
        For Each fm As Form In Application.OpenForms
            If fm.Name = inFormName Then Result = True
        Next
        Return Result
    End Function

End Class
