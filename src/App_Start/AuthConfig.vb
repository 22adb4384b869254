Public Module AuthConfig
    Public Sub RegisterOpenAuth()
        ' The site has no login page and the external-login package is not available, so no login client is registered.
    End Sub
End Module
