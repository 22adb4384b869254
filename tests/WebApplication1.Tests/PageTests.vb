<Collection("site")>
Public Class PageTests
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub HomePageRendersThroughTheMasterWithTheStyleBundle()
        Dim html = _site.Html("")
        Dim bundle = Regex.Match(html, "<link href=""/(Content/css\?v=[^""]+)"" rel=""stylesheet""")
        Assert.True(bundle.Success, html)
        Assert.Contains("body{", _site.Html(bundle.Groups(1).Value))
        Assert.Contains("<p class=""site-title"">Car Club</p>", html)
        Assert.Contains("<h1>Welcome to the Car Club</h1>", html)
        Assert.Contains("<a href=""carupload"">upload your car</a>", html)
    End Sub

    <Theory, InlineData("Contact.aspx"), InlineData("Contact")>
    Public Sub ContactPageRendersThroughTheMaster(ByVal url As String)
        Dim html = _site.Html(url)
        Assert.Contains("<p class=""site-title"">Car Club</p>", html)
        Assert.Contains("<h1>Contact</h1>", html)
    End Sub

    <Theory, InlineData(Nothing, True), InlineData("not-a-guid", True), InlineData("0f8fad5bd9cb469fa16570867728950e", False)>
    Public Sub AntiXsrfCookieIsSetUnlessTheRequestHasAGuid(ByVal token As String, ByVal isSet As Boolean)
        Dim cookies As IEnumerable(Of String) = Nothing
        _site.Send("Contact.aspx", token).Headers.TryGetValues("Set-Cookie", cookies)
        Dim tokenCookies = If(cookies, {}).Where(Function(c) Regex.IsMatch(c, "^__AntiXsrfToken=[0-9a-f]{32};"))
        Assert.Equal(If(isSet, 1, 0), tokenCookies.Count())
    End Sub

    <Fact>
    Public Sub PostbackWithAnotherTokenThanItsViewStateFails()
        Dim fields = SiteFixture.HiddenFields(_site.Html("Contact.aspx", "11111111111111111111111111111111"))
        Dim response = _site.Send("Contact.aspx", "22222222222222222222222222222222", New FormUrlEncodedContent(fields))
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        Assert.Contains("Validation of Anti-XSRF token failed.", response.Content.ReadAsStringAsync().Result)
    End Sub
End Class
