' Declares a view that only receives a validated list of user records.
Imports MinoLix.Web.BusinessObjects
Namespace Views
    Public Interface IAddressValidateView

#Region "Properties"

        WriteOnly Property ValidateAddress As List(Of BusinessObjects.UserInformation)
#End Region


    End Interface
End Namespace
