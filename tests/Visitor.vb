''' <summary>
''' A visitor's browser on the site that tests/run serves at SITE_URL: it keeps the cookies it is
''' given and posts the last page's form back as a browser does (shared/HOST.md, "Postbacks by hand").
''' </summary>
Public Class Visitor
    ''' <summary>Mono's browser definitions report cookies for this browser: the cookie branch.</summary>
    Public Const CookieBrowser As String = "Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 6.1)"
    ''' <summary>And none for today's Chrome: the session branch.</summary>
    Public Const SessionBrowser As String = "Mozilla/5.0 (X11; Linux x86_64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0 Safari/537.36"
    Public Shared ReadOnly Lists As String() = {"ddlVehicleYear", "ddlVehicleMake", "ddlVehicleModel", "ddlHasMichTires", "ddlExpectToPurchase"}

    Private ReadOnly client As HttpClient
    Public ReadOnly Cookies As New Dictionary(Of String, String)
    Public Property Response As HttpResponseMessage
    Public Property Html As String

    Public Sub New(ByVal userAgent As String)
        client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .UseCookies = False}) With {
            .BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))}
        client.DefaultRequestHeaders.TryAddWithoutValidation("User-Agent", userAgent)
    End Sub

    Private Sub Send(ByVal request As HttpRequestMessage)
        request.Headers.Add("Cookie", String.Join("; ", Cookies.Select(Function(c) c.Key & "=" & c.Value)))
        Response = client.SendAsync(request).Result
        For Each header As String In SetCookies()
            Dim pair As String = header.Split(";"c)(0)
            Cookies(pair.Substring(0, pair.IndexOf("="c))) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        Html = Response.Content.ReadAsStringAsync().Result
    End Sub

    Public Function SetCookies() As IEnumerable(Of String)
        Dim headers As IEnumerable(Of String) = Nothing
        Return If(Response.Headers.TryGetValues("Set-Cookie", headers), headers, New String() {})
    End Function

    Public Sub Open(ByVal path As String)
        Send(New HttpRequestMessage(HttpMethod.Get, path))
    End Sub

    ''' <summary>
    ''' Posts every hidden input and each list's selected (else first) option, with the given name and
    ''' value pairs over them.
    ''' </summary>
    Public Sub Post(ByVal ParamArray fields As String())
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each list As String In Lists.Where(Function(l) Options(l).Any())
            form(list) = If(Selected(list), Options(list)(0))
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Send(New HttpRequestMessage(HttpMethod.Post, "survey2.aspx") With {.Content = New FormUrlEncodedContent(form)})
    End Sub

    Private Function SelectTag(ByVal list As String) As Match
        Return Regex.Match(Html, "<select name=""" & list & """[^>]*class=""([^""]*)"">(.*?)</select>", RegexOptions.Singleline)
    End Function

    Public Function Options(ByVal list As String) As String()
        Return Regex.Matches(SelectTag(list).Groups(2).Value, "value=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Public Function Selected(ByVal list As String) As String
        Dim m As Match = Regex.Match(SelectTag(list).Groups(2).Value, "selected=""selected"" value=""([^""]*)""")
        Return If(m.Success, m.Groups(1).Value, Nothing)
    End Function

    Public Function CssClass(ByVal list As String) As String
        Return SelectTag(list).Groups(1).Value
    End Function
End Class
