Public Module BundleConfig
    ''' <summary>
    ''' Registers the site's style bundle, which Site.Master renders in its head.
    ''' </summary>
    Public Sub RegisterBundles(ByVal bundles As BundleCollection)
        bundles.Add(New StyleBundle("~/Content/css").Include("~/Content/Site.css"))
    End Sub
End Module
