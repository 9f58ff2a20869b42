' A serializable settings holder for the routing web service: an enable flag, endpoint URL,
' company ID, username and authentication key, defaulting to disabled, empty strings and company
' "0".
Imports System
Imports System.Net.Mail
Imports System.Security.Cryptography

<Serializable()> _
Public Class RoutingAPISettings


    Public WS_UseWebService As Boolean
    Public WS_WebServiceURL As String
    Public WS_CompanyID As String
    Public WS_Username As String
    Public WS_AuthenticationKey As String

    Public Sub New()
        Me.WS_UseWebService = False
        Me.WS_WebServiceURL = ""
        Me.WS_CompanyID = "0"
        Me.WS_Username = ""
        Me.WS_AuthenticationKey = ""
    End Sub

End Class
