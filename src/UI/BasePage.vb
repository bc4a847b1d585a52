Imports System.Web
Imports System.Web.UI
Imports System.Web.Configuration
Imports System.Web.Security

Namespace UI
''' <summary>
''' Base for pages that keep the session stable, tie view state to the session and sign users out
''' during maintenance.
''' </summary>
Public Class BasePage
    Inherits System.Web.UI.Page

    Protected Overrides Sub OnInit(e As EventArgs)
        If Session.IsNewSession Then
            ' Until something is stored, ASP.NET can issue a new session ID on each request.
            ' ViewStateUserKey below depends on that ID staying the same.
            Session("ForceSession") = DateTime.Now 'force the session cookie to be sent to the browser
        End If
        If Context IsNot Nothing AndAlso Context.Session IsNot Nothing Then
            If HttpContext.Current.User.Identity.IsAuthenticated Then
                ' View state posted from another session then fails validation. This applies only
                ' to authenticated users.
                Me.ViewStateUserKey = Session.SessionID
            End If
        End If
        'If the page has viewstate but we are passing in the viewstate in query string then then we throw an exception.
        If (Me.Page.EnableViewState AndAlso Not String.IsNullOrEmpty(Me.Page.Request.QueryString("__VIEWSTATE"))) Then
            Throw New ApplicationException("Viewstate existed, but not on the form.")
        End If
        ' The key is set before the base OnInit, ahead of view state loading.
        MyBase.OnInit(e)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)

        'Check if authenticated and the web config flag is set as 'Y'
        If (HttpContext.Current.Request.IsAuthenticated AndAlso System.Web.Configuration.WebConfigurationManager.AppSettings.Item("MaintenanceFlag") = "Y") Then
            FormsAuthentication.SignOut()   'Sign out
            Session.Abandon()               'Destory the session
            HttpContext.Current.Response.Redirect("~/default.aspx") 'Redirect to the landing page
        End If

        MyBase.OnLoad(e)

    End Sub

End Class
End Namespace
