Namespace Global.DAL.Linq

    ''' <summary>
    ''' Mono's System.Data.Entity ships without its embedded resources (the CSDL, SSDL and MSL
    ''' schemas and the SQL Server provider manifest), so loading this model fails there. The
    ''' EntityFramework 6 package holds the same resources under the same names: the runtime asks
    ''' ResourceResolve for a resource an assembly lacks, and this hands those on.
    ''' </summary>
    Partial Public Class MembershipEntities

        Shared Sub New()
            AddHandler AppDomain.CurrentDomain.ResourceResolve, AddressOf ResolveEntityResource
        End Sub

        Private Shared Function ResolveEntityResource(ByVal sender As Object, ByVal args As ResolveEventArgs) As Reflection.Assembly
            If Not args.Name.StartsWith("System.Data.Resources.") Then Return Nothing
            For Each name As String In {"EntityFramework", "EntityFramework.SqlServer"}
                Dim candidate As Reflection.Assembly = Reflection.Assembly.Load(name & ", Version=6.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
                If candidate.GetManifestResourceNames().Contains(args.Name) Then Return candidate
            Next
            Return Nothing
        End Function

    End Class

End Namespace
