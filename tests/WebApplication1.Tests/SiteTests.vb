''' <summary>
''' Runs every test against one site process that the class fixture starts once and shares, and each
''' request is made through its Send or Html helpers. The tests check that pages render through the
''' master page and style bundle, that the anti-XSRF cookie is issued only when needed, and that a
''' postback fails when its token differs from the view state's. They also check that an upload
''' stores the car row and picture, then removes both.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of SiteFixture)

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub HomePageRendersThroughTheMasterWithTheStyleBundle()
        Dim html = _site.Html("")
        ' The bundle link carries a version query, and the group drops the leading slash so the
        ' bundle can be fetched relative to the client's base address.
        Dim bundle = Regex.Match(html, "<link href=""/(Content/css\?v=[^""]+)"" rel=""stylesheet""")
        Assert.True(bundle.Success, html)
        Assert.Contains("body{", _site.Html(bundle.Groups(1).Value))
        Assert.Contains("<p class=""site-title"">Car Club</p>", html)
        Assert.Contains("<h1>Welcome to the Car Club</h1>", html)
        Assert.Contains("<a href=""carupload"">upload your car</a>", html)
    End Sub

    ''' <summary>
    ''' Both URLs should reach the same page, the bare one through the Contact route.
    ''' </summary>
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
        ' When there is no Set-Cookie header, cookies stays Nothing, so the empty array makes the
        ' count zero instead of failing.
        Dim tokenCookies = If(cookies, {}).Where(Function(c) Regex.IsMatch(c, "^__AntiXsrfToken=[0-9a-f]{32};"))
        Assert.Equal(If(isSet, 1, 0), tokenCookies.Count())
    End Sub

    <Fact>
    Public Sub PostbackWithAnotherTokenThanItsViewStateFails()
        ' The view state is issued under token 1 and then posted back with a token 2 cookie, so
        ' the expected result is a 500 error with the validation message.
        Dim fields = SiteFixture.HiddenFields(_site.Html("Contact.aspx", "11111111111111111111111111111111"))
        Dim response = _site.Send("Contact.aspx", "22222222222222222222222222222222", New FormUrlEncodedContent(fields))
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        Assert.Contains("Validation of Anti-XSRF token failed.", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Theory, InlineData(True), InlineData(False)>
    Public Sub UploadStoresTheCarAndItsPicture(ByVal withPicture As Boolean)
        ' The GET and the POST send the same token cookie, so the view state matches and the
        ' upload is accepted.
        Const Token As String = "33333333333333333333333333333333"
        ' A fresh GUID in the make makes the row unique, so the query finds only this run's row
        ' and the delete removes only it.
        Dim typed As String() = {"Make " & Guid.NewGuid().ToString(), "Escort", "1972", "1.3", "FR", "UK", "57", "A rally winner."}
        Dim names As String() = {"carmake", "model", "age", "engine", "layout", "origin", "bhp", "description"}
        Dim picture As Byte() = {&HFF, &HD8, &HFF, 1, 2, 3}
        Dim form As New MultipartFormDataContent()
        ' The hidden fields from the GET carry the view state, and the ctl00$MainContent$ prefix
        ' of the field names comes from the master's content placeholder.
        For Each field In SiteFixture.HiddenFields(_site.Html("carupload", Token))
            form.Add(New StringContent(field.Value), field.Key)
        Next
        For i = 0 To names.Length - 1
            form.Add(New StringContent(typed(i)), "ctl00$MainContent$tb_" & names(i))
        Next
        If withPicture Then form.Add(New ByteArrayContent(picture), "ctl00$MainContent$f_Picture", "car.jpg")
        form.Add(New StringContent("Upload"), "ctl00$MainContent$Button1")

        Dim response = _site.Send("carupload", Token, form)

        Dim row As New List(Of String)
        ' The .accdb file is read directly as SQLite, which is what the OleDb classes write to.
        Using database As New SqliteConnection("Data Source=" & Path.Combine(SiteFixture.Root, "src", "App_Data", "CarData.accdb"))
            database.Open()
            Using command As New SqliteCommand("SELECT * FROM carclub WHERE [Car Make] = @make", database)
                command.Parameters.AddWithValue("@make", typed(0))
                Using reader = command.ExecuteReader()
                    While reader.Read()
                        ' TryCast turns any non-string value, such as a null column, into Nothing,
                        ' which the no-picture case checks.
                        row.AddRange(Enumerable.Range(0, reader.FieldCount).Select(Function(c) TryCast(reader.GetValue(c), String)))
                    End While
                End Using
                ' The row is deleted before any assertion runs, so a failing check still leaves
                ' the table clean.
                command.CommandText = "DELETE FROM carclub WHERE [Car Make] = @make"
                command.ExecuteNonQuery()
            End Using
        End Using
        ' The site must have closed its connection: no process still holds the database open.
        Dim holders = Process.Start(New ProcessStartInfo("bash", "-c ""find /proc/[0-9]*/fd -lname '*/CarData.accdb' 2>/dev/null""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The find command prints every open descriptor that links to the file, so empty output
        ' means none is left open.
        Assert.Equal("", holders.StandardOutput.ReadToEnd())
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/confirmation.aspx", response.Headers.Location.OriginalString)
        ' The first eight columns must equal the typed values in form order.
        Assert.Equal(typed, row.Take(8))
        If withPicture Then
            Assert.Matches("^Pictures/[0-9a-f-]{36}\.jpg$", row(8))
            Dim saved = Path.Combine(SiteFixture.Root, "src", row(8))
            Assert.Equal(picture, File.ReadAllBytes(saved))
            File.Delete(saved)
        Else
            Assert.Null(row(8))
        End If
    End Sub

    <Fact>
    Public Sub ConfirmationPageLinksBackToTheForm()
        ' The link must point to the extensionless route URL of the upload form.
        Assert.Matches("<a id=""ctl00_MainContent_HyperLink1"" href=""carupload"">", _site.Html("confirmation"))
    End Sub
End Class
