Imports System.Text.RegularExpressions

''' <summary>The error mail that the site's Application_Error sends.</summary>
Public Class ErrorMailTests

    <Fact>
    Public Sub ErrorMailListsTraceNewestFirstAndMasksCredentials()
        ' The request carries a session cookie, a Basic credential and a user agent with markup,
        ' so the mail's dump of server variables can be checked for both masking and HTML
        ' encoding.
        TestRequest.Begin("http://localhost/Obsalia/Step1.aspx", New Dictionary(Of String, String) From {
            {"Cookie", "ASP.NET_SessionId=secret-session"}, {"Authorization", "Basic c2VjcmV0OnBhc3M="}, {"User-Agent", "TraceTest/1.0 <i>agent</i>"}})
        ' A fresh GUID in the newest trace entry lets Mails pick out only this test's message from
        ' the shared mail folder.
        Dim marker As String = Guid.NewGuid().ToString("N")
        Diagnostics.CurrentContext.PageName = "Obsalia/Step1.aspx"
        Diagnostics.CurrentContext.AddTraceInfo("Step1Presenter", "GetPromotions", "groupTypeID=2")
        Diagnostics.CurrentContext.AddTraceInfo("SubmissionModel", "GetPromotions", "tireBrand=1<i>typed</i>")
        Diagnostics.CurrentContext.AddTraceInfo("SubmissionModel", "dal.Garromex__Web_SubPromotion_GetItemsByIDs", marker)
        Diagnostics.CurrentContext.SendErrorEmail(New InvalidOperationException("The promotion <i>list</i> failed."))

        Dim text As String = TestRequest.Mails(marker).Single()
        Assert.Contains("Error on page: Obsalia/Step1.aspx", text)
        Assert.Contains("The promotion &lt;i&gt;list&lt;/i&gt; failed.", text)
        ' The marker was added last and tireBrand second, so the trace listed newest first must
        ' show marker, then tireBrand, then groupTypeID.
        Dim newest As Integer = text.IndexOf(marker)
        Dim middle As Integer = text.IndexOf("tireBrand=1")
        Dim oldest As Integer = text.IndexOf("groupTypeID=2")
        Assert.True(newest < middle AndAlso middle < oldest)
        Assert.Contains("HTTP_COOKIE: [removed]", text)
        Assert.Contains("HTTP_AUTHORIZATION: [removed]", text)
        Assert.Contains("HTTP_USER_AGENT: TraceTest/1.0 &lt;i&gt;agent&lt;/i&gt;", text)
        Assert.Contains("tireBrand=1&lt;i&gt;typed&lt;/i&gt;", text)
        ' No raw markup may survive anywhere: the exception message, the header and the trace
        ' values all have to come out encoded.
        Assert.DoesNotContain("<i>", text)
        Assert.DoesNotContain("secret-session", text)
        Assert.DoesNotContain("c2VjcmV0OnBhc3M=", text)
    End Sub

End Class
