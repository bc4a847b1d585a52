' Plain property bags with no logic, used for the first step of a submission. They hold the values
' saved to create a cart, a validation result with a name, and a flat record of a claim's contact,
' vehicle, tire and rebate details. Step2Presenter builds a Step1Values when no cart exists yet.
Namespace BusinessObjects
''' <summary>
''' Step1Values
''' </summary>
''' <remarks></remarks>
Public Class Step1Values
    Property CartID As Integer
    Property IdentifierID As Integer
    Property UserID As String
    Property PromotionID As Integer
    Property OptIn As Boolean
    ''' <summary>
    ''' Auto-properties start as Nothing, so Survey stays Nothing until a caller assigns a list.
    ''' </summary>
    Property Survey As List(Of SurveyQuestion)
    Property CreateUser As String
End Class

Public Class Step1ValidationItems
    Property Valid As Integer
    Property FirstName As String
    Property Lastname As String
End Class

''' <summary>
''' SubmissionInformation
''' </summary>
''' <remarks></remarks>
Public Class SubmissionInformation
    Property SubmissionID As Integer
    Property FirstName As String
    Property LastName As String
    Property Address As String
    Property City As String
    Property StProv As String
    Property PostalCode As String
    Property Phone As String
    Property Email As String
    Property VehicleYear As String
    Property VehicleMake As String
    Property VehicleModel As String
    Property TireModel As String
    Property TireSize As String
    Property DocumentSubmitMethodType As String
    Property ObsaliaPromotionNumber As String
    Property POBox As String
    Property SoccerLeagueName As String
    Property SoccerRebateCode As String
End Class
End Namespace
