Imports System.Security.Principal
Imports System.Text.RegularExpressions

''' <summary>
''' Sign-in, account details and password reset through MembershipPresenter and
''' ResetPasswordPresenter, on the site's membership, profile and ticket stores.
''' </summary>
Public Class MembershipTests

    ''' <summary>
    ''' The view only stores what each presenter call writes into it, and the tests read it back
    ''' after each call.
    ''' </summary>
    Private ReadOnly view As New MembershipTestView()
    Private ReadOnly presenter As MembershipPresenter

    Public Sub New()
        ' A request is begun before the presenter is built, so HttpContext.Current exists when the
        ' presenter and the membership stores first touch it.
        TestRequest.Begin("http://localhost/Obsalia/Register.aspx")
        presenter = New MembershipPresenter(view)
    End Sub

    ''' <summary>
    ''' Every field is filled so a round trip can compare all of them; the password has to pass the
    ''' complexity rules that the login and reset tests rely on.
    ''' </summary>
    Friend Shared Function NewUser(ByVal email As String) As UserInformation
        Return New UserInformation With {.EmailAddress = email, .Password = "Tires!2026", .SecurityQuestion = "First car?",
            .SecurityQuestionAnswer = "Civic", .FirstName = "Ana", .LastName = "Núñez", .Address = "100 Main Street",
            .ApartmentSuite = "Apt 4", .City = "Springfield", .State = "IL", .Zip = "62701", .Phone = "2175550100"}
    End Function

    ''' <summary>Registers a new user, as the registration page does, and returns the e-mail.</summary>
    Friend Shared Function Register() As String
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        ' Call is needed because a VB statement cannot begin with New; a separate presenter and
        ' view leave the caller's view state untouched.
        Call New MembershipPresenter(New MembershipTestView()).SaveUserInformation(NewUser(email))
        Return email
    End Function

    Friend Shared Sub SignIn(ByVal name As String)
        ' The current user becomes a forms identity with no roles, as after sign-in, without any
        ' ticket or cookie being issued.
        HttpContext.Current.User = New GenericPrincipal(New GenericIdentity(name, "Forms"), New String() {})
    End Sub

    Private Function Login(ByVal email As String, ByVal password As String) As UserLogin.Status
        presenter.ExecuteUserLogin(New UserLogin With {.LoginName = email, .Password = password})
        ' Only the status that the presenter wrote into the view's LoginResult is returned.
        Return view.LoginResult.LoginStatus
    End Function

    <Fact>
    Public Sub RegisterThenUpdateDetails()
        Dim email As String = Guid.NewGuid().ToString("N") & "@example.com"
        presenter.SaveUserInformation(NewUser(email))
        ' After a create, the view's UserID must equal the membership provider key of the new
        ' account, as text.
        Assert.Equal(Membership.GetUser(email).ProviderUserKey.ToString(), view.LoginUserInformation.UserID)

        SignIn(email)
        Dim changed As UserInformation = NewUser(email)
        changed.City = "Peoria"
        ' With Password left Nothing, the save changes the details of the account that is already
        ' signed in.
        changed.Password = Nothing
        presenter.SaveUserInformation(changed)

        presenter.GetExistingUserInformation(New UserLogin With {.LoginName = email})
        Dim saved As UserInformation = view.LoginUserInformation
        ' Arrays compare element by element, so one assertion checks every field in order; the
        ' read-back gives the security answer as an empty string, not Civic.
        Assert.Equal({"Ana", "Núñez", "100 Main Street", "Apt 4", "Peoria", "IL", "62701", "2175550100", email, "First car?", ""},
                     {saved.FirstName, saved.LastName, saved.Address, saved.ApartmentSuite, saved.City, saved.State, saved.Zip, saved.Phone, saved.EmailAddress, saved.SecurityQuestion, saved.SecurityQuestionAnswer})

        ' Saved without that user signed in, the details still go to the account found.
        TestRequest.Begin("http://localhost/Obsalia/Register.aspx")
        ' The new Begin above replaced HttpContext.Current with a context whose User was never
        ' set, which is what makes this save anonymous.
        changed.City = "Chicago"
        presenter.SaveUserInformation(changed)
        presenter.GetExistingUserInformation(New UserLogin With {.LoginName = email})
        Assert.Equal("Chicago", view.LoginUserInformation.City)
    End Sub

    <Fact>
    Public Sub FailedCreationGivesItsStatus()
        Dim user As UserInformation = NewUser(Guid.NewGuid().ToString("N") & "@example.com")
        ' An empty password fails the provider's rules: creation must throw with InvalidPassword
        ' and leave no user behind.
        user.Password = ""
        Dim failure = Assert.Throws(Of MembershipCreateUserException)(Sub() presenter.SaveUserInformation(user))
        Assert.Equal(MembershipCreateStatus.InvalidPassword, failure.StatusCode)
        Assert.Null(Membership.GetUser(user.EmailAddress))
    End Sub

    <Fact>
    Public Sub ExistingUserOrNot()
        ' Register returns a new unique address, so the true case cannot come from an earlier
        ' run's data.
        presenter.IsExistingUser(New UserLogin With {.LoginName = Register()})
        Assert.True(view.IsExistingUser)
        presenter.IsExistingUser(New UserLogin With {.LoginName = "nobody@example.com"})
        Assert.False(view.IsExistingUser)
        presenter.GetExistingUserInformation(New UserLogin With {.LoginName = "nobody@example.com"})
        ' For an unknown login the view gets Nothing rather than an empty UserInformation.
        Assert.Null(view.LoginUserInformation)
    End Sub

    <Fact>
    Public Sub LoginLockoutAndUnlock()
        Dim email As String = Register()
        Assert.Equal(UserLogin.Status.LoginSuccessful, Login(email, "Tires!2026"))
        Assert.Equal(UserLogin.Status.UserNotFound, Login("nobody@example.com", "Tires!2026"))
        ' A wrong password gives UserNotFound, the same status as an unknown address; after
        ' MaxInvalidPasswordAttempts of them even the right password gives AccountLocked.
        For i As Integer = 1 To Membership.MaxInvalidPasswordAttempts
            Assert.Equal(UserLogin.Status.UserNotFound, Login(email, "wrong!pass"))
        Next
        Assert.Equal(UserLogin.Status.AccountLocked, Login(email, "Tires!2026"))

        ' A lock that is not yet older than AccountLockoutDuration stays; an older one is lifted.
        SetLockoutDate(email, DateTime.Now.AddMinutes(-9))
        ' With the lock dated nine minutes ago the test expects it to hold, so
        ' AccountLockoutDuration must exceed nine minutes for this to pass.
        Assert.Equal(UserLogin.Status.AccountLocked, Login(email, "Tires!2026"))
        ' One minute past the duration, login succeeds and also clears IsLockedOut on the stored
        ' user.
        SetLockoutDate(email, DateTime.Now - AppGlobal.AccountLockoutDuration - TimeSpan.FromMinutes(1))
        Assert.Equal(UserLogin.Status.LoginSuccessful, Login(email, "Tires!2026"))
        Assert.False(Membership.GetUser(email).IsLockedOut)
    End Sub

    Private Shared Sub SetLockoutDate(ByVal email As String, ByVal lockedAt As DateTime)
        ' The lockout date goes straight into the membership SQLite file through the sqlite3
        ' command line, written as local-time text in yyyy-MM-dd HH:mm:ss form.
        Dim sql As String = String.Format("UPDATE Users SET LastLockedOutDate = '{0:yyyy-MM-dd HH:mm:ss}' WHERE Username = '{1}';", lockedAt, email)
        Using p As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & Path.Combine(TestRequest.SiteRoot, "App_Data", "membership.db") & """ """ & sql & """") With {.UseShellExecute = False})
            ' Waiting for exit ensures the update is written before the next login reads the date.
            p.WaitForExit()
        End Using
    End Sub

End Class

''' <summary>
''' Each test gets a freshly registered user and a view bound to that login name, so tests share no
''' account or ticket.
''' </summary>
Public Class ResetPasswordTests

    Private ReadOnly email As String
    Private ReadOnly view As ResetPasswordTestView
    Private ReadOnly presenter As ResetPasswordPresenter

    Public Sub New()
        ' Registration runs under the register page's request; a second Begin then switches to the
        ' reset page's URL before the reset presenter is built.
        TestRequest.Begin("http://localhost/Obsalia/Register.aspx")
        email = MembershipTests.Register()
        TestRequest.Begin("http://localhost/Obsalia/resetpassword.aspx")
        view = New ResetPasswordTestView With {.LoginName = email}
        presenter = New ResetPasswordPresenter(view)
    End Sub

    ''' <summary>The ticket in the reset link of the newest mail to the address (other than except).</summary>
    Private Function MailedTicket(Optional ByVal except As String = Nothing) As String
        ' Takes the token query value from each mail to this user, in the order Mails lists them,
        ' and keeps the last one that differs from except; passing the previous ticket picks the
        ' new one after a second request.
        Return TestRequest.Mails(email).Select(Function(m) Regex.Match(m, "http://[^/]+/Obsalia/resetpassword\.aspx\?token=([A-Za-z0-9_-]+)").Groups(1).Value).Last(Function(t) t <> except)
    End Function

    <Fact>
    Public Sub MailedTicketResetsPassword()
        presenter.SendPasswordResetTicket()
        view.Ticket = MailedTicket()
        ' The ticket must be exactly 44 characters from the letter, digit, underscore and hyphen
        ' set that the pattern accepts.
        Assert.Equal(44, view.Ticket.Length)
        presenter.GetPasswordResetQuestion()
        Assert.Equal("First car?", view.PasswordResetQuestion)

        view.PasswordResetAnswer = "Civic"
        view.NewPassword = "weak"
        ' The right answer with a weak password gives the complexity message, and the same ticket
        ' stays usable for the next tries.
        presenter.ResetPassword()
        Assert.Equal("The password you entered does not meet the complexity requirements.", view.ResetPasswordResult)

        view.PasswordResetAnswer = "Corolla"
        view.NewPassword = "Brand#New1"
        presenter.ResetPassword()
        Assert.Equal("Please check you entries and try again.", view.ResetPasswordResult)

        view.PasswordResetAnswer = "Civic"
        presenter.ResetPassword()
        Assert.Equal("The password was reset successfully.", view.ResetPasswordResult)
        Assert.True(Membership.ValidateUser(email, "Brand#New1"))
        ' Reusing the ticket after a successful reset gives the resubmit message, so a ticket
        ' works only once.
        presenter.ResetPassword()
        Assert.Equal("You must resubmit a new request.", view.ResetPasswordResult)
    End Sub

    <Fact>
    Public Sub WrongAnswersLockTheAccountForTheTicket()
        presenter.SendPasswordResetTicket()
        view.Ticket = MailedTicket()
        view.NewPassword = "Brand#New1"
        view.PasswordResetAnswer = "Corolla"
        ' MaxInvalidPasswordAttempts wrong answers on one ticket lock the account; after that even
        ' the right answer gives the generic message.
        For i As Integer = 1 To Membership.MaxInvalidPasswordAttempts
            presenter.ResetPassword()
        Next
        view.PasswordResetAnswer = "Civic"
        presenter.ResetPassword()
        Assert.Equal("Please check you entries and try again.", view.ResetPasswordResult)
        Assert.True(Membership.GetUser(email).IsLockedOut)

        ' A ticket issued after the lockout lifts it.
        presenter.SendPasswordResetTicket()
        ' Passing the old ticket makes MailedTicket skip it and take the newer one, which succeeds
        ' with the same answer and password.
        view.Ticket = MailedTicket(view.Ticket)
        presenter.ResetPassword()
        Assert.Equal("The password was reset successfully.", view.ResetPasswordResult)
    End Sub

    <Fact>
    Public Sub UnknownMalformedAndExpiredTickets()
        ' A ticket with characters outside the allowed set, one of the right length that was never
        ' issued, and an empty one each leave the question empty.
        For Each ticket As String In {"not a ticket!", "AAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAAA", ""}
            view.Ticket = ticket
            presenter.GetPasswordResetQuestion()
            Assert.Equal("", view.PasswordResetQuestion)
        Next

        presenter.SendPasswordResetTicket()
        view.Ticket = MailedTicket()
        Using connection As New Data.SqlClient.SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("Obsalia_Submission").ConnectionString)
            connection.Open()
            Using cmd As New Data.SqlClient.SqlCommand("UPDATE PasswordResetTickets SET CreateDateTime = @Created WHERE Ticket = @Ticket", connection)
                ' Dates the ticket's creation one minute past ActivationTicketExpirationWindow;
                ' both the question lookup and the reset must then refuse it.
                cmd.Parameters.AddWithValue("@Created", DateTime.Now - AppGlobal.ActivationTicketExpirationWindow - TimeSpan.FromMinutes(1))
                cmd.Parameters.AddWithValue("@Ticket", view.Ticket)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        presenter.GetPasswordResetQuestion()
        Assert.Equal("", view.PasswordResetQuestion)
        view.PasswordResetAnswer = "Civic"
        view.NewPassword = "Brand#New1"
        presenter.ResetPassword()
        Assert.Equal("You must resubmit a new request.", view.ResetPasswordResult)
    End Sub

End Class
