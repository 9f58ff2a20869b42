Imports System.Text
Imports System.IO
Imports System.Xml

Public Class APIObject

    'Special parameters
    Private _authentication As String
    ''' <summary>
    ''' Base64 text of the SHA-256 digest of Authentication, set by the Authentication setter; a
    ''' 32-byte digest always gives 44 characters ending in one "=".
    ''' </summary>
    Public AuthenticationHash As String

    Public Property SQL As String
    Public Property QueryType As SCLdbQueryType
    Public Property Param As List(Of DbParam)

    Public Property ConnectionString As String = ""
    Public Property CompanySysref As String = "0"

    'For Debug and Logging only, not for Insert or Update
    Public Property ErrorMessage As String = ""
    Public Property Length As String = ""

    ''' <summary>
    ''' Writing through this property recomputes AuthenticationHash, so the two stay paired, also
    ''' when XmlSerializer fills the property during deserialization; assigning Nothing makes the
    ''' hash computation throw.
    ''' </summary>
    Public Property Authentication As String
        Get
            Return _authentication
        End Get
        Set(value As String)
            _authentication = value
            AuthenticationHash = HashAuthentication(value)
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer writes all public read/write properties and public fields, so the indented XML
    ''' carries both Authentication and AuthenticationHash as well as SQL, Param and
    ''' ConnectionString.
    ''' </summary>
    Public Function Serialize() As String
        If Me Is Nothing Then
            Return String.Empty
        End If

        Dim xmlSerializer As New System.Xml.Serialization.XmlSerializer(GetType(APIObject))
        Using stringWriter As New StringWriter()
            Dim xmlWriterSetting As New XmlWriterSettings()
            xmlWriterSetting.Indent = True

            Using xmlWriter As XmlWriter = XmlWriter.Create(stringWriter, xmlWriterSetting)
                xmlSerializer.Serialize(xmlWriter, Me)
                Return stringWriter.ToString()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' SHA-256 over the UTF-8 bytes, then Base64; equal input text always yields the same hash, so
    ''' two objects with the same Authentication carry equal hashes.
    ''' </summary>
    Shared Function HashAuthentication(ByVal Data As String) As String
        Dim hash As System.Security.Cryptography.HashAlgorithm = System.Security.Cryptography.SHA256.Create()
        Return Convert.ToBase64String(hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Data)))
    End Function

End Class
