' Gathers application-wide constants, enums and Shared helpers. It has lookups that turn a
' UserRole, ErrorType or MembershipCreateStatus into display text, fixed time spans for account
' lockout and activation, and a routine that zeroes the cart, promotion and submission IDs kept in
' the ASP.NET profile. Every method and property is Shared and keeps no state of its own. The only
' writes go to the profile object passed to ClearWebsiteProfileProperties.
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.Profile
Imports System.Web.Security

Public Class AppGlobal

    Public Const StoredProcedureError As String = "Stored procedure returned -1."
    Public Const ProfileSaveError As String = "An error occurred while attempting to save the user profile information. The user profile does not exist."

    ''' <summary>
    ''' Unknown is 0, which is the default for an unset UserRole field, and GetUserRoleDescription
    ''' also reports it as Unknown.
    ''' </summary>
    Public Enum UserRole As Integer
        Unknown
        User
        PowerUser
        Admin
    End Enum

    ''' <summary>
    ''' Numbering starts at 1 here and in the next two enums, so 0 matches no member and converting
    ''' 0 gives an unnamed value.
    ''' </summary>
    Public Enum TireBrand As Integer
        Obsalia = 1
        BFGoodrich
        Uniroyal
    End Enum

    Public Enum ReceiptSubmitMethod As Integer
        Upload = 1
        Fax
        MailIn
    End Enum

    Public Enum GroupType As Integer
        Employee = 1
        Consumer
    End Enum

    ''' <summary>
    ''' Values are explicit and not consecutive, so only 2 and 6 are named and any other integer
    ''' cast to this type has no name.
    ''' </summary>
    Public Enum SubmissionMethod As Integer
        Web = 2
        Mobile = 6
    End Enum

    Public Enum ErrorType As Integer
        Unknown
        NotMemberOfSecurityGroup
        CouldNotCreateMembershipUser
        InvalidUserRole
    End Enum

    ''' <summary>
    ''' Every value without its own Case falls to Case Else and yields Unknown, including Unknown
    ''' itself and integers cast from outside the enum.
    ''' </summary>
    Public Shared Function GetUserRoleDescription(ByVal role As AppGlobal.UserRole) As String
        Select Case role
            Case AppGlobal.UserRole.User
                Return "User"
            Case AppGlobal.UserRole.PowerUser
                Return "Power User"
            Case AppGlobal.UserRole.Admin
                Return "Admin"
            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Unknown and any unmatched value get the generic retry message rather than a specific cause.
    ''' </summary>
    Public Shared Function GetErrorTypeStatusMessage(ByVal errorType As AppGlobal.ErrorType) As String
        Select Case errorType
            Case AppGlobal.ErrorType.NotMemberOfSecurityGroup
                Return "Internal user is not a member of required security group."
            Case AppGlobal.ErrorType.CouldNotCreateMembershipUser
                Return "Could not create Membership account for user."
            Case AppGlobal.ErrorType.InvalidUserRole
                Return "User is not a member of a required role for this application."
            Case Else
                Return "I’m sorry an error occurred while processing your request.  " & _
                "Please recheck your information and try again.  If the problem persists contact your system administrator."
        End Select
    End Function

    ''' <summary>
    ''' Only failure statuses get specific text. Success, and statuses without a Case such as the
    ''' provider-user-key ones, fall to Case Else and read as an unknown error, so callers should
    ''' check for Success before using this.
    ''' </summary>
    Public Shared Function GetMembershipCreateStatusMessage(ByVal status As MembershipCreateStatus) As String
        Select Case status
            Case MembershipCreateStatus.DuplicateUserName
                Return "Username already exists. Please enter a different user name."
            Case MembershipCreateStatus.DuplicateEmail
                Return "A username for that e-mail address already exists. Please enter a different e-mail address."
            Case MembershipCreateStatus.InvalidPassword
                Return "The password provided is invalid. Please enter a valid password value."
            Case MembershipCreateStatus.InvalidEmail
                Return "The e-mail address provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidAnswer
                Return "The password retrieval answer provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidQuestion
                Return "The password retrieval question provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidUserName
                Return "The user name provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.ProviderError
                Return "The authentication provider returned an error. Please verify your entry and try again. " & _
                "If the problem persists, please contact your system administrator."
            Case MembershipCreateStatus.UserRejected
                Return "The user creation request has been canceled. Please verify your entry and try again. If " & _
                "the problem persists, please contact your system administrator."
            Case Else
                Return "An unknown error occurred. Please verify your entry and try again. If the problem persists, " & _
                "please contact your system administrator."
        End Select
    End Function

    ''' <summary>
    ''' A new TimeSpan is built on every read, and the 10 minutes is fixed in code rather than read
    ''' from configuration.
    ''' </summary>
    Public Shared ReadOnly Property AccountLockoutDuration As TimeSpan
        Get
            Return TimeSpan.FromMinutes(10.0)
        End Get
    End Property

    Public Shared ReadOnly Property ActivationTicketExpirationWindow As TimeSpan
        Get
            Return TimeSpan.FromHours(24.0)
        End Get
    End Property

    ''' <summary>
    ''' Does nothing for anonymous requests, so their profile is neither reset nor saved. It relies
    ''' on HttpContext.Current, which is Nothing outside a request and makes this line throw. The
    ''' three IDs are zeroed together and persisted with one Save call.
    ''' </summary>
    Public Shared Sub ClearWebsiteProfileProperties(ByVal obj As ProfileCommon)
        If HttpContext.Current.Request.IsAuthenticated Then
            obj.CartID = 0
            obj.PromotionID = 0
            obj.SubmissionID = 0
            obj.Save()
        End If
    End Sub

End Class
