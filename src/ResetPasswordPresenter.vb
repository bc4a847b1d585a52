''' <summary>
''' Relays view inputs to the shared methods of ResetPasswordModel and writes the question and
''' result text back; sending a ticket sets nothing on the view, while the two later calls both read
''' its Ticket.
''' </summary>
Public Class ResetPasswordPresenter

    Private _view As IResetPasswordView


    Public Sub New(ByVal view As IResetPasswordView)
        _view = view

    End Sub

    Public Sub SendPasswordResetTicket()
        ResetPasswordModel.SendPasswordResetTicket(_view.LoginName)

    End Sub

    Public Sub GetPasswordResetQuestion()
        _view.PasswordResetQuestion = ResetPasswordModel.GetPasswordResetQuestion(_view.Ticket)

    End Sub

    Public Sub ResetPassword()
        _view.ResetPasswordResult = ResetPasswordModel.ResetPassword(_view.Ticket, _view.PasswordResetAnswer, _view.NewPassword)
    End Sub
End Class
