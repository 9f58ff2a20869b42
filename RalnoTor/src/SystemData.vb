' Holds connection details for a main and an image SQL database, filling them in its constructor
' by parsing the application's configured connection strings; the properties simply get and set
' the backing fields. The constructor reads the value of the first key/value pair in each string
' and uses it to choose which field set the remaining pairs fill. It also offers an overridable
' connection-string accessor, an OLE DB setup keyed on SysPath, a console-and-file activity log,
' and a console dump of application settings.
Imports System.configuration 'configurationManager
Imports System.data.oledb 'Access
<Serializable()> _
Public Class SystemData
    Inherits BRIVOBEXBaseClass
    Private SysPath As String
    Private InitFile As String
    Private Audit As Boolean
    Private mSQLDatabase As String = ""
    Private mSQLServer As String = ""
    Private mIntegratedSecurity As Boolean
    Private mUsername As String = ""
    Private mPassword As String = ""
    Private mDOSDatasource As String = ""
    Private mImageDatabaseExists As Boolean
    ''' <summary>
    ''' These two fields start as Nothing, unlike the other string fields, and stay so unless the
    ''' image connection string supplies Database or Server.
    ''' </summary>
    Private mImageSQLDatabase As String
    Private mImageSQLServer As String
    Private mImageIntegratedSecurity As Boolean
    Private mImageUsername As String = ""
    Private mImagePassword As String = ""
    Public Property SQLDatabase() As String
        Set(ByVal Value As String)
            mSQLDatabase = Value
        End Set
        Get
            Return mSQLDatabase
        End Get
    End Property
    Public Property SQLServer() As String
        Set(ByVal Value As String)
            mSQLServer = Value
        End Set
        Get
            Return mSQLServer
        End Get
    End Property
    Public Property IntegratedSecurity() As Boolean
        Set(ByVal Value As Boolean)
            mIntegratedSecurity = Value
        End Set
        Get
            Return mIntegratedSecurity
        End Get
    End Property
    Public Property Username() As String
        Set(ByVal Value As String)
            mUsername = Value
        End Set
        Get
            Return mUsername
        End Get
    End Property
    Public Property Password() As String
        Set(ByVal Value As String)
            mPassword = Value
        End Set
        Get
            Return mPassword
        End Get
    End Property
    Public Property DOSDatasource() As String
        Set(ByVal Value As String)
            mDOSDatasource = Value
        End Set
        Get
            Return mDOSDatasource
        End Get
    End Property
    Public Property ImageDatabaseExists() As Boolean
        Set(ByVal Value As Boolean)
            mImageDatabaseExists = Value
        End Set
        Get
            Return mImageDatabaseExists
        End Get
    End Property
    Public Property ImageSQLDatabase() As String
        Set(ByVal Value As String)
            mImageSQLDatabase = Value
        End Set
        Get
            Return mImageSQLDatabase
        End Get
    End Property
    Public Property ImageSQLServer() As String
        Set(ByVal Value As String)
            mImageSQLServer = Value
        End Set
        Get
            Return mImageSQLServer
        End Get
    End Property
    Public Property ImageIntegratedSecurity() As Boolean
        Set(ByVal Value As Boolean)
            mImageIntegratedSecurity = Value
        End Set
        Get
            Return mImageIntegratedSecurity
        End Get
    End Property
    Public Property ImageUsername() As String
        Set(ByVal Value As String)
            mImageUsername = Value
        End Set
        Get
            Return mImageUsername
        End Get
    End Property
    Public Property ImagePassword() As String
        Set(ByVal Value As String)
            mImagePassword = Value
        End Set
        Get
            Return mImagePassword
        End Get
    End Property

    ''' <summary>
    ''' Returns DOSDatasource, which is "" until set through its property.
    ''' </summary>
    Public Overridable Function ReturnConnectionString() As String
        Return DOSDatasource
    End Function


    Public Overridable Sub DataInit()
        Dim dcn As New OleDbConnection

        ' Only Nothing throws; an empty SysPath passes and yields "Data Source=;" in the
        ' connection string.
        If Not IsNothing(SysPath) Then
            dcn.ConnectionString = "User ID=;DSN=;Cache Authentication=False;Data Source=" & SysPath & ";Provider=""VFPOLEDB.1"";Collating Sequence=MACHINE;Mask Password=False;persist security info=False;Mode=Share Deny None;Extended Properties=;Encrypt Password=False"
        Else
            Throw New Exception("DataInit: SysPath is NULL")
        End If

    End Sub
    ''' <summary>
    ''' Declared without a return type, so it returns Object, and the result is always True. The
    ''' entry goes to the console first, then is appended to the file named by the ErrorLogFile
    ''' setting, which AppendText creates if missing; a failure to open that file throws after the
    ''' console line is printed.
    ''' </summary>
    Public Shared Function ActivityLog(ByVal strDetail As String)
        Console.WriteLine(strDetail)
        Dim fs As System.IO.StreamWriter = System.IO.File.AppendText(My.Settings.Item("ErrorLogFile"))
        fs.Write(vbCrLf & "Log Entry : ")
        ' Each entry is a line break, "Log Entry : ", the long time and long date, then "  :" and
        ' the detail.
        fs.Write("{0} {1}", DateTime.Now.ToLongTimeString, DateTime.Now.ToLongDateString())
        fs.Write("  :{0}", (strDetail + vbCrLf))
        fs.Flush()
        fs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Pairs AppSettings key names with values from the "ApplicationSettings" section purely by
    ''' index, so both must list entries in the same order; a missing section throws on sect.Count,
    ''' and a section longer than AppSettings runs past allSettings.
    ''' </summary>
    Public Overridable Sub ShowAppSettings()
        Dim allSettings() As String = ConfigurationManager.AppSettings.AllKeys
        Dim sect As Specialized.NameValueCollection = _
          ConfigurationManager.GetSection("ApplicationSettings")
        For i As Integer = 0 To sect.Count - 1
            Console.WriteLine("#{0} Name: {1} Value: {2}", _
              i, allSettings(i), sect(i))
        Next
    End Sub

    Sub New()
        Dim connStringSection As ConnectionStringsSection = ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None).ConnectionStrings
        ' Nothing is parsed when the collection holds one entry or none, leaving every field at
        ' its initial value.
        If connStringSection.ConnectionStrings.Count > 1 Then
            For Each connStringSetting As ConnectionStringSettings In connStringSection.ConnectionStrings
                Dim connString As String = connStringSetting.ConnectionString
                ' Example: "Name=BRIVOBEXInsure;Server=S1;Database=D1;Integrated Security=SSPI"
                ' has first pair value "BRIVOBEXInsure", so Server, Database and Integrated
                ' Security fill the main fields. Keys match exactly and case-sensitively, so
                ' "Server = S1" is ignored, and a value containing "=" keeps only the text before
                ' it.
                Dim splitConnString() As String = connString.Split(";")
                ' A first piece without "=" makes split(1) throw, aborting construction.
                Dim split() As String = splitConnString(0).Split("=")
                If split(1) = "BRIVOBEXInsure" Then
                    For i = 0 To splitConnString.Length - 1
                        split = splitConnString(i).Split("=")
                        Select Case split(0)
                            Case "Database"
                                mSQLDatabase = split(1)
                            Case "Server"
                                mSQLServer = split(1)
                            Case "Integrated Security"
                                ' Only the exact text "SSPI" enables integrated security; any
                                ' other value, such as "True", sets it to False.
                                If split(1) = "SSPI" Then
                                    mIntegratedSecurity = True
                                Else
                                    mIntegratedSecurity = False
                                End If
                            ' The main database reads its user from "User ID", while the image
                            ' database below reads "Username".
                            Case "User ID"
                                mUsername = split(1)
                            Case "Password"
                                mPassword = split(1)
                        End Select
                    Next
                ElseIf split(1) = BRIVOBEXImage.Value Then
                    For i = 0 To splitConnString.Length - 1
                        split = splitConnString(i).Split("=")
                        Select Case split(0)
                            Case "Database"
                                mImageSQLDatabase = split(1)
                            Case "Server"
                                mImageSQLServer = split(1)
                            Case "Integrated Security"
                                If split(1) = "SSPI" Then
                                    mImageIntegratedSecurity = True
                                Else
                                    mImageIntegratedSecurity = False
                                End If
                            Case "Username"
                                mImageUsername = split(1)
                            Case "Password"
                                mImagePassword = split(1)
                        End Select
                    Next
                End If
            Next
        End If
    End Sub
End Class
