''' <summary>
''' Calls the running site as a browser does, keeping its cookies. The site's address comes
''' from SITE_URL, which site.sh sets.
''' </summary>
Friend Class Browser

    Public Const CalendarPath As String = "/passwords/expiring/Default.aspx"

    Private ReadOnly client As HttpClient

    Public Sub New(Optional ByVal userName As String = Nothing, Optional ByVal followRedirects As Boolean = True)
        Dim handler As New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = followRedirects}
        client = New HttpClient(handler) With {.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080"))}
        If userName IsNot Nothing Then Open("/logon.aspx?UserName=" & Uri.EscapeDataString(userName))
    End Sub

    Public Function Request(ByVal path As String) As HttpResponseMessage
        Return client.GetAsync(path).Result
    End Function

    Public Function Open(ByVal path As String) As String
        Return Request(path).Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' Posts the calendar page back with its hidden fields, as __doPostBack(target, argument) does.
    ''' </summary>
    Public Function PostBack(ByVal page As String, ByVal target As String, ByVal argument As String) As String
        Dim fields As New Dictionary(Of String, String)
        For Each field As Match In Regex.Matches(page, "<input type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
            fields(field.Groups(1).Value) = WebUtility.HtmlDecode(field.Groups(2).Value)
        Next
        fields("__EVENTTARGET") = target
        fields("__EVENTARGUMENT") = argument
        Dim response As HttpResponseMessage = client.PostAsync(CalendarPath, New FormUrlEncodedContent(fields)).Result
        Return response.Content.ReadAsStringAsync().Result
    End Function

End Class
