' Plain data holder for a website's identifier, URL and terms-and-conditions text.
Namespace BusinessObjects
Public Class WebsiteInformation

    Public Property WebsiteInformationID As Integer
    Public Property WebsiteURL As String
    Public Property TermsAndConditions As String


End Class
End Namespace
