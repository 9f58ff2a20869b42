''' <summary>
''' Holds the parts of a query request (type, license, user name, query text, parameters) and offers
''' three methods that encrypt a user name, a query text or a connection string with
''' BRIVOBEXStringEncryption. Each method picks its key the same way: it uses the caller's key
''' unless that key is Nothing, empty or only whitespace, and otherwise uses a fixed key of its own.
''' None of the methods reads or changes the properties, so they can be called in any order and on
''' any instance.
''' </summary>
Public Class Query

    Public Sub New()

    End Sub

    Public Property QueryType As SCLdbQueryType
    Public Property ErrorMessage As String

    Public Property License As String
    Public Property CustomConnectionString As String
    Public Property UserName As String
    Public Property QueryString As String

    Public Property Params As List(Of DbParam)

    Public Function GenerateCredentails(inUserName As String, Optional inUserKey As String = Nothing) As String

        ' NVL turns a Nothing key into an empty string before trimming, so a key of "   " falls
        ' back to the fixed key, while a key such as " k " is passed on untrimmed; IIf evaluates
        ' both branches before choosing.
        Dim key As String = IIf(BRIVOBEXBaseClass.NVL(inUserKey, "").ToString().Trim() = "", "YOUR_CREDENTIALS_KEY", inUserKey)
        Dim encrypter As BRIVOBEXStringEncryption
        encrypter = New BRIVOBEXStringEncryption(key)

        ' All three methods pass False as the second argument, so they encrypt the same way and
        ' differ only in their keys.
        Dim result As String = encrypter.EncryptString(inUserName, False)

        Return result
    End Function

    ''' <summary>
    ''' Encrypt ADO Query before SYROVO Request via API
    ''' </summary>
    Public Function GenerateQueryString(inQuery As String, Optional inUserKey As String = Nothing) As String

        Dim key As String = IIf(BRIVOBEXBaseClass.NVL(inUserKey, "").ToString().Trim() = "", "YOUR_QUERY_STRING_KEY", inUserKey)
        Dim encrypter As BRIVOBEXStringEncryption
        encrypter = New BRIVOBEXStringEncryption(key)

        Dim result As String = encrypter.EncryptString(inQuery, False)

        Return result
    End Function

    Public Function GenerateConnectionString(inConnection As String, Optional inUserKey As String = Nothing) As String

        Dim key As String = IIf(BRIVOBEXBaseClass.NVL(inUserKey, "").ToString().Trim() = "", "YOUR_CONNECTION_STRING_KEY", inUserKey)
        Dim encrypter As BRIVOBEXStringEncryption
        encrypter = New BRIVOBEXStringEncryption(key)

        Dim result As String = encrypter.EncryptString(inConnection, False)

        Return result
    End Function

End Class
