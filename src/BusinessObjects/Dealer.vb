' Plain data holder for a dealer: identifier, name, display text, first address line and display
' order.
Namespace BusinessObjects
Public Class Dealer

    Public Property DealerID As Integer
    Public Property DealerName As String
    Public Property DealerDisplay As String
    Public Property AddressLine1 As String
    Public Property DisplayOrder As Integer


End Class
End Namespace
