Imports System.Web.Optimization
Imports System.Web.Routing

Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>
    ''' Runs once per application start, so bundles, logins and routes are registered before any
    ''' request is served.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs on application startup
        BundleConfig.RegisterBundles(BundleTable.Bundles)
        AuthConfig.RegisterOpenAuth()
        RouteConfig.RegisterRoutes(RouteTable.Routes)
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs at the beginning of each request
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs upon authentication
    End Sub

    ''' <summary>
    ''' Left empty, so unhandled errors get ASP.NET's default error handling.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs when an unhandled error occurs
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Code that runs on application shutdown
    End Sub

End Class
