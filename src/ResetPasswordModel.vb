''' <summary>
''' Offers three shared calls for resetting a password by ticket, security answer and new password.
''' Each passes its arguments directly to MembershipExtensions and returns that result unchanged.
''' </summary>
Public Class ResetPasswordModel

  Public Shared Sub SendPasswordResetTicket(ByVal loginName As String)
    MembershipExtensions.SendPasswordResetTicket(loginName)
  End Sub
  Public Shared Function GetPasswordResetQuestion(ByVal ticket As String) As String
    Return MembershipExtensions.GetPasswordResetQuestion(ticket)
  End Function
  Public Shared Function ResetPassword(ByVal ticket As String, ByVal passwordResetAnswer As String, ByVal newPassword As String) As String
    Return MembershipExtensions.ResetPassword(ticket, passwordResetAnswer, newPassword)
  End Function
End Class
