Imports Newtonsoft.Json

''' <summary>
''' Sends the data-access calls of BRIVOBEXBaseClass to the routing web API named by
''' RoutingAPISettings, instead of the database, and returns the rows it answers.
''' </summary>
Public Class RESTAPIClient

    ''' <summary>
    ''' Posts an APIObject as JSON to WS_WebServiceURL/inOperation ("GetList": a stored procedure,
    ''' "GetListSQL": a query, "GenericQueryInLine": a command, or a single value when inScalar is
    ''' given) and reads the DataSet the API answers as JSON.
    ''' </summary>
    Public Shared Function ConsumeRoutingAPI(ByVal inSettings As RoutingAPISettings, ByVal inOperation As String, ByVal inQuery As String,
                                             ByVal inParams As Object(,), ByVal inDBConnectionName As String, ByVal inScalar As Object,
                                             ByVal inReserved1 As Object, ByVal inReserved2 As Object, ByVal inReserved3 As String) As DataSet
        Dim request As New APIObject
        request.SQL = inQuery
        request.ConnectionString = BRIVOBEXBaseClass.NVL(inDBConnectionName, "")
        request.CompanySysref = inSettings.WS_CompanyID
        request.Authentication = inSettings.WS_AuthenticationKey
        request.Param = New List(Of DbParam)
        If inParams IsNot Nothing Then
            For i As Integer = 0 To inParams.GetLength(0) - 1
                request.Param.Add(New DbParam(CStr(inParams(i, 0)), CType(inParams(i, 1), DbType), inParams(i, 2)))
            Next
        End If
        Select Case inOperation
            Case "GetList"
                request.QueryType = SCLdbQueryType.StoredProcedure
            Case "GetListSQL"
                request.QueryType = SCLdbQueryType.ExecuteDataSet
            Case Else
                request.QueryType = If(inScalar Is Nothing, SCLdbQueryType.ExecuteNonQuery, SCLdbQueryType.ExecuteScalar)
        End Select

        Dim response As String = New RestAPI_Connector(Nothing).ExecuteCall_POST(inSettings.WS_WebServiceURL, inOperation, Nothing,
                                                                                 JsonConvert.SerializeObject(request), inSettings.WS_Username, inSettings.WS_AuthenticationKey)
        If response Is Nothing Then
            Throw New Exception("The routing API gave no answer to " & inOperation & ".")
        End If
        Return JsonConvert.DeserializeObject(Of DataSet)(response)
    End Function

End Class
