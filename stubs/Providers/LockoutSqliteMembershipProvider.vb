' Stand-in for the lockout of the membership provider: Mono's SqliteMembershipProvider never counts
' a failed password or password answer, so no account is ever locked out. This provider hands every
' call on to Mono's provider on the same store and, when a password (or, in ResetPassword, an
' answer) fails, counts the failure there and locks the account once MaxInvalidPasswordAttempts
' failures fall within PasswordAttemptWindow minutes; a valid one clears its count.
Imports System.Collections.Specialized
Imports System.Web.Security
Imports Mono.Data.Sqlite

Public Class LockoutSqliteMembershipProvider
    Inherits MembershipProvider

    Private inner As MembershipProvider
    Private connectionString As String

    Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
        connectionString = ConfigurationManager.ConnectionStrings(config("connectionStringName")).ConnectionString
        inner = CType(Activator.CreateInstance(GetType(Membership).Assembly.GetType("System.Web.Security.SqliteMembershipProvider", True), True), MembershipProvider)
        inner.Initialize(name, New NameValueCollection(config))
        MyBase.Initialize(name, New NameValueCollection())
    End Sub

    Public Overrides Function ValidateUser(ByVal username As String, ByVal password As String) As Boolean
        Dim valid As Boolean = inner.ValidateUser(username, password)
        CountAttempt(username, valid, "FailedPasswordAttempt")
        Return valid
    End Function

    ''' <summary>
    ''' Mono's provider refuses a locked-out user and fails on a wrong answer (with an exception of
    ''' its own, as it cannot record the failure); this counts that failure, but none of a
    ''' locked-out user.
    ''' </summary>
    Public Overrides Function ResetPassword(ByVal username As String, ByVal answer As String) As String
        Try
            Dim password As String = inner.ResetPassword(username, answer)
            CountAttempt(username, True, "FailedPasswordAnswerAttempt")
            Return password
        Catch
            CountAttempt(username, False, "FailedPasswordAnswerAttempt")
            Throw
        End Try
    End Function

    ''' <summary>Counts one attempt in the columns that kind names ({kind}Count, {kind}WindowStart).</summary>
    Private Sub CountAttempt(ByVal username As String, ByVal valid As Boolean, ByVal kind As String)
        Using connection As New SqliteConnection(connectionString)
            connection.Open()
            Dim count As Integer = 0
            Dim windowStart As DateTime = DateTime.MinValue
            Using cmd As New SqliteCommand(String.Format("SELECT {0}Count, {0}WindowStart FROM Users WHERE Username = @Username AND ApplicationName = @ApplicationName AND IsLockedOut = 0", kind), connection)
                AddKey(cmd, username)
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    If Not reader.Read() Then Return
                    If Not reader.IsDBNull(0) Then count = reader.GetInt32(0)
                    If Not reader.IsDBNull(1) Then windowStart = reader.GetDateTime(1)
                End Using
            End Using
            Using cmd As New SqliteCommand(connection)
                AddKey(cmd, username)
                ' The attempt window and LastLockedOutDate are taken in local time here.
                ' SqlMembershipProvider keeps these times in UTC.
                cmd.Parameters.AddWithValue("@Now", DateTime.Now)
                If valid Then
                    cmd.CommandText = "UPDATE Users SET {0}Count = 0 WHERE Username = @Username AND ApplicationName = @ApplicationName"
                ElseIf count = 0 OrElse DateTime.Now > windowStart.AddMinutes(PasswordAttemptWindow) Then
                    cmd.CommandText = "UPDATE Users SET {0}Count = 1, {0}WindowStart = @Now WHERE Username = @Username AND ApplicationName = @ApplicationName"
                ElseIf count + 1 >= MaxInvalidPasswordAttempts Then
                    cmd.CommandText = "UPDATE Users SET {0}Count = 0, IsLockedOut = 1, LastLockedOutDate = @Now WHERE Username = @Username AND ApplicationName = @ApplicationName"
                Else
                    cmd.CommandText = "UPDATE Users SET {0}Count = {0}Count + 1 WHERE Username = @Username AND ApplicationName = @ApplicationName"
                End If
                cmd.CommandText = String.Format(cmd.CommandText, kind)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Sub AddKey(ByVal cmd As SqliteCommand, ByVal username As String)
        cmd.Parameters.AddWithValue("@Username", username)
        cmd.Parameters.AddWithValue("@ApplicationName", ApplicationName)
    End Sub

#Region " Handed on to Mono's provider "
    Public Overrides Property ApplicationName As String
        Get
            Return inner.ApplicationName
        End Get
        Set(ByVal value As String)
            inner.ApplicationName = value
        End Set
    End Property

    Public Overrides ReadOnly Property EnablePasswordReset As Boolean
        Get
            Return inner.EnablePasswordReset
        End Get
    End Property

    Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean
        Get
            Return inner.EnablePasswordRetrieval
        End Get
    End Property

    Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer
        Get
            Return inner.MaxInvalidPasswordAttempts
        End Get
    End Property

    Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer
        Get
            Return inner.MinRequiredNonAlphanumericCharacters
        End Get
    End Property

    Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer
        Get
            Return inner.MinRequiredPasswordLength
        End Get
    End Property

    Public Overrides ReadOnly Property PasswordAttemptWindow As Integer
        Get
            Return inner.PasswordAttemptWindow
        End Get
    End Property

    Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat
        Get
            Return inner.PasswordFormat
        End Get
    End Property

    Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String
        Get
            Return inner.PasswordStrengthRegularExpression
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean
        Get
            Return inner.RequiresQuestionAndAnswer
        End Get
    End Property

    Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean
        Get
            Return inner.RequiresUniqueEmail
        End Get
    End Property

    ''' <summary>
    ''' ChangePassword, ChangePasswordQuestionAndAnswer and GetPassword are handed on without
    ''' counting a wrong password or answer. SqlMembershipProvider counts such failures toward
    ''' lockout in these calls too.
    ''' </summary>
    Public Overrides Function ChangePassword(ByVal username As String, ByVal oldPassword As String, ByVal newPassword As String) As Boolean
        Return inner.ChangePassword(username, oldPassword, newPassword)
    End Function

    Public Overrides Function ChangePasswordQuestionAndAnswer(ByVal username As String, ByVal password As String, ByVal newPasswordQuestion As String, ByVal newPasswordAnswer As String) As Boolean
        Return inner.ChangePasswordQuestionAndAnswer(username, password, newPasswordQuestion, newPasswordAnswer)
    End Function

    Public Overrides Function CreateUser(ByVal username As String, ByVal password As String, ByVal email As String, ByVal passwordQuestion As String, ByVal passwordAnswer As String, ByVal isApproved As Boolean, ByVal providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
        Return inner.CreateUser(username, password, email, passwordQuestion, passwordAnswer, isApproved, providerUserKey, status)
    End Function

    Public Overrides Function DeleteUser(ByVal username As String, ByVal deleteAllRelatedData As Boolean) As Boolean
        Return inner.DeleteUser(username, deleteAllRelatedData)
    End Function

    Public Overrides Function FindUsersByEmail(ByVal emailToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
        Return inner.FindUsersByEmail(emailToMatch, pageIndex, pageSize, totalRecords)
    End Function

    Public Overrides Function FindUsersByName(ByVal usernameToMatch As String, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
        Return inner.FindUsersByName(usernameToMatch, pageIndex, pageSize, totalRecords)
    End Function

    Public Overrides Function GetAllUsers(ByVal pageIndex As Integer, ByVal pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
        Return inner.GetAllUsers(pageIndex, pageSize, totalRecords)
    End Function

    Public Overrides Function GetNumberOfUsersOnline() As Integer
        Return inner.GetNumberOfUsersOnline()
    End Function

    Public Overrides Function GetPassword(ByVal username As String, ByVal answer As String) As String
        Return inner.GetPassword(username, answer)
    End Function

    Public Overrides Function GetUser(ByVal username As String, ByVal userIsOnline As Boolean) As MembershipUser
        Return inner.GetUser(username, userIsOnline)
    End Function

    Public Overrides Function GetUser(ByVal providerUserKey As Object, ByVal userIsOnline As Boolean) As MembershipUser
        Return inner.GetUser(providerUserKey, userIsOnline)
    End Function

    Public Overrides Function GetUserNameByEmail(ByVal email As String) As String
        Return inner.GetUserNameByEmail(email)
    End Function

    Public Overrides Function UnlockUser(ByVal userName As String) As Boolean
        Return inner.UnlockUser(userName)
    End Function

    Public Overrides Sub UpdateUser(ByVal user As MembershipUser)
        inner.UpdateUser(user)
    End Sub
#End Region

End Class
