''' <summary>
''' Views of the tests' own: each keeps what a presenter writes into it.
''' </summary>
Public Class Step1TestView
    Implements IStep1View

    ''' <summary>
    ''' Auto-implemented properties start as Nothing, so a test can tell a list never set from one
    ''' set empty, as Step1Tests does for VehicleMakes.
    ''' </summary>
    Public Property Promotions As List(Of Promotion) Implements IStep1View.Promotions
    Public Property VehicleYears As List(Of GenericListItem) Implements IStep1View.VehicleYears
    Public Property VehicleMakes As List(Of GenericListItem) Implements IStep1View.VehicleMakes
    Public Property VehicleModels As List(Of GenericListItem) Implements IStep1View.VehicleModels
    Public Property SurveyConfigurables As List(Of SurveyQuestion) Implements IStep1View.SurveyConfigurables
    ''' <summary>
    ''' Integer IDs read 0 until a presenter writes one, so a positive value shows a save or lookup
    ''' happened.
    ''' </summary>
    Public Property SaveCartID As Integer Implements IStep1View.SaveCartID
    Public Property LoginUserUID As Integer Implements IStep1View.LoginUserUID
    Public Property SavedData As Step1Values Implements IStep1View.SavedData
    ''' <summary>
    ''' After ValidatePageData the presenter leaves its result here, and the Valid code tells which
    ''' name failed.
    ''' </summary>
    Public Property ValidateData As Step1ValidationItems Implements IStep1View.ValidateData
End Class

''' <summary>
''' Holds only the validation result and the user's numeric ID; NoServerTests reads ValidateData.
''' </summary>
Public Class MailInTestView
    Implements IMailInView

    Public Property ValidateData As Step1ValidationItems Implements IMailInView.ValidateData
    Public Property UserUID As Integer Implements IMailInView.UserUID
End Class

''' <summary>
''' The membership presenter writes login status, user details and the existence flag here, and
''' MembershipTests reads each after the matching call.
''' </summary>
Public Class MembershipTestView
    Implements IMembershipView

    Public Property LoginResult As UserLogin Implements IMembershipView.LoginResult
    Public Property LoginUserInformation As UserInformation Implements IMembershipView.LoginUserInformation
    ''' <summary>
    ''' As a Boolean it reads False before any check has run.
    ''' </summary>
    Public Property IsExistingUser As Boolean Implements IMembershipView.IsExistingUser
End Class

''' <summary>
''' This view also carries inputs: tests set LoginName, Ticket, the answer and the new password
''' before a call, and the presenter writes back the question and the result message.
''' </summary>
Public Class ResetPasswordTestView
    Implements IResetPasswordView

    Public Property LoginName As String Implements IResetPasswordView.LoginName
    Public Property Ticket As String Implements IResetPasswordView.Ticket
    Public Property PasswordResetAnswer As String Implements IResetPasswordView.PasswordResetAnswer
    Public Property NewPassword As String Implements IResetPasswordView.NewPassword
    ''' <summary>
    ''' Left empty when the ticket is unknown, malformed or expired.
    ''' </summary>
    Public Property PasswordResetQuestion As String Implements IResetPasswordView.PasswordResetQuestion
    ''' <summary>
    ''' Holds the result's description text, which the tests compare word for word.
    ''' </summary>
    Public Property ResetPasswordResult As String Implements IResetPasswordView.ResetPasswordResult
End Class

''' <summary>
''' Stores each IStep2View member, so a step 2 presenter can fill lists of dealers, tires, vehicles
''' and leagues.
''' </summary>
Public Class Step2TestView
    Implements IStep2View

    Public Property SaveCartID As Integer Implements IStep2View.SaveCartID
    Public Property LoginUserUID As Integer Implements IStep2View.LoginUserUID
    Public Property Promotions As List(Of Promotion) Implements IStep2View.Promotions
    Public Property DealerStates As List(Of GenericListItem) Implements IStep2View.DealerStates
    Public Property DealerCities As List(Of GenericListItem) Implements IStep2View.DealerCities
    Public Property DealerNames As List(Of GenericListItem) Implements IStep2View.DealerNames
    Public Property DealerLocations As List(Of Dealer) Implements IStep2View.DealerLocations
    Public Property SoccerLeagues As List(Of GenericListItem) Implements IStep2View.SoccerLeagues
    Public Property DealerBrands As List(Of GenericListItem) Implements IStep2View.DealerBrands
    Public Property TireModels As List(Of GenericListItem) Implements IStep2View.TireModels
    ''' <summary>
    ''' TireModel is a single string, beside the TireModels list.
    ''' </summary>
    Public Property TireModel As String Implements IStep2View.TireModel
    Public Property TireSizes As List(Of GenericListItem) Implements IStep2View.TireSizes
    Public Property VehicleYears As List(Of GenericListItem) Implements IStep2View.VehicleYears
    Public Property VehicleMakes As List(Of GenericListItem) Implements IStep2View.VehicleMakes
    Public Property VehicleModels As List(Of GenericListItem) Implements IStep2View.VehicleModels
    Public Property SavedData As Step2Values Implements IStep2View.SavedData
End Class

Public Class Step3TestView
    Implements IStep3View

    Public Property SaveCartID As Integer Implements IStep3View.SaveCartID
    Public Property LoginUserUID As Integer Implements IStep3View.LoginUserUID
    ''' <summary>
    ''' GetTermsAndConditions is a property holding WebsiteInformation, not a method.
    ''' </summary>
    Public Property GetTermsAndConditions As WebsiteInformation Implements IStep3View.GetTermsAndConditions
    Public Property SavedData As Step3Values Implements IStep3View.SavedData
    Public Property SubmissionResult As SubmissionInformation Implements IStep3View.SubmissionResult
    Public Property SoccerLeagueDetails As SoccerLeague Implements IStep3View.SoccerLeagueDetails
End Class

''' <summary>
''' One object implements both interfaces, one property each, so it can stand for either receipt
''' view.
''' </summary>
Public Class ReceiptTestView
    Implements IReceiptView, IReceiptViewImpression

    Public Property SubmissionInfo As SubmissionInformation Implements IReceiptView.SubmissionInfo
    Public Property AdImpression As Boolean Implements IReceiptViewImpression.AdImpression
End Class

''' <summary>
''' Holds the user's numeric ID and the list of redemption records written for the dashboard.
''' </summary>
Public Class DashboardTestView
    Implements IDashboardView

    Public Property LoginUserUID As Integer Implements IDashboardView.LoginUserUID
    Public Property RedemptionInformation As List(Of RedemptionInformation) Implements IDashboardView.RedemptionInformation
End Class

Public Class AddressTestView
    Implements IAddressValidateView

    ''' <summary>
    ''' The address check writes its result as a list of UserInformation.
    ''' </summary>
    Public Property ValidateAddress As List(Of UserInformation) Implements IAddressValidateView.ValidateAddress
End Class
