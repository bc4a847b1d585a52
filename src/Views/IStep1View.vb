' Defines a view contract whose members are all write-only, so data only flows in: promotions,
' vehicle and survey option lists, identifiers, saved values and validation results.
Imports MinoLix.Web.BusinessObjects

Namespace Views
Public Interface IStep1View
    WriteOnly Property Promotions() As List(Of Promotion)
    WriteOnly Property VehicleYears() As List(Of GenericListItem)
    WriteOnly Property VehicleMakes() As List(Of GenericListItem)
    WriteOnly Property VehicleModels() As List(Of GenericListItem)
    WriteOnly Property SurveyConfigurables() As List(Of SurveyQuestion)
    WriteOnly Property SaveCartID() As Integer
    WriteOnly Property LoginUserUID() As Integer

    WriteOnly Property SavedData() As Step1Values
    WriteOnly Property ValidateData() As Step1ValidationItems

End Interface
End Namespace
