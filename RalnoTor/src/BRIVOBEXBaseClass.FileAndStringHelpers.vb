' Shared helpers for the partial class: a WMI lookup of a SQL Server engine property, file and
' folder deletion, recursive copy and collision-free renaming, control-offset math,
' case-insensitive string comparisons, and a string-based wait lock. Each routine stands alone and
' keeps no state between calls. The one exception is the wait lock, which works on a lock string
' that all callers must pass by reference. TryDeleteFolder relies on TryDeleteFile and
' DeleteEmptyFolders. Several small types and enums describing columns, installed applications and
' file delimiters close the class.
Imports System
Imports System.Linq
Imports System.Net.Mail
Imports System.IO
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms

Partial Public Class BRIVOBEXBaseClass
    Implements ICloneable

#Region "   WMI Helper functions"

    ''' <summary>
    ''' Runs a WQL query against the given namespace for the named property of the named service,
    ''' with SQLServiceType fixed at 1. Backslashes and single quotes in both inputs are escaped so
    ''' they stay inside the quoted literals. When several rows match, the last one's
    ''' PropertyStrValue wins; with no match the result is String.Empty.
    ''' </summary>
    Public Shared Function GetWmiPropertyValueForEngineService(ByVal serviceName As String, ByVal wmiNamespace As String, ByVal propertyName As String) As String
        Dim propertyValue As String = String.Empty
        Dim query As String = String.Format("select * from SqlServiceAdvancedProperty where SQLServiceType = 1 and PropertyName = '{0}' and ServiceName = '{1}'", If(propertyName, "").Replace("\", "\\").Replace("'", "\'"), If(serviceName, "").Replace("\", "\\").Replace("'", "\'"))

        Using wmi As New System.Management.ManagementObjectSearcher
            wmi.Scope = New System.Management.ManagementScope(wmiNamespace)
            wmi.Query = New System.Management.ObjectQuery(query)

            Using results As System.Management.ManagementObjectCollection = wmi.Get()
                For Each queryObj As System.Management.ManagementObject In results
                    Using queryObj
                        propertyValue = queryObj.Item("PropertyStrValue").ToString()
                    End Using
                Next
            End Using
        End Using
        Return propertyValue
    End Function

#End Region

#Region "   File System Functions"

    ''' <summary>
    ''' Returns True when the path is blank or no file exists. Otherwise it returns whether the file
    ''' is gone after the attempt, so success is judged by the file system rather than by the
    ''' absence of an exception. A delete failure leaves its message in outMessage.
    ''' </summary>
    Public Shared Function TryDeleteFile(inFilePath As String, Optional ByRef outMessage As String = "") As Boolean
        Dim ok As Boolean = True
        If inFilePath.Trim <> "" AndAlso File.Exists(inFilePath) Then

            Dim fileInfo As New System.IO.FileInfo(inFilePath)
            Try
                ' Clearing the read-only bit first lets Delete succeed on read-only files; any
                ' failure here is ignored and left to the delete step.
                If (fileInfo.Attributes And IO.FileAttributes.ReadOnly) <> 0 Then
                    fileInfo.Attributes = fileInfo.Attributes And Not IO.FileAttributes.ReadOnly
                End If
            Catch ex As Exception
            End Try

            Try
                fileInfo.Delete()
            Catch ex As Exception
                outMessage = ex.Message
            End Try

            ok = Not File.Exists(inFilePath)
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Deletes every file in the tree one at a time, then prunes the emptied folders including the
    ''' root. The result is True only if the root no longer exists. outMessage keeps the message of
    ''' the most recent failed file, because each TryDeleteFile call overwrites it only on failure.
    ''' </summary>
    Public Shared Function TryDeleteFolder(inFolderPath As String, Optional ByRef outMessage As String = "") As Boolean
        Dim ok As Boolean = True
        If inFolderPath.Trim <> "" AndAlso Directory.Exists(inFolderPath) Then
            Dim directoryInfo As New System.IO.DirectoryInfo(inFolderPath)
            Dim ff As System.IO.FileInfo() = directoryInfo.GetFiles("*.*", SearchOption.AllDirectories)
            For Each f As System.IO.FileInfo In ff
                TryDeleteFile(f.FullName, outMessage)
            Next
            BRIVOBEXBaseClass.DeleteEmptyFolders(inFolderPath, True)
            ok = Not Directory.Exists(inFolderPath)
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Recurses depth-first, so children are pruned before their parent checks itself. Subfolders
    ''' are always eligible for removal; the root is removed only when inDeleteRootIfEmpty is set.
    ''' The check counts files only, so a folder whose subfolders survived makes di.Delete throw,
    ''' and that exception is swallowed.
    ''' </summary>
    Public Shared Sub DeleteEmptyFolders(inPath As String, Optional ByVal inDeleteRootIfEmpty As Boolean = False)
        Dim di As DirectoryInfo = New DirectoryInfo(inPath)
        For Each dir As DirectoryInfo In di.GetDirectories()
            DeleteEmptyFolders(dir.FullName, True)
        Next
        If inDeleteRootIfEmpty AndAlso di.GetFiles().Length = 0 Then
            Try
                di.Delete()
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "   Control Libary Functions"

    ''' <summary>
    ''' Sums the Left of every ancestor up to, but not including, the hosting Form. The control's
    ''' own Left is excluded. Example: a control inside a panel at Left 10, which sits in a group
    ''' box at Left 30 on a form, gives 40.
    ''' </summary>
    Public Shared Function GetLeftOffset(UserControl As Control) As Integer
        Dim left As Integer = 0
        If UserControl.Parent IsNot Nothing AndAlso (TypeOf UserControl.Parent Is Form = False) Then
            left = UserControl.Parent.Left
            left += GetLeftOffset(UserControl.Parent)
        End If
        Return left
    End Function

    ''' <summary>
    ''' Same walk as GetLeftOffset using Top: a control in a panel at Top 5 inside a group box at
    ''' Top 20 on a form gives 25.
    ''' </summary>
    Public Shared Function GetTopOffset(UserControl As Control) As Integer
        Dim top As Integer = 0
        If UserControl.Parent IsNot Nothing AndAlso (TypeOf UserControl.Parent Is Form = False) Then
            top = UserControl.Parent.Top
            top += GetTopOffset(UserControl.Parent)
        End If
        Return top
    End Function

#End Region

#Region "   Function returns true if given string contains a given value (case is ignored)"

    ''' <summary>
    ''' Both inputs are trimmed and, if requested, stripped of spaces and vbNewLine pairs before an
    ''' ordinal case-insensitive search. An empty inContains always yields True, because IndexOf of
    ''' an empty string returns 0.
    ''' </summary>
    Public Shared Function [String_Contains](inString As Object, inContains As String, Optional ByVal inIgnoreWhiteSpaces As Boolean = False) As Boolean
        inString = NVL(inString, "").ToString().Trim()
        inContains = NVL(inContains, "").ToString().Trim()
        If inIgnoreWhiteSpaces Then
            inString = inString.ToString().Replace(" ", "").Replace(vbNewLine, "")
            inContains = inContains.Replace(" ", "").Replace(vbNewLine, "")
        End If
        Return (inString.ToString.IndexOf(inContains, StringComparison.OrdinalIgnoreCase) > -1)
    End Function

#End Region

#Region "   Function compares two given values (case is ignored)"

    ''' <summary>
    ''' Applies the same trimming and optional whitespace stripping as String_Contains, so " ABC "
    ''' equals "abc", and "a b" equals "ab" only when inIgnoreWhiteSpaces is True.
    ''' </summary>
    Public Shared Function [String_Equals](inString1 As Object, inString2 As Object, Optional ByVal inIgnoreWhiteSpaces As Boolean = False) As Boolean
        inString1 = NVL(inString1, "").ToString().Trim()
        inString2 = NVL(inString2, "").ToString().Trim()
        If inIgnoreWhiteSpaces Then
            inString1 = inString1.ToString().Replace(" ", "").Replace(vbNewLine, "")
            inString2 = inString2.ToString().Replace(" ", "").Replace(vbNewLine, "")
        End If
        Return (inString1.ToString.Equals(inString2.ToString, StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

#Region "   Function compares starting value of a give string with a given value (case is ignored)"

    ''' <summary>
    ''' An empty inStartsWith after trimming returns True for any input.
    ''' </summary>
    Public Shared Function [String_StartsWith](inString As Object, inStartsWith As String, Optional ByVal inIgnoreWhiteSpaces As Boolean = False) As Boolean
        inString = NVL(inString, "").ToString().Trim()
        inStartsWith = NVL(inStartsWith, "").ToString().Trim()
        If inIgnoreWhiteSpaces Then
            inString = inString.ToString().Replace(" ", "").Replace(vbNewLine, "")
            inStartsWith = inStartsWith.Replace(" ", "").Replace(vbNewLine, "")
        End If
        Return (inString.ToString.StartsWith(inStartsWith, StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

#Region "   Function compares ending value of a give string with a given value (case is ignored)"

    ''' <summary>
    ''' An empty inEndsWith after trimming returns True for any input.
    ''' </summary>
    Public Shared Function [String_EndsWith](inString As Object, inEndsWith As String, Optional ByVal inIgnoreWhiteSpaces As Boolean = False) As Boolean
        inString = NVL(inString, "").ToString().Trim()
        inEndsWith = NVL(inEndsWith, "").ToString().Trim()
        If inIgnoreWhiteSpaces Then
            inString = inString.ToString().Replace(" ", "").Replace(vbNewLine, "")
            inEndsWith = inEndsWith.Replace(" ", "").Replace(vbNewLine, "")
        End If
        Return (inString.ToString.EndsWith(inEndsWith, StringComparison.OrdinalIgnoreCase))
    End Function

#End Region

#Region "   Function copy the full source folder and all subfolders to the destination location"

    ''' <summary>
    ''' Recreates the folder tree first so every file copy has a target directory, then copies all
    ''' files, overwriting existing ones. Destination paths are built by cutting the source prefix
    ''' and appending the rest, e.g. source C:\src, destination D:\dst and file C:\src\x\a.txt give
    ''' D:\dst\x\a.txt. Both paths should therefore share the same trailing-separator style.
    ''' </summary>
    Public Shared Sub CopyFullDirectory(inSourcePath As String, inDestinationPath As String)
        If Directory.Exists(inSourcePath) Then
            If Not Directory.Exists(inDestinationPath) Then
                Directory.CreateDirectory(inDestinationPath)
            End If
            For Each dirPath As String In Directory.GetDirectories(inSourcePath, "*", SearchOption.AllDirectories)
                Directory.CreateDirectory(inDestinationPath & dirPath.Substring(inSourcePath.Length))
            Next
            For Each newPath As String In Directory.GetFiles(inSourcePath, "*.*", SearchOption.AllDirectories)
                File.Copy(newPath, inDestinationPath & newPath.Substring(inSourcePath.Length), True)
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Scales by proportion: if inValue1 maps to inResult1, inValue2 maps to
    ''' inResult1*inValue2/inValue1. Example: 4→10 gives 6→15. A zero inValue1 yields Infinity or
    ''' NaN in Double arithmetic.
    ''' </summary>
    Public Shared Function GetRelativeValue(inValue1 As Double, inResult1 As Double, inValue2 As Double) As Double
        Return (inResult1 * inValue2) / inValue1
    End Function

    ''' <summary>
    ''' Spins until the shared lockstring holds this call's own "timestamp|guid" claim, then returns
    ''' True and sets outGUID. A lock whose timestamp is older than inReleaseLockSeconds is cleared
    ''' so a stalled holder cannot block forever. inTimeOutSeconds of 0 means wait with no limit.
    ''' </summary>
    Public Shared Function WaitForThreadLockGoodToGo(ByRef lockstring As String, Optional ByVal inTimeOutSeconds As Integer = 0, Optional ByVal inReleaseLockSeconds As Integer = 60, Optional ByRef outGUID As String = "") As Boolean
        Dim starttime As DateTime = Now
        Dim okToRead As Boolean = False
        While okToRead = False

            ' A fresh GUID on each pass makes every claim unique, so the equality check below can
            ' identify its owner.
            Dim claimGUID As String = Guid.NewGuid.ToString
            Dim waitingOnAccessString As String = Now.ToString & "|" & claimGUID

            Try
                Dim current As String = lockstring
                If current = "" Then
                    Interlocked.CompareExchange(Of String)(lockstring, waitingOnAccessString, current)
                    ' The claim is written only if no other caller changed the lock since it
                    ' was read. The check below then shows who won.
                    Thread.Sleep(200)
                Else
                    Dim lastime As DateTime = Now
                    ' Only the part before "|" is parsed. If it cannot be parsed, the lock is
                    ' never released by age here. Example: a claim from 70 seconds ago with the
                    ' default 60 is cleared, and a later pass may then take the lock.
                    If DateTime.TryParse(lockstring.Split("|"c)(0), lastime) Then
                        If Now.Subtract(lastime).TotalSeconds > inReleaseLockSeconds Then
                            lockstring = ""
                        End If
                    End If
                End If
            Catch e As Exception
            End Try

            If lockstring = waitingOnAccessString Then
                outGUID = claimGUID
                okToRead = True
            End If
            If okToRead = False AndAlso inTimeOutSeconds > 0 Then
                If Now.Subtract(starttime).TotalSeconds > inTimeOutSeconds Then
                    Exit While
                End If
            End If

        End While
        Return okToRead
    End Function

#Region "   Get new filename if filename (full path) already exists   "

    ''' <summary>
    ''' Returns the input unchanged if it is free. Otherwise it appends " (n)" before the extension
    ''' with the smallest unused n: report.txt becomes report (1).txt, or report (2).txt if that
    ''' also exists.
    ''' </summary>
    Public Shared Function GetRenamedFilenameIfFilenameAleadyExists(inFilename As String) As String
        Dim newName As String = inFilename
        If File.Exists(newName) Then
            Dim count As Integer = 1
            While True
                newName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(inFilename), System.IO.Path.GetFileNameWithoutExtension(inFilename) & " (" & count.ToString & ")" & System.IO.Path.GetExtension(inFilename))
                If Not File.Exists(newName) Then
                    Exit While
                End If
                count += 1
            End While
        End If
        Return newName
    End Function

#End Region

    ''' <summary>
    ''' Describes one column of a fixed-length layout: its name, value type and character width,
    ''' defaulting to TEXT with width 0.
    ''' </summary>
    Public Class FixedLengthColumns

        Public Enum DataTypes

            'ACCESS
            BIT
            [BYTE]
            [SHORT]
            [LONG]
            CURRENCY
            [SINGLE]
            [DOUBLE]
            DATETIME

            TEXT
            MEMO

        End Enum

        Private _ColumnName As String = ""
        Private _DataType As DataTypes = DataTypes.TEXT
        Private _Width As Integer = 0

        Public Property ColumnName() As String
            Get
                Return _ColumnName
            End Get
            Set(value As String)
                _ColumnName = value
            End Set
        End Property

        Public Property DataType() As DataTypes
            Get
                Return _DataType
            End Get
            Set(value As DataTypes)
                _DataType = value
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return _Width
            End Get
            Set(value As Integer)
                _Width = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds an installed application's name with its normal and silent uninstall commands.
    ''' </summary>
    Public Structure AppInfo
        Public Name As String
        Public UnInstallPath As String
        Public SilentUnInstallPath As String
    End Structure

#Region "   Enum values for FileDelimiterType (comma, tab, or fixed length columns)   "

    ''' <summary>
    ''' Selects how fields in a data file are separated: comma, tab, or the FixedLengthColumns
    ''' widths.
    ''' </summary>
    Public Enum FileDelimiterType
        COMMA
        TAB
        FIXEDLENGTH
    End Enum

#End Region

#Region "   Enum values for filetypes used by windows applications"


#End Region

End Class
