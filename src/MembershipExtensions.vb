Imports System
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Text
Imports DAL.Linq
Imports System.Text.RegularExpressions
Imports System.Web.Security

Public Class MembershipExtensions

    ''' <summary>
    ''' Generates a password reset ticket for the user and e-mails a link to the reset password page.
    ''' </summary>
    Friend Shared Sub SendPasswordResetTicket(ByVal loginName As String)
        ' An unknown login returns silently: no ticket is stored and no e-mail is sent.
        Dim user As MembershipUser = Membership.GetUser(loginName)
        If user Is Nothing Then
            Return
        End If
        ' generate a password reset ticket
        Dim ticket As String = GenerateTicket()
        ' create a new membership ticket
        Using entities As New MembershipEntities()
            ' Each request adds a new row, so earlier tickets for the same user stay usable until
            ' they expire or are used.
            Dim t As New PasswordResetTicket()
            t.ApplicationName = Membership.ApplicationName
            t.Username = loginName
            t.CreateDateTime = DateTime.Now
            t.Ticket = ticket

            entities.PasswordResetTickets.AddObject(t)
            ' The ticket is saved before the e-mail goes out, so the link already resolves when
            ' the user opens it.
            entities.SaveChanges()
        End Using

        ' send an email to the user with a link to the reset password page
        Email.SendResetPasswordEmail(user, ticket)

    End Sub

    ''' <summary>
    ''' Resets the password for the specified password reset ticket and deletes the used
    ''' password reset ticket.
    ''' </summary>
    Friend Shared Function ResetPassword(ByVal ticket As String,
                                       ByVal passwordResetAnswer As String,
                                       ByVal newPassword As String) As String
        ' get user based on the supplied password reset ticket
        Dim username As String = Nothing
        ' VerifyPasswordResetTicket leaves username as Nothing unless the result is Valid.
        Dim ticketResult = VerifyPasswordResetTicket(ticket, username)

        If ticketResult <> VerifyResetPasswordTicketResult.Valid Then
            Return "You must resubmit a new request."
        End If

        Dim user As MembershipUser = Membership.GetUser(username)
        If user Is Nothing Then
            Return "You must resubmit a new request."
        End If

        ' The strength check comes before any change to the account, so a rejected password leaves
        ' the user untouched.
        If Not PasswordStrengthIsValid(newPassword) Then
            Return "The password you entered does not meet the complexity requirements."
        End If

        ' generate the password reset password with the given password reset answer.
        ' ResetPassword fails on a locked-out account, so a lockout from before this ticket was
        ' issued is lifted; one that wrong answers to this ticket caused stays.
        Dim issued As DateTime
        Using entities As New MembershipEntities()
            issued = (From x In entities.PasswordResetTickets Where x.Ticket = ticket AndAlso x.ApplicationName = Membership.ApplicationName Select x.CreateDateTime).First()
        End Using
        If user.IsLockedOut AndAlso user.LastLockoutDate < issued Then user.UnlockUser()
        Dim oldPassword As String = Nothing
        Try
            ' ResetPassword the user's old password
            oldPassword = user.ResetPassword(passwordResetAnswer)
        Catch ex As Exception

            ' A wrong answer lands here and the ticket is not deleted, so the user can retry until
            ' it expires or the wrong answers lock the account.
            Return "Please check you entries and try again."
        End Try

        ' change the to the new password
        user.ChangePassword(oldPassword, newPassword)

        ' delete the password reset ticket
        Using entities As New MembershipEntities()
            ' The ticket is deleted only after the password has been changed; if none is found,
            ' nothing else happens.
            Dim usedTicket As PasswordResetTicket = (From x In entities.PasswordResetTickets
                                                    Where x.Ticket = ticket AndAlso
                                                    x.ApplicationName = Membership.ApplicationName
                                                    Select x).FirstOrDefault()

            If usedTicket IsNot Nothing Then
                entities.PasswordResetTickets.DeleteObject(usedTicket)
                entities.SaveChanges()
            End If
        End Using

        Return EnumExtension.GetDescription(ResetPasswordResult.Success)
    End Function

    Friend Shared Function GetPasswordResetQuestion(ByVal ticket As String) As String
        Dim username As String = Nothing
        ' Invalid, expired and unknown-user cases all return an empty string, so the caller cannot
        ' tell them apart.
        Dim ticketResult As VerifyResetPasswordTicketResult = VerifyPasswordResetTicket(ticket, username)
        If ticketResult <> VerifyResetPasswordTicketResult.Valid Then
            Return String.Empty
        End If

        Dim user As MembershipUser = Membership.GetUser(username)
        If user Is Nothing Then
            Return String.Empty
        End If

        Return user.PasswordQuestion
    End Function

    ''' <summary>
    ''' Generates a cryptographically random, web safe string that can be used as a password reset
    ''' ticket.
    ''' </summary>
    Private Shared Function GenerateTicket() As String
        ' New Byte(32) holds 33 bytes. 33 is divisible by 3, so the Base64 text is 44 characters
        ' with no padding.
        Dim buffer As Byte() = New Byte(32) {}

        Dim rngCsp As New RNGCryptoServiceProvider()
        rngCsp.GetBytes(buffer)

        ' Swapping "/" and "+" for "_" and "-" keeps the ticket usable in a URL. The result still
        ' matches IsValidTicketFormat.
        Return Convert.ToBase64String(buffer).Replace("/", "_").Replace("+", "-").Replace("=", "")
    End Function

    ''' <summary>
    ''' Verifies the supplied password reset ticket against the database and returns the
    ''' user name that the ticket belongs to.
    ''' </summary>
    Private Shared Function VerifyPasswordResetTicket(ByVal ticket As String, ByRef username As String) As VerifyResetPasswordTicketResult
        ' This is cleared first so that every non-Valid return hands back Nothing.
        username = Nothing

        ' Malformed input is rejected before any database query is made.
        If Not IsValidTicketFormat(ticket) Then
            Return VerifyResetPasswordTicketResult.Invalid
        End If

        Using entities As New MembershipEntities()
            Dim myTicket As PasswordResetTicket = (From x In entities.PasswordResetTickets
                                                   Where x.Ticket = ticket AndAlso
                                                       x.ApplicationName = Membership.ApplicationName
                                                   Select x).FirstOrDefault()

            ' return Invalid if the ticket cannot be found
            If myTicket Is Nothing Then
                Return VerifyResetPasswordTicketResult.Invalid
            End If

            ' return Expired if the ticket has expired
            If (DateTime.Now - myTicket.CreateDateTime) > AppGlobal.ActivationTicketExpirationWindow Then
                Return VerifyResetPasswordTicketResult.Expired
            End If

            username = myTicket.Username

            Return VerifyResetPasswordTicketResult.Valid
        End Using
    End Function

    ''' <summary>
    ''' Determines if the supplied ticket is in the correct format for an password reset ticket.
    ''' </summary>
    Private Shared Function IsValidTicketFormat(ByVal ticket As String) As Boolean
        ' Only the URL-safe Base64 alphabet is accepted, and at least one character is required. A
        ' null ticket makes Regex.IsMatch throw.
        Return Regex.IsMatch(ticket, "^[a-zA-Z0-9_\-]+$")
    End Function

    Private Shared Function PasswordStrengthIsValid(ByVal newPassword As String) As Boolean
        ' Non-alphanumerics are counted by removing ASCII letters and digits. For example,
        ' "abc!12#" leaves "!#", a count of 2. Non-ASCII letters also count toward this total.
        If String.IsNullOrEmpty(newPassword) OrElse newPassword.Length < Membership.MinRequiredPasswordLength OrElse
           Regex.Replace(newPassword, "[a-zA-Z0-9]", String.Empty).Length < Membership.MinRequiredNonAlphanumericCharacters Then
            Return False
        End If

        ' The length and symbol checks above run first; the configured pattern must then also
        ' match.
        Return Regex.IsMatch(newPassword, Membership.PasswordStrengthRegularExpression)
    End Function

End Class
