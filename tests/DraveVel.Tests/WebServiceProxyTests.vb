Imports System.Web.Services.Protocols
Imports DraveVel.BRIVOBEX_WS
Imports Xunit

' The dVWS proxy (BRIVOBEX_WS) against the web service stand-in, at the address of its setting
' DraveVel_BRIVOBEX_WS_dVWS (stubs/WebServiceStandIn/start.sh).
Public Class WebServiceProxyTests

    <Fact>
    Public Sub ProxyRunsQueriesAndProceduresOnTheService()
        ' The proxy is disposed by the Using block, and every call below is a SOAP round trip to
        ' the address in the setting, so the service has to be running before the test starts.
        Using ws As New dVWS()
            Assert.Equal("Hello World", ws.HelloWorld())
            ' A GUID in format "N" gives 32 hex digits with no dashes, so the role name is unique
            ' and safe to put inside quotes. The lookups below then find only this run's row.
            Dim role As String = "Test role " & Guid.NewGuid().ToString("N")
            Dim insert As SQLParams() = {New SQLParams With {.ParamName = "RoleDescription", .ParamType = "String", .ParamDirection = "Input", .ParamValue = role},
                                         New SQLParams With {.ParamName = "User_SysRef", .ParamType = "Int32", .ParamDirection = "Input", .ParamValue = 1},
                                         New SQLParams With {.ParamName = "SysRef", .ParamType = "Int32", .ParamDirection = "Output"}}
            ' The procedure's return value is taken as the new SysRef. The third parameter is
            ' declared as Output and has no ParamValue, so the procedure fills it.
            Dim sysRef As Integer = CInt(ws.GenericInsertUpdate_SP(SCLdbQueryType.ExecuteNonQuery, "sp_UserRole_Insert", insert, "BRIVOBEXDefaultDB"))

            Dim found As DataTable = ws.GetListSQL("SELECT SysRef FROM UserRoles WHERE RoleDescription = '" & role & "'", "BRIVOBEXDefaultDB")
            Assert.Equal(sysRef, CInt(found.Rows(0)("SysRef")))
            Assert.Contains(role, ws.GetList("sp_UserRoles_getList", "BRIVOBEXDefaultDB").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("RoleDescription"))))
            ' An empty database name is passed here. The test still expects the row inserted
            ' above, so the call must reach the same database as the named calls.
            Dim listed As DataSet = ws.GenericQuery_SP(SCLdbQueryType.ExecuteDataSet, "sp_UserRoles_load", {New SQLParams With {.ParamName = "SysRef", .ParamType = "Int32", .ParamValue = sysRef}}, "")
            Assert.Equal(role, listed.Tables(0).Rows(0)("RoleDescription"))

            ' Deleting by SysRef must touch exactly one row. The query after it proves the role is
            ' gone, which leaves UserRoles as it was before the test.
            Assert.Equal(1, ws.GenericSQLInsertUpdate_InLine(SCLdbQueryType.ExecuteNonQuery, "DELETE FROM UserRoles WHERE SysRef = " & sysRef, "BRIVOBEXDefaultDB"))
            Assert.Equal(0, ws.GenericQuery_InLine(SCLdbQueryType.ExecuteDataSet, "SELECT * FROM UserRoles WHERE SysRef = " & sysRef, "").Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ServiceFaultsReachTheCaller()
        Using ws As New dVWS()
            ' Errors on the service side are expected to come back to the caller as SoapException,
            ' whether they come from bad SQL or from a method such as LoadAreas.
            Assert.Throws(Of SoapException)(Function() ws.GetListSQL("SELECT * FROM NoSuchTable", "BRIVOBEXDefaultDB"))
            Assert.Throws(Of SoapException)(Function() ws.LoadAreas())
        End Using
    End Sub

End Class
