' Shared helpers on a partial class cover several areas: translation lookups backed by an
' XML-persisted DataTable, string cleaning, file hashing and recursive folder listing, reading
' installed-software entries from the registry uninstall keys, file signature checks, and SQL
' Server instance and WMI namespace discovery. GetTranslatedString loads the text table through
' Translate_GetDtTexts once and hands it back ByRef, so the caller can reuse it on later calls.
' BuildFolderFileList calls GetFileHash for each file and recurses through itself, threading a
' running Sysref counter through each level. Many of the file, registry and SQL members catch and
' discard exceptions, so a failure shows up as an empty string, an empty table, a skipped row or a
' Boolean rather than an error.
Imports System.Management

Imports System.IO
Imports System.IO.Compression

Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.Serialization
Imports Newtonsoft.Json



Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

#Region "Translate"

    ''' <summary>
    ''' Returns the input unchanged when the language is English. Otherwise it fills in the default
    ''' localisation path and loads the text table only when the caller's table reference is
    ''' Nothing. The ByRef table parameter then keeps the loaded table, so later calls that pass the
    ''' same variable skip the file read.
    ''' </summary>
    Public Shared Function GetTranslatedString(ByVal inStringToTranslate As Object, ByRef inDtTexts As DataTable, ByVal inLanguage As String, ByVal intranslationpath As String, ByVal inUpdateXMLwithNewValues As Boolean) As String


        Dim returnString As String = CStr(inStringToTranslate)
        ' The comparison is exact and case-sensitive, so "english" still goes through the
        ' translation path.
        If inLanguage <> "English" Then
            ' Make sure translation path is set
            If intranslationpath = "" Then intranslationpath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localisation.xml")
            ' Read dtTexts data only when string is called to be translated the first time, or when intranslation is new
            If inDtTexts Is Nothing Then inDtTexts = BRIVOBEXBaseClass.Translate_GetDtTexts(inLanguage, intranslationpath)

            ' The returned value is returnString itself, so any translated text comes back only
            ' through this call changing it in place.
            TranslateObject(returnString, inDtTexts, inLanguage, intranslationpath, inUpdateXMLwithNewValues)

        End If


        Return returnString
    End Function

    ''' <summary>
    ''' Trims and upper-cases the name before matching, so " arabic " matches. Every other name,
    ''' including an empty one, gives False, and a Nothing argument throws at Trim.
    ''' </summary>
    Public Shared Function IsLanguageRightToLeft(ByVal inLanguage As String) As Boolean
        Dim ReturnBool As Boolean = False

        Select Case inLanguage.Trim.ToUpper

            Case "ARABIC" 'arabic
                ReturnBool = True
            Case "HEBREW" 'hebrew
                ReturnBool = True

        End Select

        Return ReturnBool
    End Function

    ''' <summary>
    ''' Ensures the folder exists, then either reads the XML file or starts a table with only a
    ''' Source column. It then makes sure both the requested language column and the Source_Form
    ''' column exist. Each missing column is added, nulls are backfilled, and the file is rewritten.
    ''' Example: a file holding Source and German, opened for "French", gains French and Source_Form
    ''' and is written twice in the same call.
    ''' </summary>
    Public Shared Function Translate_GetDtTexts(ByVal inLanguage As String, Optional ByVal intranslationpath As String = "") As DataTable
        Dim dtTexts As New DataTable


        ' Load dtTexts
        If intranslationpath = "" Then intranslationpath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "localisation.xml")
        If Not Directory.Exists(Path.GetDirectoryName(intranslationpath)) Then Directory.CreateDirectory(Path.GetDirectoryName(intranslationpath))
        ' TableName is set before both ReadXml and WriteXml, so the element name written matches
        ' the one read back.
        dtTexts.TableName = "localisation"
        If File.Exists(intranslationpath) Then
            ' ReadXml into a fresh table relies on the inline schema, which is why every write
            ' below uses XmlWriteMode.WriteSchema.
            dtTexts.ReadXml(intranslationpath)
        Else
            dtTexts.Columns.Add("Source", GetType(String))
        End If

        If Not dtTexts.Columns.Contains(inLanguage) Then
            dtTexts.Columns.Add(inLanguage, GetType(String))

            ' Fill new language column with "" values
            For Each dr As DataRow In dtTexts.Rows
                For Each dc As DataColumn In dtTexts.Columns
                    ' Every column of every row passes through NVL, not only the new one, so
                    ' existing nulls in older columns become "" as well.
                    dr(dc) = RalnoTor.BRIVOBEXBaseClass.NVL(dr(dc), "")
                Next
            Next

            ' after column was added then write XML to file, to retain added columns
            TryDeleteFile(intranslationpath, "")
            dtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
        End If

        ' An older file without Source_Form gets it here. The backfill and rewrite match the
        ' language-column step, so one call may rewrite the file twice.
        If Not dtTexts.Columns.Contains("Source_Form") Then
            ' v 5.5.3
            dtTexts.Columns.Add("Source_Form", GetType(String))

            ' Fill new column with "" values
            For Each dr As DataRow In dtTexts.Rows
                For Each dc As DataColumn In dtTexts.Columns
                    dr(dc) = RalnoTor.BRIVOBEXBaseClass.NVL(dr(dc), "")
                Next
            Next

            ' after column was added then write XML to file, to retain added columns
            TryDeleteFile(intranslationpath, "")
            dtTexts.WriteXml(intranslationpath, XmlWriteMode.WriteSchema)
        End If


        Return dtTexts
    End Function

    ''' <summary>
    ''' Applies the enabled filters in a fixed order: line breaks, double spaces, control
    ''' characters, then the 127 to 255 range. Each Replace sits in a loop that runs until no
    ''' occurrence remains.
    ''' </summary>
    Public Shared Function RemoveChars(ByVal inString As String, ByVal inRemoveVBCRLF As Boolean, ByVal inRemoveDoubleSpacing As Boolean, ByVal inRemoveInvisibleChars As Boolean, ByVal inRemoveNonPrintableChars As Boolean) As String
        Dim newString = inString
        If inRemoveVBCRLF Then
            While InStr(newString, vbCrLf) > 0
                newString = Replace(newString, vbCrLf, String.Empty)
            End While
        End If
        If inRemoveDoubleSpacing Then
            Dim DoubleSpaceString = New String(" ", 2)
            ' The loop is needed because one Replace pass halves runs of spaces rather than
            ' collapsing them. For example, four spaces become two, then one on the next pass.
            While InStr(newString, DoubleSpaceString) > 0
                newString = Replace(newString, DoubleSpaceString, " ")
            End While
        End If
        If inRemoveInvisibleChars Then
            While InStr(newString, vbTab) > 0
                newString = Replace(newString, vbTab, String.Empty)
            End While
            ' With inRemoveVBCRLF alone, only CR+LF pairs are removed. A lone CR or LF is removed
            ' only when this control-character pass also runs with inRemoveVBCRLF set. With
            ' invisible-character removal alone, lone CR and LF are kept while tabs and other
            ' codes below 32 are dropped.
            For lngCharCode As Long = 0 To &H1F                            'Filter out characters below ASCII-32 <ctrl>
                If Not (lngCharCode = 10 Or lngCharCode = 13) Or inRemoveVBCRLF Then
                    'Filter out carriage return and line feed only when inRemoveVBCRLF is set
                    While InStr(newString, ChrW(lngCharCode)) > 0
                        newString = Replace(newString, ChrW(lngCharCode), String.Empty)
                    End While
                End If
            Next lngCharCode

            'this character is removed as well, since it breaks pdf decryption if not removed:
            While InStr(newString, ChrW(255)) > 0
                newString = Replace(newString, ChrW(255), String.Empty)
            End While
        End If
        If inRemoveNonPrintableChars Then
            ' This range includes Latin-1 accented letters such as é (233), so call UnAccent first
            ' if accents should become plain letters instead of disappearing.
            For lngCharCode As Long = &H7F To &HFF                       'Filter out characters from ASCII-127 to 255
                While InStr(newString, ChrW(lngCharCode)) > 0
                    newString = Replace(newString, ChrW(lngCharCode), String.Empty)
                End While
            Next lngCharCode
        End If

        Return newString
    End Function

    Public Shared Function RemoveBlankLines(ByVal inString As String) As String
        ' Multiline makes ^ and $ match at each line boundary, and the trailing [\r\n]* removes
        ' the line break after a whitespace-only line together with the line.
        Return Regex.Replace(inString, "^\s+$[\r\n]*", "", System.Text.RegularExpressions.RegexOptions.Multiline)
    End Function

    ''' <summary>
    ''' The two strings are parallel by index: the character at position i in accent is replaced by
    ''' the one at position i in replace, and the spaces line up with spaces. Example: "Příliš"
    ''' becomes "Prilis". Both strings must keep the same length and alignment, or every later
    ''' mapping shifts.
    ''' </summary>
    Public Shared Function UnAccent(ByVal aString As String) As String
        Dim accent As String = "àèìòùÀÈÌÒÙ äëïöüÄËÏÖÜ âêîôûÂÊÎÔÛ áéíóúÁÉÍÓÚðÐýÝ ãñõÃÑÕ ěĚčČřŘňŇďĎťŤšŠžŽ çÇåÅøØ"
        Dim patterns As Char() = accent.ToCharArray
        Dim replace As Char() = "aeiouAEIOU aeiouAEIOU aeiouAEIOU aeiouAEIOUdDyY anoANO eEcCrRnNdDtTsSzZ cCaAoO".ToCharArray
        For i As Integer = 0 To patterns.GetUpperBound(0)
            aString = aString.Replace(patterns(i), replace(i))
        Next

        Return aString
    End Function

    Public Shared Function CleanString_LettersAndDigits(ByVal inString As String) As String

        Dim returnString As String = ""
        For Each c As Char In inString.ToCharArray
            ' Char.IsLetterOrDigit follows Unicode categories, so accented and non-Latin letters
            ' survive. For example, "A-1 é!" gives "A1é".
            If Char.IsLetterOrDigit(c) Then
                returnString &= c.ToString
            End If
        Next

        Return returnString

    End Function

    ''' <summary>
    ''' Reads the whole file as text whatever its extension, and returns "" when the path does not
    ''' exist.
    ''' </summary>
    Public Shared Function ReadHtmlPage(ByVal inPath As String) As String

        Dim contents As String
        Dim objReader As StreamReader

        Dim objFIleInfo As New System.IO.FileInfo(inPath)

        contents = ""

        If System.IO.File.Exists(inPath) Then
            '---if file exist, then read the text file---
            objReader = System.IO.File.OpenText(inPath)
            contents = contents & objReader.ReadToEnd()
            objReader.Close()
        End If

        Return contents

    End Function

    ''' <summary>
    ''' Returns 32 upper-case hex characters, two per MD5 byte (0x0A becomes "0A"). It returns ""
    ''' for a missing file, any read error, or a file whose name is exactly "debug.log" in any
    ''' folder; the name check is case-sensitive, so "Debug.log" is still hashed.
    ''' </summary>
    Public Shared Function GetFileHash(ByVal filename As String) As String

        GetFileHash = ""

        If Path.GetFileName(filename) <> "debug.log" Then

            If System.IO.File.Exists(filename) Then
                Dim md5 = New MD5CryptoServiceProvider
                Dim fs As FileStream = Nothing
                Dim hash As Byte()

                Try
                    'Open file for reading
                    fs = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
                    hash = md5.ComputeHash(fs)


                    For i As Integer = 0 To hash.Length() - 1

                        GetFileHash = GetFileHash & hash(i).ToString("X2")

                    Next

                Catch Ex As Exception

                End Try

                ' Cleanup sits in its own Try, so a failure while closing cannot change the hash
                ' already built.
                Try

                    If Not fs Is Nothing Then fs.Close()
                    md5.Clear()
                    hash = Nothing

                Catch Ex As Exception

                End Try
            End If
        End If


    End Function

    ''' <summary>
    ''' Appends rows to dtFileList depth-first: a folder's files come first, then each subfolder row
    ''' followed immediately by that subfolder's contents. The table must already hold the Sysref,
    ''' Parent_SysRef, FileFolder, Name, LastWriteTime, LastWriteTimeUTC, FileHash and RelativePath
    ''' columns; otherwise each row fails inside its Try and is silently skipped. Top-level rows get
    ''' Parent_SysRef -1, and numbering starts at 1.
    ''' </summary>
    Public Shared Sub BuildFolderFileList(ByVal folder As DirectoryInfo, ByRef dtFileList As DataTable, Optional ByVal inParentSysref As Integer = -1, Optional ByVal inRelativePath As String = "", Optional ByVal inBuildFileHash As Boolean = False)
        Dim sysref As Integer = IIf(inParentSysref > 0, inParentSysref, 0)
        Dim currentRelativePath As String = inRelativePath


        If folder.Exists Then
            ' list files
            For Each file As String In Directory.GetFiles(folder.FullName)

                Try
                    Dim aFI As New FileInfo(file)

                    Dim drAdd As DataRow = dtFileList.NewRow
                    drAdd("Sysref") = sysref + 1
                    drAdd("Parent_SysRef") = inParentSysref
                    drAdd("FileFolder") = "FILE"
                    drAdd("Name") = aFI.Name
                    drAdd("LastWriteTime") = aFI.LastWriteTime
                    drAdd("LastWriteTimeUTC") = aFI.LastWriteTimeUtc
                    If inBuildFileHash Then
                        drAdd("FileHash") = GetFileHash(aFI.FullName)
                    Else
                        drAdd("FileHash") = ""
                    End If
                    ' RelativePath is relative to the folder passed in the outermost call, for
                    ' example "F\b.txt" for b.txt inside subfolder F.
                    drAdd("RelativePath") = IIf(currentRelativePath = "", aFI.Name, Path.Combine(currentRelativePath, aFI.Name))

                    dtFileList.Rows.Add(drAdd)

                    sysref = sysref + 1

                Catch ex As Exception

                End Try

            Next

            ' list folders
            For Each subFolder As FileSystemInfo In folder.GetFileSystemInfos

                Try
                    ' GetFileSystemInfos also returns files, and those were listed above, so only
                    ' directories are handled here.
                    If Not TypeOf subFolder Is FileInfo Then

                        Dim drAdd As DataRow = dtFileList.NewRow
                        drAdd("Sysref") = sysref + 1
                        drAdd("Parent_SysRef") = inParentSysref
                        drAdd("FileFolder") = "FOLDER"
                        drAdd("Name") = Path.GetFileName(subFolder.Name)
                        drAdd("LastWriteTime") = subFolder.LastWriteTime
                        drAdd("LastWriteTimeUTC") = subFolder.LastWriteTimeUtc
                        drAdd("FileHash") = ""
                        drAdd("RelativePath") = IIf(currentRelativePath = "", subFolder.Name, Path.Combine(currentRelativePath, subFolder.Name))
                        dtFileList.Rows.Add(drAdd)

                        sysref = sysref + 1

                        Dim rowsBefore As Integer = dtFileList.Rows.Count
                        BuildFolderFileList(subFolder, dtFileList, sysref, IIf(currentRelativePath = "", subFolder.Name, Path.Combine(currentRelativePath, subFolder.Name)), inBuildFileHash)
                        ' The recursive call does not return its counter, so the number of rows it
                        ' added is used to advance sysref. Trace: with root files a.txt and folder
                        ' F holding b.txt, a.txt gets 1 and F gets 2. The recursion gives b.txt 3
                        ' with parent 2, and sysref becomes 3, so the next sibling gets 4 instead
                        ' of reusing 3.
                        sysref = sysref + (dtFileList.Rows.Count - rowsBefore)

                    End If


                Catch ex As Exception

                End Try

            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds one AppInfo for every subkey of the machine-wide uninstall key, including entries
    ''' with no DisplayName, which leave Name as Nothing. The list is not deduplicated or sorted.
    ''' </summary>
    Public Shared Function GetInstalledApps() As List(Of AppInfo)
        Dim uninst_string As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

        Dim clientApps As New List(Of AppInfo)
        Using uninstKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string)
            For Each appName In uninstKey.GetSubKeyNames
                Using appKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string & appName & "\")
                    clientApps.Add(New AppInfo With {.Name = appKey.GetValue("DisplayName"), _
                                                     .UnInstallPath = appKey.GetValue("UninstallString")})
                End Using
            Next
        End Using

        Return clientApps
    End Function

    ''' <summary>
    ''' Collects the named value, DisplayName by default, from three sources in order: current-user
    ''' uninstall entries, machine-wide entries, then the machine-wide Wow6432Node entries. An entry
    ''' lacking the value throws at ToString and is skipped by the catch. Duplicates are dropped
    ''' with an exact, case-sensitive match, so "Foo" found in two sources appears once.
    ''' </summary>
    Public Shared Function GetInstalledAppsInString(Optional ByVal inValue As String = "DisplayName") As List(Of String)
        Dim uninst_string As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\"

        Dim clientApps As New List(Of String)


        ' first add apps for current user
        Using uninstKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(uninst_string)
            ' A user with no per-user installs may have no such key, and that source is then
            ' skipped.
            If uninstKey IsNot Nothing Then
                For Each appName In uninstKey.GetSubKeyNames
                    Dim valueString As String = ""
                    Try
                        Using appKey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(uninst_string & appName & "\")
                            valueString = appKey.GetValue(inValue).ToString()
                        End Using

                    Catch ex As Exception

                    End Try
                    If valueString <> "" AndAlso Not clientApps.Contains(valueString) Then clientApps.Add(valueString)

                Next
            End If
        End Using

        ' now all users apps:
        Using uninstKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string)
            For Each appName In uninstKey.GetSubKeyNames
                Dim valueString As String = ""
                Try
                    Using appKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string & appName & "\")
                        valueString = appKey.GetValue(inValue).ToString()
                    End Using

                Catch ex As Exception

                End Try
                If valueString <> "" AndAlso Not clientApps.Contains(valueString) Then clientApps.Add(valueString)

            Next
        End Using

        ' now all users apps under Wow6432Node:
        uninst_string = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\"
        Using uninstKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string)
            If uninstKey IsNot Nothing Then
                For Each appName In uninstKey.GetSubKeyNames
                    Dim valueString As String = ""
                    Try
                        Using appKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey(uninst_string & appName & "\")
                            valueString = appKey.GetValue(inValue).ToString()
                        End Using

                    Catch ex As Exception

                    End Try
                    If valueString <> "" AndAlso Not clientApps.Contains(valueString) Then clientApps.Add(valueString)

                Next
            End If
        End Using

        ' Sorting uses the default culture-aware string comparison, so the source order above is
        ' lost.
        clientApps.Sort()

        Return clientApps
    End Function

    ''' <summary>
    ''' The reader checks for a byte order mark, and CurrentEncoding reflects that check only after
    ''' the first Read. Without a mark, or for an empty file, the reader's UTF-8 default is
    ''' returned, so the initial Encoding.Default is always replaced.
    ''' </summary>
    Public Shared Function GetFileEncoding(ByVal inFilePath As String) As System.Text.Encoding

        Dim returnEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Using reader As StreamReader = New StreamReader(inFilePath, True)

            reader.Read()

            returnEncoding = reader.CurrentEncoding

        End Using

        Return returnEncoding

    End Function

#End Region

#Region "File Types"

    Public Enum FileType
        PDF
        TIFF
        BMP
        JPEG
        GIF
        PNG

    End Enum

    ''' <summary>
    ''' Loads the first 11 bytes (header(10) spans indices 0 to 10) from the path when one is given,
    ''' otherwise from inFileBytes, and compares the leading bytes with fixed signatures for the
    ''' requested type. FileShare.None makes the open throw if another process has the file open.
    ''' With neither source given, the header stays zero and no branch matches. A Nothing path
    ''' throws at Length.
    ''' </summary>
    Public Shared Function IsFileFormatCorrect(ByVal inFileType As FileType, Optional ByVal inFilePath As String = "", Optional ByVal inFileBytes() As Byte = Nothing) As Boolean
        Dim returnBoolean As Boolean
        Dim header(10) As Byte
        If inFilePath.Length > 0 Then
            Using reader As System.IO.FileStream = New System.IO.FileStream(inFilePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
                reader.Read(header, 0, header.Length)

            End Using
        ElseIf inFileBytes IsNot Nothing Then
            For i As Integer = 0 To header.Length - 1
                header(i) = inFileBytes(i)
            Next
        End If

        ' JPEG accepts several alternative signatures and returns early on a match. A non-matching
        ' JPEG falls through to the final Else below and gets False.
        If inFileType = FileType.JPEG Then
            If header(0) = &HFF AndAlso header(1) = &HD8 AndAlso header(2) = &HFF AndAlso (header(3) = &HE0 OrElse header(3) = &HE1 OrElse header(3) = &HDB) _
                OrElse (header(0) = &H4A AndAlso header(1) = &H46) _
                OrElse (header(0) = &H49 AndAlso header(1) = &H46 AndAlso header(2) = &H0 AndAlso header(3) = &H1) _
                OrElse header(0) = &H45 AndAlso header(1) = &H78 OrElse header(0) = &H69 AndAlso header(1) = &H66 AndAlso header(2) = &H0 AndAlso header(3) = &H0 Then

                returnBoolean = True
                Return returnBoolean
            End If
        End If

        'percent PDF
        If inFileType = FileType.PDF AndAlso header(0) = &H25 AndAlso header(1) = &H50 AndAlso header(2) = &H44 AndAlso header(3) = &H46 Then
            returnBoolean = True
        ElseIf inFileType = FileType.TIFF Then
            'Little-endian or big-endian
            If header(0) = &H49 AndAlso header(1) = &H49 AndAlso header(2) = &H2A AndAlso header(3) = &H0 _
       OrElse header(0) = &H4D AndAlso header(1) = &H4D AndAlso header(2) = &H0 AndAlso header(3) = &H2A Then
                returnBoolean = True
                Return returnBoolean
            End If

        ElseIf inFileType = FileType.BMP AndAlso header(0) = &H42 AndAlso header(1) = &H4D Then
            returnBoolean = True
        ElseIf inFileType = FileType.GIF AndAlso header(0) = &H47 AndAlso header(1) = &H49 AndAlso header(2) = &H46 AndAlso header(3) = &H38 Then
            returnBoolean = True
        ElseIf inFileType = FileType.PNG AndAlso header(0) = &H89 AndAlso header(1) = &H50 AndAlso header(2) = &H4E AndAlso header(3) = &H47 Then
            returnBoolean = True
        Else
            returnBoolean = False
        End If


        Return returnBoolean

    End Function

#End Region

#Region "Data flow"

    ''' <summary>
    ''' Adds an Int32 auto-increment column, then writes values to rows that already exist in row
    ''' order. For example, seed 1 and step 1 over three rows give 1, 2, 3. Seed and step arrive as
    ''' Long, but the counter and the column are Int32, so values must fit that range.
    ''' </summary>
    Shared Sub AddAutoincrementColumnToDatatable(ByRef inDatatable As DataTable, ByVal inAutoColumnName As String, ByVal inAutoIncrementSeed As Long, ByVal inAutoIncrementStep As Long)
        Dim Auto_row_column As New DataColumn
        Auto_row_column.ColumnName = inAutoColumnName
        Auto_row_column.DataType = GetType(Int32)
        Auto_row_column.AutoIncrement = True
        Auto_row_column.AutoIncrementSeed = inAutoIncrementSeed
        Auto_row_column.AutoIncrementStep = inAutoIncrementStep

        inDatatable.Columns.Add(Auto_row_column)

        ' fill values of existing rows manually
        Dim amountIterator As Integer = inAutoIncrementSeed
        For Each autoincRow As DataRow In inDatatable.Rows
            autoincRow(inAutoColumnName) = amountIterator
            amountIterator = amountIterator + inAutoIncrementStep
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the file has the ReadOnly attribute, when an exclusive FileShare.None open
    ''' fails (for example because another process holds the file), or on any other error. A missing
    ''' path makes GetAttributes throw first, which also gives True, so OpenOrCreate never creates a
    ''' file. An empty file returns False because ReadByte gives -1 without throwing.
    ''' </summary>
    Public Shared Function isFileOpenOrReadOnly(ByVal inFile As String) As Boolean

        Try
            If (File.GetAttributes(inFile) And FileAttributes.ReadOnly) <> FileAttributes.ReadOnly Then
                Using nonReadable As New FileStream(inFile, FileMode.OpenOrCreate, FileAccess.Read, FileShare.None)
                    Try
                        nonReadable.ReadByte()
                        Return False

                    Catch ex As Exception
                        Return True
                    Finally
                        nonReadable.Close()
                        nonReadable.Dispose()
                    End Try
                End Using
            Else
                Return True
            End If


        Catch ex As Exception

            Return True
        End Try


    End Function

    ''' <summary>
    ''' Without an account, it falls back in turn to My.User.Name, the current Windows identity, and
    ''' then Environment.UserName. It adds an Allow FullControl rule that child files and folders
    ''' inherit. InheritOnly makes the rule apply to the children but not to the folder itself. Any
    ''' error is swallowed.
    ''' </summary>
    Public Shared Sub GivePermissionsToFolder(ByVal inFolderPath As String, Optional ByVal inUserAccount As String = "")
        Try
            If inUserAccount.Trim = "" Then inUserAccount = My.User.Name
            If inUserAccount.Trim = "" Then inUserAccount = System.Security.Principal.WindowsIdentity.GetCurrent.Name
            If inUserAccount.Trim = "" Then inUserAccount = System.Environment.UserName

            Dim _DirectoryInfo As New DirectoryInfo(inFolderPath)
            Dim _DirectorySecurity As New DirectorySecurity()
            _DirectorySecurity = _DirectoryInfo.GetAccessControl()
            _DirectorySecurity.AddAccessRule(New FileSystemAccessRule(inUserAccount, FileSystemRights.FullControl, InheritanceFlags.ObjectInherit Or InheritanceFlags.ContainerInherit, PropagationFlags.InheritOnly, AccessControlType.Allow))
            _DirectoryInfo.SetAccessControl(_DirectorySecurity)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "SQL backup"


    ''' <summary>
    ''' Enumerates SQL Server sources visible to SqlDataSourceEnumerator and skips rows without a
    ''' Version. The ServiceName column receives the server name. InstanceName holds "SERVER" for a
    ''' default instance or "SERVER\INST" otherwise. If the enumeration itself fails, the
    ''' three-column table comes back empty.
    ''' </summary>
    Public Shared Function EnumerateSQLInstances() As DataTable

        Const retColServiceName As String = "ServiceName"
        Const retColInstanceName As String = "InstanceName"
        Const retColVersion As String = "Version"

        Dim ret As New DataTable("Table")

        ' Add columns to datatable
        ret.Columns.Add(retColServiceName, GetType(String))
        ret.Columns.Add(retColInstanceName, GetType(String))
        ret.Columns.Add(retColVersion, GetType(String))

        Dim already_existing_items As New List(Of String)


        Try
            Dim dtMSSQLServers As DataTable = System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources()


            For Each drv As DataRow In dtMSSQLServers.Rows
                If NVL(drv("Version"), "") <> "" Then
                    Try
                        ' fill details information
                        Dim filledRow As DataRow = ret.NewRow()
                        filledRow.Item(retColServiceName) = drv.Item("ServerName")

                        If NVL(drv.Item("InstanceName"), "").ToString.Trim = "" Then
                            filledRow.Item(retColInstanceName) = drv.Item("ServerName") ' if instance name is not given, then it is a default instance
                        Else
                            filledRow.Item(retColInstanceName) = drv.Item("ServerName") & "\" & drv.Item("InstanceName")
                        End If
                        filledRow.Item(retColVersion) = drv.Item("Version")
                        ' Duplicates are found after trimming and upper-casing. For example,
                        ' "db1\SQLEXPRESS" followed by "DB1\sqlexpress" keeps only the first row.
                        If Not already_existing_items.Contains(filledRow(retColInstanceName).ToString.Trim.ToUpper) Then
                            ret.Rows.Add(filledRow) ' add details row with the rest of information to the info table which is only returned by this function
                            already_existing_items.Add(filledRow(retColInstanceName).ToString.Trim.ToUpper)
                        End If

                    Catch ex As Exception

                    End Try

                End If
            Next

        Catch ex As Exception

        End Try

        Return ret
    End Function


    ' https://support.microsoft.com/en-us/help/2845376/you-cannot-query-the-serviceinstanceid-property-together-with-other-p

    Public Shared Function GetCorrectWmiNamespace() As String
        ' Lists the child namespaces of the SQL Server WMI root and appends the first name
        ' starting with COMPUTERMANAGEMENT, matched case-insensitively. A ManagementException is
        ' printed to the console and leaves the list empty, giving "". Other exception types
        ' propagate.
        Dim WmiNamespace As String = "root\Microsoft\SqlServer"
        ' Try to "query" if WmiNamespace already exists.
        Dim NamespaceCollection As New List(Of String)
        Try
            Dim NamespaceClass As New ManagementClass()
            NamespaceClass.Scope = New ManagementScope(WmiNamespace)
            NamespaceClass.Path = New ManagementPath("__namespace")
            For Each ns As ManagementObject In NamespaceClass.GetInstances()
                NamespaceCollection.Add(ns("Name").ToString())
            Next
        Catch e As ManagementException
            Console.WriteLine("Exception = {0}", e.Message)
        End Try

        If NamespaceCollection.Count > 0 Then
            ' Reversing makes the last matching name in enumeration order win. If namespaces exist
            ' but none matches, the base path is returned unchanged.
            NamespaceCollection.Reverse()
            For Each ns As String In NamespaceCollection
                If ns.ToUpper.StartsWith("COMPUTERMANAGEMENT") Then
                    WmiNamespace += "\" + ns
                    Exit For
                End If
            Next
        Else
            ' Return empty string if SQL Server WMI provider is not installed.
            WmiNamespace = String.Empty
        End If
        Return WmiNamespace
    End Function

    ''' <summary>
    ''' Returns the text between the first and second "$". For example, "MSSQL$SQLEXPRESS" gives
    ''' "SQLEXPRESS", "A$B$C" gives "B", and a name without "$", an empty name or Nothing gives "".
    ''' </summary>
    Public Shared Function GetInstanceNameFromServiceName(ByVal serviceName As String) As String
        Dim returnString = ""

        Try
            If Not String.IsNullOrEmpty(serviceName) Then
                If serviceName.Contains("$") Then
                    returnString = serviceName.Split("$")(1)
                Else
                    returnString = ""
                End If
            Else
                returnString = ""
            End If
        Catch ex As Exception
            returnString = ""
        End Try


        Return returnString

    End Function

#End Region

End Class
