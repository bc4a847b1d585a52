' Event arguments that carry one chosen address, as a UserInformation, to a handler.
Imports MinoLix.Web.BusinessObjects

Public Class AddressArgs
    Inherits EventArgs

    Public Property ChosenAddress As UserInformation

End Class
