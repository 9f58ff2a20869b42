' Fetches a web page's text over HTTP and checks URL strings against a regular expression.
' readHtmlPage returns the whole response body, IsValidURL passes a fixed pattern to MatchString,
' and the click handler shows a page's text.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Public Class WebScraper

    Public Function readHtmlPage(ByVal url As String) As String
        Dim objResponse As WebResponse
        Dim objRequest As WebRequest
        objRequest = System.Net.HttpWebRequest.Create(url)
        ' A request failure throws here, before the Try, so no response exists to close.
        objResponse = objRequest.GetResponse()
        Try
            Dim sr As New StreamReader(objResponse.GetResponseStream())

            Dim result As String = sr.ReadToEnd()

            sr.Close()
            Return result
        Finally
            ' Runs even when reading fails, releasing the connection.
            objResponse.Close()
        End Try
    End Function

    Public Function IsValidURL(ByVal strURL As String) As Boolean
        Dim strRegex As String = _
            "^^(ht|f)tp(s?)\:\/\/[0-9a-zA-Z]([-.\w]*[0-9a-zA-Z])*(:(0-9)*)*(\/?)([a-zA-Z0-9\-\.\?\,\'\/\\\+&%\$#_=]*)?$"

        Return MatchString(strURL, strRegex)
    End Function

    Public Function MatchString(ByVal str As String, ByVal regexstr As String) As Boolean
        ' Trimming first means leading or trailing spaces never affect the match.
        str = str.Trim()
        Dim re As New Regex(regexstr)
        Return re.IsMatch(str)

    End Function

    Private Sub btnScrape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScrape.Click
        ' Disabled during the blocking read; Finally restores it even if the read throws.
        Me.btnScrape.Enabled = False
        Try
            Me.txtContent.Text = readHtmlPage(Me.txtURL.Text)
        Finally
            Me.btnScrape.Enabled = True
        End Try
    End Sub
End Class
