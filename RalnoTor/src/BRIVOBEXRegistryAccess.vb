''' <summary>
''' Wraps the advapi32 registry functions to read and write string and DWORD values. QueryValue
''' opens a key for query access, hands the handle to QueryValueEx, and then closes it. QueryValueEx
''' first asks for the value's type and size, then reads the value with the declaration that matches
''' that type. SetValueEx writes to a handle the caller has already opened, choosing the string or
''' long declaration by type. Results come back as Win32 status codes that are compared against
''' ERROR_NONE.
''' </summary>
Public Class BRIVOBEXRegistryAccess
    Inherits BRIVOBEXBaseClass

    ''' <summary>
    ''' Value type codes passed to and returned by the query and set calls; SetValueEx and
    ''' QueryValueEx handle only these two.
    ''' </summary>
    Public Const REG_SZ As Long = 1
    'Unicode nul terminated string
    Public Const REG_DWORD As Long = 4
    'Double Word
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_USERS As Integer = &H80000003
    ''' <summary>
    ''' Status codes; only ERROR_NONE is tested by the code here.
    ''' </summary>
    Public Const ERROR_NONE As Integer = 0
    Public Const ERROR_BADDB As Integer = 1
    Public Const ERROR_BADKEY As Integer = 2
    Public Const ERROR_CANTOPEN As Integer = 3
    Public Const ERROR_CANTREAD As Integer = 4
    Public Const ERROR_CANTWRITE As Integer = 5
    Public Const ERROR_OUTOFMEMORY As Integer = 6
    Public Const ERROR_ARENA_TRASHED As Integer = 7
    Public Const ERROR_ACCESS_DENIED As Integer = 8
    Public Const ERROR_INVALID_PARAMETERS As Integer = 87
    Public Const ERROR_NO_MORE_ITEMS As Integer = 259
    ''' <summary>
    ''' Access masks for samDesired; QueryValue opens with KEY_QUERY_VALUE, which allows reading but
    ''' not writing.
    ''' </summary>
    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Const KEY_SET_VALUE As Integer = &H2
    Public Const KEY_ALL_ACCESS As Integer = &H3F
    Public Const REG_OPTION_NON_VOLATILE As Integer = 0

    Public Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long
    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal Reserved As Long, ByVal lpClass As String, ByVal dwOptions As Long, ByVal samDesired As Long, ByVal lpSecurityAttributes As Long, ByRef phkResult As Long, ByRef lpdwDisposition As Long) As Long


    Public Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByRef phkResult As Long) As Long

    '---------------------------
    ' Query value
    '---------------------------
    Public Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As String, ByRef lpcbData As Long) As Long
    Public Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByRef lpData As Long, ByRef lpcbData As Long) As Long
    ''' <summary>
    ''' One entry point is declared three ways so lpData can be a string buffer, a Long by
    ''' reference, or a null pointer that asks only for type and size.
    ''' </summary>
    Public Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As Long, ByRef lpcbData As Long) As Long

    '---------------------------
    ' Set Value
    '---------------------------
    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByVal lpValue As String, ByVal cbData As Long) As Long
    Public Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal Reserved As Long, ByVal dwType As Long, ByRef lpValue As Long, ByVal cbData As Long) As Long

    Public Function SetValueEx(ByVal hKey As Long, ByVal sValueName As String, ByVal lType As Long, ByVal vValue As Object) As Long

        Dim ret As Long, lValue As Long, sValue As String

        Select Case lType
            Case REG_SZ
                ' The terminator is counted in the byte length, so "abc" is sent as 4 bytes.
                sValue = vValue & Chr(0)
                ret = RegSetValueExString(hKey, sValueName, 0, lType, sValue, Len(sValue))
            Case REG_DWORD
                lValue = vValue
                ' A DWORD always takes 4 bytes.
                ret = RegSetValueExLong(hKey, sValueName, 0, lType, lValue, 4)
        End Select

        ' Any other type writes nothing and returns 0, the ERROR_NONE value.
        SetValueEx = ret
    End Function
    Public Function QueryValueEx(ByVal lhKey As Long, ByVal szValueName As String, ByRef vValue As Object) As Long
        Dim cch As Long
        Dim lrc As Long
        Dim lType As Long
        Dim lValue As Long
        Dim sValue As String

        On Error GoTo QueryValueExError

        ' Determine the size and type of data to be read
        lrc = RegQueryValueExNULL(lhKey, szValueName, 0&, lType, 0&, cch)

        ' The call above passes no buffer, so it fills only lType and cch, the size in bytes;
        ' Error 5 sends control to the handler, which returns that failing status.
        If lrc <> ERROR_NONE Then Error 5

        Select Case lType
            ' For strings
            Case REG_SZ
                ' cch counts the nul terminator; for "abc" it is 4, and Left keeps 3 characters.
                sValue = Space(CInt(cch))
                lrc = RegQueryValueExString(lhKey, szValueName, 0&, lType, sValue, cch)
                If lrc = ERROR_NONE Then
                    vValue = Left(sValue, CInt(cch - 1))
                Else
                    vValue = Nothing
                End If
                ' For DWORDS
            Case REG_DWORD
                ' cch still holds the size from the first call, 4 for a DWORD.
                lrc = RegQueryValueExLong(lhKey, szValueName, 0&, lType, lValue, cch)
                If lrc = ERROR_NONE Then vValue = lValue
            ' Unsupported types return -1 and leave vValue as it was passed in.
            Case Else
                'all other data types not supported
                lrc = -1
        End Select

QueryValueExExit:
        QueryValueEx = lrc
        Exit Function

QueryValueExError:
        ' Any runtime error in the routine lands here and returns whatever lrc held at that
        ' moment.
        Resume QueryValueExExit
    End Function
    Public Function QueryValue(ByVal Where As Long, ByVal sKeyName As String, ByVal sValueName As String) As Object
        Dim ret As Object
        Dim lhKey As Long
        ' If the open or query fails, the caller gets back this plain Object.
        ret = New Object

        ' QueryValueEx needs the handle that RegOpenKeyEx fills in, so the key is opened first and
        ' closed only after the read.
        RegOpenKeyEx(Where, sKeyName, 0&, KEY_QUERY_VALUE, lhKey)
        QueryValueEx(lhKey, sValueName, ret)
        RegCloseKey(lhKey)
        QueryValue = ret
    End Function
End Class
