''' <summary>
''' Sets HttpContext.Current as a request to the site would have it, with src/ as the application's
''' root, so the site's own web.config and files serve the code under test.
''' </summary>
Public Module TestRequest

    Public ReadOnly SiteRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "src")) & Path.DirectorySeparatorChar

    Public Function Begin(Optional ByVal url As String = "http://localhost/default.aspx") As HttpContext
        AppDomain.CurrentDomain.SetData(".appPath", SiteRoot)
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        AppDomain.CurrentDomain.SetData(".appId", "MinoLixWeb")
        AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes")
        AppDomain.CurrentDomain.SetData(".hostingVirtualPath", "/")
        AppDomain.CurrentDomain.SetData(".hostingInstallDir", Path.GetDirectoryName(GetType(Object).Assembly.Location))
        Dim uri As New Uri(url)
        Dim request As New HttpRequest(uri.AbsolutePath.TrimStart("/"c), url, uri.Query.TrimStart("?"c))
        HttpContext.Current = New HttpContext(request, New HttpResponse(New StringWriter()))
        Return HttpContext.Current
    End Function

End Module
