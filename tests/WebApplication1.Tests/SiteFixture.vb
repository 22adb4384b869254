''' <summary>
''' Starts the site with the README's start command on free ports, and stops it when the tests end.
''' </summary>
Public Class SiteFixture
    Implements IDisposable

    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", ".."))
    Private ReadOnly _site As Process
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.UseCookies = False, .AllowAutoRedirect = False})

    Public Sub New()
        Dim start As New ProcessStartInfo("bash", "start.sh") With {.WorkingDirectory = Root, .UseShellExecute = False}
        start.EnvironmentVariables("PORT") = FreePort().ToString()
        start.EnvironmentVariables("FCGI_PORT") = FreePort().ToString()
        _client.BaseAddress = New Uri("http://127.0.0.1:" & start.EnvironmentVariables("PORT") & "/")
        _site = Process.Start(start)
        Dim deadline = DateTime.Now.AddMinutes(3)
        Do Until DateTime.Now > deadline OrElse _site.HasExited
            Threading.Thread.Sleep(1000)
            Try
                If Send("", Nothing).IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
        Loop
        Dispose()
        Throw New InvalidOperationException("The site did not start.")
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ''' <summary>
    ''' GETs a path, or POSTs the content to it, with the given anti-XSRF cookie (none if Nothing).
    ''' </summary>
    Public Function Send(ByVal url As String, ByVal token As String, Optional ByVal content As HttpContent = Nothing) As HttpResponseMessage
        Dim request As New HttpRequestMessage(If(content Is Nothing, HttpMethod.Get, HttpMethod.Post), url) With {.Content = content}
        If token IsNot Nothing Then request.Headers.Add("Cookie", "__AntiXsrfToken=" & token)
        Return _client.SendAsync(request).Result
    End Function

    Public Function Html(ByVal url As String, Optional ByVal token As String = Nothing) As String
        Return Send(url, token).Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' The page's hidden fields, such as __VIEWSTATE, to post it back.
    ''' </summary>
    Public Shared Function HiddenFields(ByVal html As String) As Dictionary(Of String, String)
        Return Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""").Cast(Of Match)().
            ToDictionary(Function(m) m.Groups(1).Value, Function(m) m.Groups(2).Value)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' SIGTERM lets the start command stop the servers it started.
        Process.Start("kill", _site.Id.ToString()).WaitForExit()
        _site.WaitForExit()
    End Sub
End Class
