Imports MinoLix.Web.BusinessObjects
Imports System.Web.Security
Imports MinoLix.Web.DAL.Linq
Imports System.Web.HttpContext
Imports System.Threading
Imports System.Web
Imports System.Web.Profile
Imports System.Security.Principal

Namespace Models
    ''' <summary>
    ''' Logs users in, saves profile details and issues the forms authentication cookie. The login
    ''' name is always the email address.
    ''' </summary>
    Public Class MembershipModel

#Region "Properties"
        Private dal As New PromotionDataContext
        Private mapper As New Mapper

#End Region

#Region "Public Methods"
        Public Function ExecuteUserLogin(ByVal loginInfo As UserLogin) As UserLogin
            'Perform membership check,
            'On success, update Forms Authetication
            'On fail, return

            Dim sTrace As String = String.Empty

            'Track what happens in this method
            sTrace = "LoginName=" & loginInfo.LoginName

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "ExecuteUserLogin", sTrace)


            'This code is for automatically unlocking and account once the lockout duration has completed.
            Dim actualMembershipUser As System.Web.Security.MembershipUser = System.Web.Security.Membership.GetUser(loginInfo.LoginName)
            If actualMembershipUser IsNot Nothing Then
                ' The unlock must happen before ValidateUser, because a locked account fails
                ' validation even with the right password. The comparison is strictly greater.
                ' Example: with a 30-minute duration and a lockout at 10:00, a try at 10:31
                ' unlocks the account but a try at exactly 10:30 does not.
                If actualMembershipUser.IsLockedOut AndAlso ((DateTime.Now - actualMembershipUser.LastLockoutDate) > AppGlobal.AccountLockoutDuration) Then
                    actualMembershipUser.UnlockUser()
                    System.Web.Security.Membership.UpdateUser(actualMembershipUser)
                End If
            End If

            'This finds out if the User is a valid user only at the DB level
            'If a sales person's account is hiearchacly locked in the company sales structure
            'checks will need to be placed here or a business layer depending on the complexity of 
            'determining if a User account is locked at the company level. Not lockedout locally, ability
            'to login can be revoked at company level
            If Membership.ValidateUser(loginInfo.LoginName, loginInfo.Password) Then
                'Remember to encrypt cookie path information on the auth ticket so that things don't get 
                'changed by a hacker

                SetFormsTicket(loginInfo)
                loginInfo.LoginStatus = UserLogin.Status.LoginSuccessful
            Else
                ' A wrong password and an unknown name both end here as UserNotFound.
                loginInfo.LoginStatus = UserLogin.Status.UserNotFound
            End If

            'This finds out if a known user account was locked only at the DB level
            If actualMembershipUser IsNot Nothing AndAlso actualMembershipUser.IsLockedOut Then
                ' AccountLocked takes priority over both earlier outcomes. It goes by the user
                ' record fetched at the start.
                loginInfo.LoginStatus = UserLogin.Status.AccountLocked
            End If

            Return loginInfo
        End Function

        ''' <summary>
        ''' Creates the member if no account exists for the email, otherwise updates the profile.
        ''' Returns the same object with UserID filled in; a failed creation throws a
        ''' MembershipCreateUserException that carries the status.
        ''' </summary>
        Public Function SaveUserInformation(ByVal userInfo As BusinessObjects.UserInformation) As UserInformation
            Return CheckMembership(userInfo)

        End Function

        ''' <summary>
        ''' Returns Nothing when no account exists for the login name. The security answer is always
        ''' returned blank.
        ''' </summary>
        Public Function GetExistingUserInformation(ByVal loginInfo As UserLogin) As UserInformation
            Dim sTrace As String = String.Empty

            sTrace = "LoginName=" & loginInfo.LoginName

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetExistingUserInformation", sTrace)

            Dim retProfile As New ProfileCommon
            Dim actualMembershipUser As System.Web.Security.MembershipUser
            Dim returnUser As New UserInformation
            actualMembershipUser = Membership.GetUser(loginInfo.LoginName)
            If actualMembershipUser IsNot Nothing Then
                ' The profile is loaded by user name as an authenticated profile, not taken from
                ' the current request.
                retProfile = DirectCast(ProfileBase.Create(actualMembershipUser.UserName, True), ProfileCommon)
                returnUser.FirstName = retProfile.FirstName
                returnUser.LastName = retProfile.LastName
                returnUser.EmailAddress = retProfile.Email
                returnUser.Address = retProfile.Address
                returnUser.ApartmentSuite = retProfile.AptSuite
                returnUser.City = retProfile.City
                returnUser.State = retProfile.State
                returnUser.Zip = retProfile.Zip
                returnUser.Phone = retProfile.Phone
                returnUser.SecurityQuestion = actualMembershipUser.PasswordQuestion
                returnUser.SecurityQuestionAnswer = String.Empty
                returnUser.UserID = actualMembershipUser.ProviderUserKey.ToString
            Else
                returnUser = Nothing
            End If
            Return returnUser

        End Function
#End Region

#Region "Private Methods"
        Private Function CheckMembership(ByVal userInfo As BusinessObjects.UserInformation) As UserInformation
            Dim sTrace As String = String.Empty

            'Find out if valid user
            sTrace = "UserLogin=" & userInfo.EmailAddress

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "CheckMembership", sTrace)

            Dim retProfile As New ProfileCommon
            Dim actualMembershipUser As System.Web.Security.MembershipUser
            Dim membershipStatus As MembershipCreateStatus

            sTrace = "username=" & userInfo.EmailAddress

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "Membership-ValidateUser", sTrace)

            actualMembershipUser = Membership.GetUser(userInfo.EmailAddress)

            'If validation succeeded , then update User information
            'If validation failed, see if they exist, if they do update info
            'If validation fails and no user name exists, create user name
            If actualMembershipUser IsNot Nothing Then
                'Find out if the actual user has logged in yet, if not we need to use it, not the generic call membership create
                ' The found account's profile is loaded by its user name, not taken from the request.
                retProfile = DirectCast(ProfileBase.Create(actualMembershipUser.UserName, True), ProfileCommon)
                retProfile.FirstName = userInfo.FirstName
                retProfile.LastName = userInfo.LastName
                retProfile.Email = userInfo.EmailAddress
                retProfile.Address = userInfo.Address
                retProfile.AptSuite = userInfo.ApartmentSuite
                retProfile.City = userInfo.City
                retProfile.State = userInfo.State
                retProfile.Zip = userInfo.Zip
                retProfile.Phone = userInfo.Phone
                retProfile.Save()

            Else
                'We did not find the user in the Portal, lets add them to the Portal
                'and find out if they are a validated user
                sTrace = "username=" & userInfo.EmailAddress
                sTrace &= ", emailaddress=" & userInfo.EmailAddress
                sTrace &= ", passwordQuestion=" & userInfo.SecurityQuestion
                sTrace &= ", isApproved=" & "True"
                sTrace &= ", membershipStatus=" & membershipStatus

                Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "Membership-CreateUser", sTrace)

                ' The email address serves as both user name and email. The account is created
                ' already approved.
                actualMembershipUser = Membership.CreateUser(userInfo.EmailAddress, userInfo.Password, userInfo.EmailAddress, userInfo.SecurityQuestion, userInfo.SecurityQuestionAnswer, True, membershipStatus)
                If actualMembershipUser Is Nothing Then
                    'There was some type of error: the caller learns it from the exception's StatusCode
                    Throw New MembershipCreateUserException(membershipStatus)
                Else
                    'set thread user to this user
                    'For normal sites this does work as for SharePoint sites.
                    Dim ident As New GenericIdentity(actualMembershipUser.UserName)
                    Dim usr As New RolePrincipal(ident)
                    ' Sets the new user as the thread principal so later code in this request sees
                    ' the new user.
                    Thread.CurrentPrincipal = usr

                    'if user account was created update profile information
                    retProfile = DirectCast(ProfileBase.Create(actualMembershipUser.UserName, True), ProfileCommon)
                    retProfile.FirstName = userInfo.FirstName
                    retProfile.LastName = userInfo.LastName
                    retProfile.Email = userInfo.EmailAddress
                    retProfile.Address = userInfo.Address
                    retProfile.AptSuite = userInfo.ApartmentSuite
                    retProfile.City = userInfo.City
                    retProfile.State = userInfo.State
                    retProfile.Zip = userInfo.Zip
                    retProfile.Phone = userInfo.Phone
                    retProfile.Save()

                    'set Forms Authentication for this user
                    SetFormsTicket(New UserLogin With {.LoginName = userInfo.EmailAddress})

                End If 'check for a valid user account.

            End If 'check to see if user is found

            ' UserID holds the provider's key for the account, as text.
            If actualMembershipUser IsNot Nothing Then userInfo.UserID = actualMembershipUser.ProviderUserKey.ToString

            Return userInfo

        End Function
        Private Function SetFormsTicket(ByVal loginInfo As UserLogin) As UserLogin
            Dim sTrace As String = String.Empty

            'Track what happens in this method
            sTrace = "UserInformation=" & loginInfo.ToString

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SetFormsTicket", sTrace)

            'If the context is not Nothing then there is a User Session available to abandon
            If Current IsNot Nothing AndAlso Current.Session IsNot Nothing Then
                'Kill the current session to start the cookie process over
                FormsAuthentication.SignOut()
                Current.Session.Abandon()
                Current.Response.Cookies.Add(New HttpCookie("ASP.NET_SessionId", String.Empty))
            End If

            'Define object to hold info stored in the cookie
            Dim ticket As New FormsAuthenticationTicket(1, loginInfo.LoginName, DateTime.Now, DateTime.Now.AddMinutes(20), False, "nothing")

            'Encrypt timeout information so it can't be messed with
            Dim encTicket As String = FormsAuthentication.Encrypt(ticket)

            'Define the cookie object in memory
            Dim authCookie As New HttpCookie(FormsAuthentication.FormsCookieName, encTicket)
            'Tell the cookie to expire, using same method as ticket
            authCookie.Expires = ticket.Expiration
            ' The path must match the forms configuration or FormsAuthentication will not read the
            ' cookie back.
            authCookie.Path = FormsAuthentication.FormsCookiePath
            ' The cookie is sent only over HTTPS.
            authCookie.Secure = True
            Current.Response.Cookies.Add(authCookie)

            ' Set the Forms Auth Cookie but do not make it show up when you 
            ' leave the browser after each login attempt.
            System.Web.Security.FormsAuthentication.SetAuthCookie(loginInfo.LoginName, False)
            Return loginInfo
        End Function
#End Region

    End Class
End Namespace
