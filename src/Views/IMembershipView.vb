' Declares a membership view that receives a login result, user details and an existing-user flag.
Imports System
Namespace Views
    Public Interface IMembershipView

        WriteOnly Property LoginResult As BusinessObjects.UserLogin
        WriteOnly Property LoginUserInformation As BusinessObjects.UserInformation
        WriteOnly Property IsExistingUser As Boolean


    End Interface
End Namespace
