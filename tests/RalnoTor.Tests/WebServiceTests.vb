Imports System.Net
Imports Newtonsoft.Json.Linq
Imports RalnoTor
Imports Xunit

' The generic SOAP client, the REST client and routed queries, against the web service stand-in
' (stubs/WebServiceStandIn/start.sh: dVWS on http://127.0.0.1:8095/dVWS.asmx, routing API on /api).
Public Class WebServiceTests

    ''' <summary>
    ''' Both clients talk to the same local service: Soap addresses the SOAP endpoint and Api is the
    ''' root of the routing API.
    ''' </summary>
    Private Const Soap As String = "http://127.0.0.1:8095/dVWS.asmx"
    Private Const Api As String = "http://127.0.0.1:8095/api"

    <Fact>
    Public Sub SoapClientReadsTheWsdlAndCallsTheService()
        Dim ws As New BRIVOBEXWebserviceConnector(Soap)
        ' The namespace, method list and type fields all come from the service description read
        ' from the address.
        Assert.Equal("http://services.example/webservices/", ws.GetNamespace())
        Assert.Contains("GetListSQL", ws.GetMethods().Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MethodName"))))
        ' The fields of the SQLParams type are listed in their declared order.
        Assert.Equal({"ParamName", "ParamType", "ParamDirection", "ParamValue"}, ws.GetObjectDefinition("SQLParams").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))))

        ' The parameter table has a row per argument, with Name and Value columns. Values set on
        ' it are sent by ExecuteCall.
        Dim params As DataTable = ws.GetParametersByMethod("GetListSQL")
        params.Select("Name = 'strQuery'")(0)("Value") = "SELECT UserName, FullName FROM Users WHERE UserName = 'admin'"
        params.Select("Name = 'inDBConnectionName'")(0)("Value") = "BRIVOBEXDefaultDB"
        Dim result As DataSet = ws.ExecuteCall("GetListSQL", params)
        Assert.Equal("admin", result.Tables(0).Rows(0)("UserName"))
        ' A value with markup characters reaches the service as it was given.
        params.Select("Name = 'strQuery'")(0)("Value") = "SELECT UserName FROM Users WHERE UserName <> '' AND UserName = 'admin'"
        ' "<>" must be escaped in the request and restored by the service, or the query would
        ' differ.
        Assert.Equal("admin", CType(ws.ExecuteCall("GetListSQL", params), DataSet).Tables(0).Rows(0)("UserName"))

        ' A method without arguments returns its plain string result rather than a DataSet.
        Assert.Equal("Hello World", ws.ExecuteCall("HelloWorld", ws.GetParametersByMethod("HelloWorld")))

        ' A schema imported by a WSDL file is read from its location beside the file.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "types.xsd"), "<s:schema xmlns:s=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""urn:types""><s:complexType name=""Item"" /></s:schema>")
        Dim wsdl As String = IO.Path.Combine(folder, "service.wsdl")
        IO.File.WriteAllText(wsdl, "<definitions xmlns=""http://schemas.xmlsoap.org/wsdl/""><types><s:schema xmlns:s=""http://www.w3.org/2001/XMLSchema"">" &
                                   "<s:import namespace=""urn:types"" schemaLocation=""types.xsd"" /></s:schema></types></definitions>")
        Using wsdlFile As IO.Stream = IO.File.OpenRead(wsdl)
            ' Merge resolves schemaLocation against the WSDL file's folder and returns text that
            ' includes the imported type.
            Assert.Contains("name=""Item""", New BRIVOBEXWebserviceConnector(wsdl).Merge(wsdlFile))
        End Using
    End Sub

    <Fact>
    Public Sub SoapFaultReachesTheCaller()
        Dim ws As New BRIVOBEXWebserviceConnector(Soap)
        Dim params As DataTable = ws.GetParametersByMethod("GetListSQL")
        params.Select("Name = 'strQuery'")(0)("Value") = "SELECT * FROM NoSuchTable"
        ' The unknown table makes the service fault, and ExecuteCall raises WebException instead
        ' of returning.
        Assert.Throws(Of WebException)(Function() ws.ExecuteCall("GetListSQL", params))
    End Sub

    <Fact>
    Public Sub RestClientPostsAndGets()
        Dim rest As New RestAPI_Connector(Nothing)
        ' The body carries the SQL and its parameter list as JSON. The reply holds the rows under
        ' "Table".
        Dim posted As String = rest.ExecuteCall_POST(Api, "GetListSQL", Nothing,
            "{""SQL"":""SELECT UserName FROM Users WHERE UserName = @Name"",""Param"":[{""Name"":""Name"",""Type"":16,""Value"":""admin""}]}", "routing", "routing-key")
        Assert.Equal("admin", CStr(JObject.Parse(posted)("Table")(0)("UserName")))

        ' The method is given with a leading slash here and still reaches the API.
        Dim got As String = rest.ExecuteCall_GET(Api, "/GetList", Nothing, New List(Of String) From {"SQL=sp_UserRoles_getList"}, "routing", "routing-key")
        Assert.True(JObject.Parse(got)("Table").Count() > 0)

        ' A wrong key is answered with 401. The response is disposed through Using.
        Dim refused = Assert.Throws(Of WebException)(Function() rest.ExecuteCall_GET(Api, "GetList", Nothing, New List(Of String) From {"SQL=sp_UserRoles_getList"}, "routing", "wrong"))
        Using response = CType(refused.Response, HttpWebResponse)
            Assert.Equal(HttpStatusCode.Unauthorized, response.StatusCode)
        End Using
    End Sub

    <Fact>
    Public Sub RoutedQueriesRunThroughTheApi()
        ' With WS_UseWebService set, each BRIVOBEXBaseClass call below passes through the API.
        Dim routing As New RoutingAPISettings With {.WS_UseWebService = True, .WS_WebServiceURL = Api, .WS_Username = "routing", .WS_AuthenticationKey = "routing-key"}
        Dim role As String = "Test role " & Guid.NewGuid().ToString("N")

        ' The unparameterised DoSQLCmd returns a value equal to the row count, while the
        ' parameterised one further down is checked as True.
        Assert.Equal(1, BRIVOBEXBaseClass.DoSQLCmd("INSERT INTO UserRoles (RoleDescription) VALUES ('" & role & "')", inRoutingAPISettings:=routing))
        Assert.Equal(1, CInt(BRIVOBEXBaseClass.GetSQLSingleValue("SELECT COUNT(*) FROM UserRoles WHERE RoleDescription = '" & role & "'", inRoutingAPISettings:=routing)))
        Dim rows As DataTable = BRIVOBEXBaseClass.GetList2("SELECT RoleDescription FROM UserRoles WHERE RoleDescription = @Role",
                                                          New Object(,) {{"Role", DbType.String, role}}, inRoutingAPISettings:=routing)
        Assert.Equal(role, rows.Rows(0)("RoleDescription"))
        Assert.Contains(role, BRIVOBEXBaseClass.GetList("sp_UserRoles_getList", inRoutingAPISettings:=routing).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("RoleDescription"))))
        Assert.True(BRIVOBEXBaseClass.DoSQLCmd("DELETE FROM UserRoles WHERE RoleDescription = @Role", New Object(,) {{"Role", DbType.String, role}}, inRoutingAPISettings:=routing))
        ' This check runs without routing settings, showing the routed delete reached the same
        ' database.
        Assert.Equal(0, BRIVOBEXBaseClass.GetList2("SELECT * FROM UserRoles WHERE RoleDescription = '" & role & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub RoutedQueryWithAWrongKeyIsRefused()
        Dim routing As New RoutingAPISettings With {.WS_UseWebService = True, .WS_WebServiceURL = Api, .WS_Username = "routing", .WS_AuthenticationKey = "wrong"}
        ' With True as fourth argument the refusal is raised as WebException. Without it, the next
        ' call returns an empty table instead.
        Assert.Throws(Of WebException)(Function() BRIVOBEXBaseClass.GetList2("SELECT 1", Nothing, Nothing, True, inRoutingAPISettings:=routing))
        Assert.Equal(0, BRIVOBEXBaseClass.GetList2("SELECT 1", inRoutingAPISettings:=routing).Rows.Count)
        Assert.Throws(Of WebException)(Function() BRIVOBEXBaseClass.GetSQLSingleValue("SELECT 1", inHandleErrorsOutside:=True, inRoutingAPISettings:=routing))
        Assert.Throws(Of WebException)(Function() BRIVOBEXBaseClass.GetSQLSingleValue("SELECT @A", New Object(,) {{"A", DbType.Int32, 1}}, inHandleErrorsOutside:=True, inRoutingAPISettings:=routing))
    End Sub

End Class
