Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' The pages as a browser uses them, on the site that scripts/start-site serves on 127.0.0.1.
''' </summary>
Public Class PageTests

    ''' <summary>A browser: keeps cookies, follows redirects and posts a page's form back.</summary>
    Private Class Browser
        ''' <summary>
        ''' One container for every request this browser makes, so session and sign-in cookies carry
        ''' over between Get and Post.
        ''' </summary>
        Private ReadOnly cookies As New CookieContainer()
        ''' <summary>
        ''' Url is the address after any redirects, so tests can check where a post landed.
        ''' </summary>
        Public Url As String
        Public Html As String
        ''' <summary>The Host header to send, when not the server's own.</summary>
        Public Host As String

        Public Function [Get](ByVal path As String) As Browser
            Return Send(WebRequest.Create("http://127.0.0.1" & path), Nothing)
        End Function

        ''' <summary>Posts the current page's form with its hidden fields and the given values.</summary>
        Public Function Post(ByVal values As Dictionary(Of String, String)) As Browser
            Dim form As New Dictionary(Of String, String)
            ' Gathers ASP.NET's hidden double-underscore fields, such as view state and event
            ' validation, so the postback is accepted; the pattern relies on the exact attribute
            ' order name, id, value.
            For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(__\w+)"" id=""__\w+"" value=""([^""]*)""")
                form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
            Next
            For Each pair In values
                ' Given values are set after the hidden fields, so they override any field with
                ' the same name.
                form(pair.Key) = pair.Value
            Next
            ' Only values are percent-encoded, not keys, and the form goes back to the current
            ' Url.
            Return Send(WebRequest.Create(Url), String.Join("&", form.Select(Function(p) p.Key & "=" & Uri.EscapeDataString(p.Value))))
        End Function

        Private Function Send(ByVal request As HttpWebRequest, ByVal body As String) As Browser
            request.CookieContainer = cookies
            ' Overriding the Host header lets a test see which host the site puts into the links
            ' it mails.
            If Host IsNot Nothing Then request.Host = Host
            If body IsNot Nothing Then
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                Using writer As New StreamWriter(request.GetRequestStream())
                    writer.Write(body)
                End Using
            End If
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                ' HttpWebRequest follows redirects by default, so ResponseUri is the final page.
                Url = response.ResponseUri.ToString()
                Using reader As New StreamReader(response.GetResponseStream())
                    Html = reader.ReadToEnd()
                End Using
            End Using
            Return Me
        End Function

        Public Function Label(ByVal id As String) As String
            ' Finds a span by exact id and returns its inner HTML undecoded; a missing label gives
            ' an empty string.
            Return Regex.Match(Html, "<span id=""" & id & """>(.*?)</span>").Groups(1).Value
        End Function
    End Class

    Private Shared Function Register(ByVal browser As Browser, ByVal email As String) As Browser
        ' The Save entry names the button, which ASP.NET needs in the post to raise that button's
        ' click.
        Return browser.Get("/Obsalia/Register.aspx").Post(New Dictionary(Of String, String) From {
            {"FirstName", "Ana"}, {"LastName", "Lee"}, {"EmailAddress", email}, {"Password", "Tires!2026"},
            {"SecurityQuestion", "First car?"}, {"SecurityQuestionAnswer", "Civic"}, {"Address", "100 Main Street"},
            {"City", "Springfield"}, {"State", "IL"}, {"Zip", "62701"}, {"Phone", "2175550100"}, {"Save", "Save"}})
    End Function

    <Fact>
    Public Sub RegisterSignInAndSignedInPages()
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        ' A new registration signs the user in and ends on the dashboard.
        Assert.EndsWith("/Obsalia/Dashboard.aspx", Register(New Browser(), email).Url)
        Dim again As Browser = New Browser().Get("/Obsalia/Register.aspx").Post(New Dictionary(Of String, String) From {
            {"FirstName", "Bob"}, {"EmailAddress", email}, {"Password", "Other#Pass1"}, {"Save", "Save"}})
        ' A second registration with the same address stays on the register page with the
        ' duplicate-account message.
        Assert.EndsWith("/Obsalia/Register.aspx", again.Url)
        Assert.Equal("An account already exists for this e-mail address. Please sign in, or reset your password.", again.Label("Status"))
        Dim failed As Browser = New Browser().Get("/Obsalia/Register.aspx").Post(New Dictionary(Of String, String) From {
            {"FirstName", "Bob"}, {"EmailAddress", Guid.NewGuid().ToString("N") & "@example.com"}, {"Password", ""}, {"Save", "Save"}})
        Assert.Equal(AppGlobal.GetMembershipCreateStatusMessage(MembershipCreateStatus.InvalidPassword), failed.Label("Status"))

        Dim visitor As New Browser()
        ' An anonymous request for step 1 is redirected to the sign-in page with ReturnUrl, and
        ' the visitor's next posts go to that page.
        Assert.Contains("/default.aspx?ReturnUrl=", visitor.Get("/Obsalia/Step1.aspx").Url)
        visitor.Post(New Dictionary(Of String, String) From {{"LoginName", email}, {"Password", "wrong!pass"}, {"SignIn", "Sign in"}})
        Assert.Equal("The e-mail address or password is not correct.", visitor.Label("Status"))
        visitor.Post(New Dictionary(Of String, String) From {{"LoginName", email}, {"Password", "Tires!2026"}, {"SignIn", "Sign in"}})
        Assert.EndsWith("/Obsalia/Dashboard.aspx", visitor.Url)
        ' Once signed in, the register page shows the stored first name.
        Assert.Contains("value=""Ana""", visitor.Get("/Obsalia/Register.aspx").Html)
        Assert.Contains("Obsalia Youth Soccer $50 Rebate", visitor.Get("/Obsalia/Step1.aspx?cart=0").Html)
        Assert.Contains("Find a mail-in claim", visitor.Get("/Obsalia/MailIn.aspx").Html)
    End Sub

    <Fact>
    Public Sub ResetLinkFromTheMail()
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        Register(New Browser(), email)
        Dim visitor As New Browser() With {.Host = "forged.example"}
        visitor.Get("/CydeTec/resetpassword.aspx").Post(New Dictionary(Of String, String) From {{"LoginNameBox", email}, {"Send", "Send"}})
        visitor.Host = Nothing
        Dim mail As String = TestRequest.Mails(email).Last()
        Dim token As String = Regex.Match(mail, "http://127\.0\.0\.1/CydeTec/resetpassword\.aspx\?token=([\w-]+)").Groups(1).Value
        visitor.Get("/CydeTec/resetpassword.aspx?token=" & token)
        Assert.Contains("First car?", visitor.Html)
        visitor.Post(New Dictionary(Of String, String) From {{"AnswerBox", "Civic"}, {"NewPasswordBox", "Brand#New1"}, {"Reset", "Reset"}})
        Assert.Equal("The password was reset successfully.", visitor.Label("Status"))
    End Sub

End Class
