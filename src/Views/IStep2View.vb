' Defines the second step's view contract, again made only of write-only properties that receive
' dealer, league, tire and vehicle lists, identifiers and saved values.
Imports MinoLix.Web.BusinessObjects

Namespace Views
Public Interface IStep2View
    WriteOnly Property SaveCartID() As Integer
    WriteOnly Property LoginUserUID() As Integer
    WriteOnly Property Promotions() As List(Of Promotion)
    WriteOnly Property DealerStates As List(Of GenericListItem)
    WriteOnly Property DealerCities As List(Of GenericListItem)
    WriteOnly Property DealerNames As List(Of GenericListItem)
    ''' <summary>
    ''' Unlike the other dealer lists, locations arrive as full Dealer objects rather than generic
    ''' list items.
    ''' </summary>
    WriteOnly Property DealerLocations As List(Of Dealer)
    WriteOnly Property SoccerLeagues As List(Of GenericListItem)
    WriteOnly Property DealerBrands As List(Of GenericListItem)
    WriteOnly Property TireModels As List(Of GenericListItem)
    ''' <summary>
    ''' A single string, set apart from the TireModels option list, so one model value can be pushed
    ''' separately.
    ''' </summary>
    WriteOnly Property TireModel As String
    WriteOnly Property TireSizes As List(Of GenericListItem)
    WriteOnly Property VehicleYears() As List(Of GenericListItem)
    WriteOnly Property VehicleMakes() As List(Of GenericListItem)
    WriteOnly Property VehicleModels() As List(Of GenericListItem)


    WriteOnly Property SavedData() As Step2Values
End Interface
End Namespace
