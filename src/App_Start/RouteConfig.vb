Public Module RouteConfig
    ''' <summary>
    ''' Serves each page but the home page at a URL without its .aspx extension.
    ''' </summary>
    Public Sub RegisterRoutes(ByVal routes As RouteCollection)
        routes.MapPageRoute("Contact", "Contact", "~/Contact.aspx")
        routes.MapPageRoute("carupload", "carupload", "~/carupload.aspx")
        routes.MapPageRoute("confirmation", "confirmation", "~/confirmation.aspx")
    End Sub
End Module
