Imports System.Text.RegularExpressions

''' <summary>
''' Sets HttpContext.Current as a request to the site would have it, with src/ as the application's
''' root, so the site's own web.config and files serve the code under test.
''' </summary>
Public Module TestRequest

    Public ReadOnly SiteRoot As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "src")) & Path.DirectorySeparatorChar

    Public Function Begin(Optional ByVal url As String = "http://localhost/default.aspx", Optional ByVal headers As Dictionary(Of String, String) = Nothing) As HttpContext
        AppDomain.CurrentDomain.SetData(".appPath", SiteRoot)
        AppDomain.CurrentDomain.SetData("DataDirectory", Path.Combine(SiteRoot, "App_Data"))
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        AppDomain.CurrentDomain.SetData(".appId", "MinoLixWeb")
        AppDomain.CurrentDomain.SetData(".:!MonoAspNetHostedApp!:.", "yes")
        AppDomain.CurrentDomain.SetData(".hostingVirtualPath", "/")
        AppDomain.CurrentDomain.SetData(".hostingInstallDir", Path.GetDirectoryName(GetType(Object).Assembly.Location))
        GetType(HttpContext).Assembly.GetType("System.Web.Compilation.AppCodeCompiler") _
            .GetField("DefaultAppCodeAssemblyName", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public) _
            .SetValue(Nothing, GetType(TestRequest).Assembly.GetName().Name)
        Dim uri As New Uri(url)
        HttpContext.Current = New HttpContext(New TestWorkerRequest(uri.AbsolutePath.TrimStart("/"c), uri.Query.TrimStart("?"c), If(headers, New Dictionary(Of String, String))))
        Return HttpContext.Current
    End Function

    ''' <summary>The site's mails (src/App_Data/Mail/new) that contain the text, quoted-printable decoded.</summary>
    Public Function Mails(ByVal containing As String) As List(Of String)
        Return Directory.GetFiles(Path.Combine(SiteRoot, "App_Data", "Mail", "new")).Select(Function(f) File.ReadAllText(f)) _
            .Where(Function(text) text.Contains(containing)) _
            .Select(Function(text) Regex.Replace(Regex.Replace(text, "=\r?\n", ""), "=([0-9A-F]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)))).ToList()
    End Function

    ''' <summary>The host's side of a request to the site, with src/ as the application's root.</summary>
    Private Class TestWorkerRequest
        Inherits Hosting.SimpleWorkerRequest

        Private ReadOnly headers As Dictionary(Of String, String)

        Public Sub New(ByVal page As String, ByVal query As String, ByVal headers As Dictionary(Of String, String))
            MyBase.New("/", SiteRoot, page, query, New StringWriter())
            Me.headers = headers
        End Sub

        Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
            Dim value As String = Nothing
            headers.TryGetValue(GetKnownRequestHeaderName(index), value)
            Return value
        End Function

        Public Overrides Function MapPath(ByVal virtualPath As String) As String
            Return Path.Combine(SiteRoot, virtualPath.TrimStart("~"c, "/"c).Replace("/"c, Path.DirectorySeparatorChar))
        End Function
    End Class

End Module

Namespace Global
    ''' <summary>
    ''' The global ProfileCommon that Mono's ASP.NET build generates for the site from
    ''' &lt;profile inherits="MinoLix.Web.ProfileCommon, MinoLixWeb"&gt;; TestRequest names its
    ''' assembly as the host's App_Code assembly, where ProfileBase.Create looks for it.
    ''' </summary>
    Public Class ProfileCommon
        Inherits MinoLix.Web.ProfileCommon
    End Class
End Namespace
