' Stand-in for the AntiXSS library's Microsoft.Security.Application.Encoder, which NuGet does not
' serve here. Only the member that the site calls; it hands on to System.Web's HTML encoder.
Namespace Microsoft.Security.Application

    Public NotInheritable Class Encoder

        Public Shared Function HtmlEncode(ByVal input As String) As String
            Return System.Web.HttpUtility.HtmlEncode(input)
        End Function

    End Class

End Namespace
