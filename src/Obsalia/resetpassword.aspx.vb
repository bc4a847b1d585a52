''' <summary>
''' Password reset, for Obsalia/resetpassword.aspx and CydeTec/resetpassword.aspx: without a token
''' it asks for the login name and mails a ticket; with ?token= it asks the security question and
''' takes the answer and the new password.
''' </summary>
Public Class ResetPasswordPage
    Inherits UI.BasePage
    Implements IResetPasswordView

    Protected AskPanel, AnswerPanel As Panel
    Protected LoginNameBox, AnswerBox, NewPasswordBox As TextBox
    Protected Question, Status As Label

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        ' The name comes from the requested path, so the same class logs a different page name for
        ' each .aspx that uses it.
        Diagnostics.CurrentContext.PageName = Request.AppRelativeCurrentExecutionFilePath
        MyBase.OnInit(e)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' A token in the query string switches the page from asking for the login name to the
        ' answer and new password form.
        If Not String.IsNullOrEmpty(Ticket) Then
            AskPanel.Visible = False
            If Not IsPostBack Then
                ' The presenter fills Question through the PasswordResetQuestion setter; if it
                ' comes back empty, the ticket was not accepted, so the answer form stays hidden
                ' and the Invalid description is shown instead.
                Call New ResetPasswordPresenter(Me).GetPasswordResetQuestion()
                AnswerPanel.Visible = Question.Text.Length > 0
                If Question.Text.Length = 0 Then Status.Text = EnumExtension.GetDescription(VerifyResetPasswordTicketResult.Invalid)
            End If
        End If
    End Sub

    Protected Sub Send_Click(ByVal sender As Object, ByVal e As EventArgs)
        Call New ResetPasswordPresenter(Me).SendPasswordResetTicket()
        ' The same message is shown whatever the presenter found, so the page does not say whether
        ' the login name exists.
        Status.Text = "If an account exists for that address, we have sent it a link to reset the password."
    End Sub

    Protected Sub Reset_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The presenter shows its outcome through ResetPasswordResult, which writes it to Status.
        Call New ResetPasswordPresenter(Me).ResetPassword()
    End Sub

    Public ReadOnly Property LoginName As String Implements IResetPasswordView.LoginName
        Get
            Return LoginNameBox.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property Ticket As String Implements IResetPasswordView.Ticket
        Get
            Return Request.QueryString("token")
        End Get
    End Property

    Public ReadOnly Property PasswordResetAnswer As String Implements IResetPasswordView.PasswordResetAnswer
        Get
            Return AnswerBox.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property NewPassword As String Implements IResetPasswordView.NewPassword
        Get
            ' The password is not trimmed, unlike the login name and the answer, so leading and
            ' trailing spaces are part of it.
            Return NewPasswordBox.Text
        End Get
    End Property

    Public Property PasswordResetQuestion As String Implements IResetPasswordView.PasswordResetQuestion
        Get
            Return Question.Text
        End Get
        Set(ByVal value As String)
            Question.Text = value
        End Set
    End Property

    Public Property ResetPasswordResult As String Implements IResetPasswordView.ResetPasswordResult
        Get
            Return Status.Text
        End Get
        Set(ByVal value As String)
            Status.Text = value
        End Set
    End Property

End Class
