Imports System.Web.UI.WebControls
Imports System.Net.Mail
Imports System.Collections.Specialized
Imports System.Web.Security
Imports System.Web
Imports Microsoft.Security.Application

Public Class Email

    ''' <summary>
    ''' Returns True only once SmtpClient.Send completes. Any exception inside the Try, including a
    ''' failed send, yields False with no detail.
    ''' </summary>
    Public Shared Function SendResetPasswordEmail(ByVal user As MembershipUser, ByVal ticket As String) As Boolean
        Dim maildef As New MailDefinition()
        Dim msg As New MailMessage()
        Dim c As New Control()
        Dim sender As New SmtpClient()
        Dim profile As New ProfileCommon()
        ' These lines run outside the Try. If the named provider is not configured, this throws to
        ' the caller instead of returning False. An unknown user gives Nothing and fails inside
        ' the Try.
        Dim membershipProvider As MembershipProvider = System.Web.Security.Membership.Providers("ObsaliaCRC_MembershipProvider_Admin")
        Dim u As MembershipUser = membershipProvider.GetUser(user.UserName, False)

        Try
            profile = profile.Create(u.UserName)
            msg.From = New MailAddress("contact@fulfillment.example")
            msg.To.Add(New MailAddress(user.UserName, profile.FirstName + " " + profile.LastName))

            Dim httpMode As String
            If HttpContext.Current.Request.IsSecureConnection() Then
                httpMode = "https"
            Else
                httpMode = "http"
            End If

            Dim urlprefix As String = String.Empty

            maildef.From = "contact@fulfillment.example"

            ' The whole request URL is matched, lowercased, so "obsalia" anywhere in it,
            ' including the query string, selects this branding.
            If (HttpContext.Current.Request.Url.ToString.ToLower().Contains("obsalia")) Then
                msg.Subject = "Obsalia Fulfillment Center - Reset Password"
                maildef.Subject = "Obsalia Fulfillment Center - Reset Password"
                maildef.BodyFileName = "~/Obsalia/Email/PasswordReset.htm"
                urlprefix = "Obsalia/"
            Else
                msg.Subject = "CydeTec Fulfillment Center - Password Information"
                maildef.Subject = "CydeTec Fulfillment Center - Password Information"
                maildef.BodyFileName = "~/CydeTec/Email/PasswordReset.htm"
                urlprefix = "CydeTec/"
            End If

            ' "mobile/" is prepended after the brand is chosen, e.g.
            ' "mobile/CydeTec/resetpassword.aspx?token=...".
            If HttpContext.Current.Request.Url.ToString.ToLower().Contains("mobile") Then
                urlprefix = "mobile/" & urlprefix
            End If

            maildef.IsBodyHtml = True
            Dim replacements As ListDictionary = New ListDictionary()
            ' The key must match the placeholder text in the template file exactly. The host is the
            ' site's own (AppSettings WebsiteHost), not the request's Host header, and carries no
            ' port, so the link always uses the default port for the scheme.
            replacements.Add("<% resetlink %>", Encoder.HtmlEncode(httpMode + "://" + ConfigurationManager.AppSettings("WebsiteHost") + "/" + urlprefix + "resetpassword.aspx?token=" + ticket))
            ' The bare Control is the owner that resolves the "~/" BodyFileName. Only the body is
            ' used; From, To and Subject come from msg above.
            Dim bodymsg As MailMessage = maildef.CreateMailMessage(user.UserName, replacements, c)
            ' msg has no plain Body; the HTML reaches the recipient only as this alternate view.
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(bodymsg.Body, Nothing, "text/html")
            msg.AlternateViews.Add(htmlView)
            sender.Send(msg)

            sender.Dispose()
            msg.Dispose()

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

End Class
