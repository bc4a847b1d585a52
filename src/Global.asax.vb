''' <summary>
''' The site's application class: an unhandled error is mailed with the request's trace.
''' </summary>
Public Class GlobalApplication
    Inherits HttpApplication

    Protected Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        Dim lastError As Exception = Server.GetLastError()
        If lastError IsNot Nothing Then Diagnostics.CurrentContext.SendErrorEmail(lastError)
    End Sub

End Class
