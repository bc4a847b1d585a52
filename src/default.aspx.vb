Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

''' <summary>
''' Sign-in: checks the e-mail and password through MembershipPresenter.ExecuteUserLogin and goes on
''' to the dashboard on success.
''' </summary>
Public Class DefaultPage
    Inherits UI.BasePage
    Implements IMembershipView

    Protected LoginName As TextBox
    Protected Password As TextBox
    Protected Status As Label

    Private result As UserLogin

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        ' A fixed name is used for the page's diagnostics.
        Diagnostics.CurrentContext.PageName = "default.aspx"
        MyBase.OnInit(e)
    End Sub

    Protected Sub SignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The presenter returns the outcome through LoginResult, which fills result before the
        ' Select reads it; the login name is trimmed, but the password is sent as typed.
        Call New MembershipPresenter(Me).ExecuteUserLogin(New UserLogin With {.LoginName = LoginName.Text.Trim(), .Password = Password.Text})
        Select Case result.LoginStatus
            Case UserLogin.Status.LoginSuccessful
                ' Redirect ends the request, so nothing after it runs on success.
                Response.Redirect("~/Obsalia/Dashboard.aspx")
            Case UserLogin.Status.AccountLocked
                Status.Text = "Your account is locked. Please try again later or reset your password."
            ' Every other status, such as an unknown name or a wrong password, gets the same
            ' message.
            Case Else
                Status.Text = "The e-mail address or password is not correct."
        End Select
    End Sub

    Private WriteOnly Property LoginResult As UserLogin Implements IMembershipView.LoginResult
        Set(ByVal value As UserLogin)
            result = value
        End Set
    End Property

    ''' <summary>
    ''' Setters with an empty body take values that the presenter pushes but the page does not use.
    ''' </summary>
    Private WriteOnly Property LoginUserInformation As UserInformation Implements IMembershipView.LoginUserInformation
        Set(ByVal value As UserInformation)
        End Set
    End Property

    Private WriteOnly Property IsExistingUser As Boolean Implements IMembershipView.IsExistingUser
        Set(ByVal value As Boolean)
        End Set
    End Property

End Class
