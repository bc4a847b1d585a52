' Plain property bag for the second step of a submission, holding the cart, dealer, purchase,
' tire, vehicle and soccer choices. Step2Presenter saves it, reloads it and passes it whole to the
' dealer lookups.
Imports MinoLix.Web.BusinessObjects

Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace BusinessObjects
Public Class Step2Values

#Region "Variables"

#End Region

#Region "Properties"

    ''' <summary>
    ''' A CartID of 0 makes Step2Presenter.SaveData create the cart first and write the new ID back
    ''' here.
    ''' </summary>
    Public Property CartID As Integer

    Public Property IdentifierID As Integer

    Public Property UserID As String

    Public Property PromotionID As Integer

    Public Property DealerState As String

    Public Property DealerCity As String

    Public Property DealerName As String

    Public Property DealerNameOther As String

    Public Property DealerID As Integer

    Public Property InvoiceNumber As String

    Public Property PurchaseDate As DateTime

    Public Property TireModel As String

    ''' <summary>
    ''' Nullable, so Nothing can be told apart from a real size ID of 0.
    ''' </summary>
    Public Property TireSizeID As Nullable(Of Integer)

    Public Property TireModelOther As String

    Public Property TireSizeOther As String

    Public Property VehicleYearID As Integer

    Public Property VehicleMakeID As Integer

    Public Property VehicleModelID As Integer

    Public Property BrandID As Integer

    Public Property SoccerLeagueID As Integer

    Public Property SoccerRebateCode As String

#End Region

End Class

End Namespace
