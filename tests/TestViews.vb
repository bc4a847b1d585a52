''' <summary>
''' Views of the tests' own: each keeps what a presenter writes into it.
''' </summary>
Public Class Step1TestView
    Implements IStep1View

    Public Property Promotions As List(Of Promotion) Implements IStep1View.Promotions
    Public Property VehicleYears As List(Of GenericListItem) Implements IStep1View.VehicleYears
    Public Property VehicleMakes As List(Of GenericListItem) Implements IStep1View.VehicleMakes
    Public Property VehicleModels As List(Of GenericListItem) Implements IStep1View.VehicleModels
    Public Property SurveyConfigurables As List(Of SurveyQuestion) Implements IStep1View.SurveyConfigurables
    Public Property SaveCartID As Integer Implements IStep1View.SaveCartID
    Public Property LoginUserUID As Integer Implements IStep1View.LoginUserUID
    Public Property SavedData As Step1Values Implements IStep1View.SavedData
    Public Property ValidateData As Step1ValidationItems Implements IStep1View.ValidateData
End Class

Public Class MailInTestView
    Implements IMailInView

    Public Property ValidateData As Step1ValidationItems Implements IMailInView.ValidateData
    Public Property UserUID As Integer Implements IMailInView.UserUID
End Class

Public Class MembershipTestView
    Implements IMembershipView

    Public Property LoginResult As UserLogin Implements IMembershipView.LoginResult
    Public Property LoginUserInformation As UserInformation Implements IMembershipView.LoginUserInformation
    Public Property IsExistingUser As Boolean Implements IMembershipView.IsExistingUser
End Class

Public Class ResetPasswordTestView
    Implements IResetPasswordView

    Public Property LoginName As String Implements IResetPasswordView.LoginName
    Public Property Ticket As String Implements IResetPasswordView.Ticket
    Public Property PasswordResetAnswer As String Implements IResetPasswordView.PasswordResetAnswer
    Public Property NewPassword As String Implements IResetPasswordView.NewPassword
    Public Property PasswordResetQuestion As String Implements IResetPasswordView.PasswordResetQuestion
    Public Property ResetPasswordResult As String Implements IResetPasswordView.ResetPasswordResult
End Class
