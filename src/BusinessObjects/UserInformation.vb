' Holds a user's account, security question and mailing details as plain string properties with no
' logic or validation; the Serializable attribute lets the runtime serialize instances.
Namespace BusinessObjects

  <Serializable()> _
  Public Class UserInformation

    Public Property FirstName As String
    Public Property LastName As String
    Public Property EmailAddress As String
    Public Property Password As String
    Public Property SecurityQuestion As String
    Public Property SecurityQuestionAnswer As String
    Public Property Address As String
    Public Property ApartmentSuite As String
    Public Property City As String
    Public Property State As String
    Public Property Zip As String
    Public Property Phone As String
    Public Property UserID As String

  End Class

End Namespace
