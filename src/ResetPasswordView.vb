' Declares the reset-password view contract and the result enumerations; the view supplies login
' name, ticket, answer and new password, and receives the question and result as text.
Imports System.ComponentModel


    Public Interface IResetPasswordView
        ReadOnly Property LoginName As String
        ReadOnly Property Ticket As String
        ReadOnly Property PasswordResetAnswer As String
        ReadOnly Property NewPassword As String
        Property PasswordResetQuestion As String
        Property ResetPasswordResult As String
    End Interface


''' <summary>
''' Description attributes hold the user-facing messages; Valid has none.
''' </summary>
Public Enum VerifyResetPasswordTicketResult
        Valid
        <Description("The supplied ticket is expired. Please start the password reset process again.")>
        Expired
        <Description("The supplied ticket is invalid. Please start the password reset process again.")>
        Invalid
    End Enum

    ''' <summary>
    ''' Each member carries a Description with its user-facing message.
    ''' </summary>
    Public Enum ResetPasswordResult
        <Description("The password was reset successfully.")>
        Success
        <Description("Invalid password reset ticket.")>
        InvalidTicket
        <Description("The password reset answer was incorrect.")>
        IncorrectAnswer
        <Description("The new password does not meet requirements.")>
        InvalidPassword
    End Enum
