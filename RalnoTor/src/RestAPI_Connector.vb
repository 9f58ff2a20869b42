Imports System.IO
Imports System.Net
Imports Newtonsoft.Json

Public Class RestAPI_Connector

    ''' <summary>
    ''' Caller object reached through late binding; when it is not Nothing, each debug step calls
    ''' its AddDebugLog with a level, a message, an empty string, this class name and the method
    ''' name.
    ''' </summary>
    Dim _CallerObject As Object = Nothing

    Public Sub New(inCallerObject As Object)

        ' Nothing is accepted and turns all logging off, because each log call checks IsNot
        ' Nothing first.
        _CallerObject = inCallerObject

    End Sub

    ''' <summary>
    ''' Posts inJSONParams to inURL joined with inFunction and returns the response body for a 2xx
    ''' status, or Nothing for any other status that raises no exception. Credentials become a Basic
    ''' Authorization header only when both are non-blank, and inHeaders can then override content
    ''' type, accept, method and content length or add other headers. Any failure is logged at ERROR
    ''' level and rethrown.
    ''' </summary>
    Public Function ExecuteCall_POST(inURL As String, inFunction As String, inHeaders As List(Of KeyValuePair(Of String, String)), inJSONParams As String, inUsername As String, inPassword As String) As String

        Try
            Dim httpResponse As HttpWebResponse = Nothing
            Dim request As HttpWebRequest = Nothing
            Dim responseStream As Stream = Nothing
            Dim streamReader As StreamReader = Nothing

            ' Joins base and function with one slash at the seam: "base/" + "/run", "base/" +
            ' "run", "base" + "/run" and "base" + "run" all give "base/run". A blank function
            ' leaves the URL unchanged, and only one leading slash is stripped, so "base/" +
            ' "//run" gives "base//run".
            If inFunction.Trim() <> "" Then

                If inURL.EndsWith("/") Then
                    If inFunction.StartsWith("/") Then
                        inURL = inURL & inFunction.Substring(1)
                    Else
                        inURL = inURL & inFunction
                    End If
                Else
                    If inFunction.StartsWith("/") Then
                        inURL = inURL & inFunction
                    Else
                        inURL = inURL & "/" & inFunction
                    End If

                End If


            End If

            ' Each logging call has its own empty Try/Catch, so any exception from the late-bound
            ' call, including one from a caller without an AddDebugLog member, is swallowed and
            ' the request goes on.
            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "URL: " & inURL, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            ' SecurityProtocol is process-wide, so this assignment sets the allowed TLS versions
            ' for every later HttpWebRequest in the application, not only this one.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12

            request = WebRequest.Create(inURL)
            request.Method = "POST"
            request.ContentType = "application/json; charset=UTF-8"
            request.Accept = "application/json"
            ' Timeout is in milliseconds: 300000 is five minutes for GetRequestStream and
            ' GetResponse.
            request.Timeout = 300000

            'Authorization
            If inUsername.Trim() <> "" And inPassword.Trim <> "" Then
                ' And does not short-circuit, so both Trim calls always run, and a Nothing
                ' username or password throws into the outer Catch. When either value is blank,
                ' the literal "No Auth" is sent as the Authorization value instead.
                SetBasicAuthHeader(request, inUsername, inPassword)
            Else
                request.Headers.Add(HttpRequestHeader.Authorization, "No Auth")
            End If

            'Headers
            If inHeaders IsNot Nothing Then
                ' Entries are applied in list order after the defaults, so a later entry with the
                ' same handled key wins. The key "method" replaces POST, and GET or HEAD would
                ' make the later body write fail. Other keys go to Headers.Add, which raises
                ' ArgumentException for restricted headers such as User-Agent.
                For Each keyPair As KeyValuePair(Of String, String) In inHeaders
                    If keyPair.Key.Equals("content-type", StringComparison.OrdinalIgnoreCase) Then
                        request.ContentType = keyPair.Value
                    ElseIf keyPair.Key.Equals("accept", StringComparison.OrdinalIgnoreCase) Then
                        request.Accept = keyPair.Value
                    ElseIf keyPair.Key.Equals("method", StringComparison.OrdinalIgnoreCase) Then
                        request.Method = keyPair.Value
                    ElseIf keyPair.Key.Equals("contentlength", StringComparison.OrdinalIgnoreCase) Then
                        ' The string is converted implicitly to a Long, so a non-numeric value
                        ' throws, and the length must match the bytes written to the body.
                        request.ContentLength = keyPair.Value
                    Else
                        request.Headers.Add(keyPair.Key, keyPair.Value)
                    End If

                Next
            End If

            Try
                If _CallerObject IsNot Nothing Then
                    Dim headersText As String = request.Headers.ToString()
                    ' Only the logged copy is masked: the Authorization value is replaced by "***"
                    ' in the text, while the request keeps the real value.
                    If Not String.IsNullOrEmpty(request.Headers(HttpRequestHeader.Authorization)) Then headersText = headersText.Replace(request.Headers(HttpRequestHeader.Authorization), "***")
                    _CallerObject.AddDebugLog("INFO", "Headers: " & vbCrLf & headersText, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "ContentType: " & request.ContentType, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "Accept: " & request.Accept, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    ' The JSON body is logged in full, without masking.
                    _CallerObject.AddDebugLog("INFO", "Params: " & inJSONParams, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            ' After GetRequestStream the headers and request properties can no longer be changed,
            ' so all of them are set above. StreamWriter writes the text as UTF-8 by default.
            Using streamWriter As New StreamWriter(request.GetRequestStream())
                streamWriter.Write(inJSONParams)
                streamWriter.Close()
            End Using

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "request.GetResponse", "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex As Exception

            End Try

            ' HttpWebRequest raises a WebException for error statuses such as 404 or 500, so those
            ' reach the outer Catch rather than the status check below.
            httpResponse = request.GetResponse()
            Using httpResponse

                Try
                    If _CallerObject IsNot Nothing Then
                        _CallerObject.AddDebugLog("INFO", "HttpResponse.StatusCode: " & httpResponse.StatusCode.ToString(), "", "RestAPI_Connector", "ExecuteCall_POST")
                    End If
                Catch ex As Exception

                End Try


                'Process the response
                If Convert.ToInt32(httpResponse.StatusCode) >= 200 And Convert.ToInt32(httpResponse.StatusCode) <= 299 Then

                    ' The body is read as UTF-8 unless a byte order mark says otherwise. The
                    ' response is closed before returning, and the Using disposes it again on
                    ' exit.
                    responseStream = httpResponse.GetResponseStream()
                    streamReader = New StreamReader(responseStream)
                    Dim json = streamReader.ReadToEnd()
                    httpResponse.Close()

                    Try
                        If _CallerObject IsNot Nothing Then
                            _CallerObject.AddDebugLog("INFO", "Response: " & json, "", "RestAPI_Connector", "ExecuteCall_POST")
                        End If
                    Catch ex As Exception

                    End Try
                    Return json

                Else
                    ' A caller gets Nothing, not an exception, for a non-error status outside 200
                    ' to 299, so it must check for Nothing.
                    Return Nothing
                End If
            End Using

        Catch ex As Exception

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("ERROR", ex.Message, "", "RestAPI_Connector", "ExecuteCall_POST")
                End If
            Catch ex2 As Exception

            End Try

            ' The failure is rethrown after only its message has been logged, so callers still see
            ' it.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Works like ExecuteCall_POST but writes no body: inURLParams are appended as a query string
    ''' and the method defaults to GET. inURLParams must not be Nothing, because its Count is read
    ''' unconditionally.
    ''' </summary>
    Public Function ExecuteCall_GET(inURL As String, inFunction As String, inHeaders As List(Of KeyValuePair(Of String, String)), inURLParams As List(Of String), inUsername As String, inPassword As String) As String

        Try
            Dim httpResponse As HttpWebResponse = Nothing
            Dim request As HttpWebRequest = Nothing
            Dim responseStream As Stream = Nothing
            Dim streamReader As StreamReader = Nothing

            ' Same single-slash joining as in ExecuteCall_POST.
            If inFunction.Trim() <> "" Then

                If inURL.EndsWith("/") Then
                    If inFunction.StartsWith("/") Then
                        inURL = inURL & inFunction.Substring(1)
                    Else
                        inURL = inURL & inFunction
                    End If
                Else
                    If inFunction.StartsWith("/") Then
                        inURL = inURL & inFunction
                    Else
                        inURL = inURL & "/" & inFunction
                    End If

                End If


            End If

            'Params
            If inURLParams.Count > 0 Then
                ' Each entry must already be "name=value" text, since nothing is URL-encoded here.
                ' For ["a=1", "b=2"] the URL "base/run" becomes "base/run?a=1&b=2", and a URL
                ' already ending in "?" gets no second one.
                If Not inURL.EndsWith("?") Then
                    inURL = inURL & "?"
                End If

                For Each param As String In inURLParams
                    ' The "&" is left out only while the URL still ends with "?", which is the
                    ' case just for the first parameter.
                    If Not inURL.EndsWith("?") Then
                        inURL = inURL & "&"
                    End If

                    inURL = inURL & param
                Next
            End If

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "URL: " & inURL, "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex As Exception

            End Try

            ' Same process-wide TLS setting and five-minute timeout as in the POST call.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
            request = WebRequest.Create(inURL)
            request.Method = "GET"
            request.ContentType = "application/json; charset=UTF-8"
            request.Accept = "application/json"
            request.Timeout = 300000

            'Authorization
            If inUsername.Trim() <> "" And inPassword.Trim <> "" Then
                SetBasicAuthHeader(request, inUsername, inPassword)
            Else
                request.Headers.Add(HttpRequestHeader.Authorization, "No Auth")
            End If

            'Headers
            If inHeaders IsNot Nothing Then
                For Each keyPair As KeyValuePair(Of String, String) In inHeaders
                    If keyPair.Key.Equals("content-type", StringComparison.OrdinalIgnoreCase) Then
                        request.ContentType = keyPair.Value
                    ElseIf keyPair.Key.Equals("accept", StringComparison.OrdinalIgnoreCase) Then
                        request.Accept = keyPair.Value
                    ElseIf keyPair.Key.Equals("method", StringComparison.OrdinalIgnoreCase) Then
                        request.Method = keyPair.Value
                    ElseIf keyPair.Key.Equals("contentlength", StringComparison.OrdinalIgnoreCase) Then
                        request.ContentLength = keyPair.Value
                    Else
                        request.Headers.Add(keyPair.Key, keyPair.Value)
                    End If

                Next
            End If

            Try
                If _CallerObject IsNot Nothing Then
                    Dim headersText As String = request.Headers.ToString()
                    ' The Authorization value is masked in the logged text only, as in the POST
                    ' call.
                    If Not String.IsNullOrEmpty(request.Headers(HttpRequestHeader.Authorization)) Then headersText = headersText.Replace(request.Headers(HttpRequestHeader.Authorization), "***")
                    _CallerObject.AddDebugLog("INFO", "Headers: " & vbCrLf & headersText, "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "ContentType: " & request.ContentType, "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "Accept: " & request.Accept, "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex As Exception

            End Try

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("INFO", "request.GetResponse", "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex As Exception

            End Try

            ' With no request stream opened, the headers go out here; error statuses surface as a
            ' WebException in the outer Catch.
            httpResponse = request.GetResponse()
            Using httpResponse

                Try
                    If _CallerObject IsNot Nothing Then
                        _CallerObject.AddDebugLog("INFO", "HttpResponse.StatusCode: " & httpResponse.StatusCode.ToString(), "", "RestAPI_Connector", "ExecuteCall_GET")
                    End If
                Catch ex As Exception

                End Try

                'Process the response
                If Convert.ToInt32(httpResponse.StatusCode) >= 200 And Convert.ToInt32(httpResponse.StatusCode) <= 299 Then

                    responseStream = httpResponse.GetResponseStream()
                    streamReader = New StreamReader(responseStream)
                    Dim json = streamReader.ReadToEnd()
                    httpResponse.Close()

                    Try
                        If _CallerObject IsNot Nothing Then
                            _CallerObject.AddDebugLog("INFO", "Response: " & json, "", "RestAPI_Connector", "ExecuteCall_GET")
                        End If
                    Catch ex As Exception

                    End Try
                    Return json

                Else
                    ' Nothing marks a status outside 200 to 299 that raised no exception.
                    Return Nothing
                End If
            End Using

        Catch ex As Exception

            Try
                If _CallerObject IsNot Nothing Then
                    _CallerObject.AddDebugLog("ERROR", ex.Message, "", "RestAPI_Connector", "ExecuteCall_GET")
                End If
            Catch ex2 As Exception

            End Try

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds the Basic credential by trimming both values, joining them with a colon, encoding as
    ''' ISO-8859-1 and Base64-encoding the bytes. User "u" and password "p" give "u:p" and the
    ''' header "Basic dTpw"; characters outside ISO-8859-1 become "?" before encoding.
    ''' </summary>
    Sub SetBasicAuthHeader(ByRef request As HttpWebRequest, ByVal inUsername As String, inPassword As String)
        Try
            Dim authInfo As String = inUsername.Trim & ":" & inPassword.Trim()
            authInfo = Convert.ToBase64String(System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(authInfo))
            request.Headers.Add(HttpRequestHeader.Authorization, "Basic " + authInfo)
        Catch ex As Exception
            ' Any failure, including a Nothing username or password, is rethrown as a plain
            ' Exception whose message starts with "SetBasicAuthHeader Error: ".
            Throw New Exception("SetBasicAuthHeader Error: " & ex.Message)
        End Try

    End Sub

End Class
