' Holds login input and outcome in UserLogin, whose constructor starts it with an empty name and
' password and the status LoginRequest, and lists the banner kinds.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Namespace BusinessObjects


    Public Class UserLogin

        Public Enum Status
            LoginRequest
            LoginSuccessful
            UserInfoRequest
            UserNotFound
            AccountLocked
        End Enum

        Public Sub New()
            Me.LoginName = String.Empty
            Me.Password = String.Empty
            Me.LoginStatus = Status.LoginRequest
        End Sub

        Public Property LoginName As String
        Public Property Password As String
        Public Property LoginStatus As Status
    End Class
End Namespace

''' <summary>
''' Values are fixed from 1 upward, so zero matches no member.
''' </summary>
Public Enum BannerTracking
    ObsaliaRewardCenterBanner = 1
    ObsaliaConsumerStatusBanner = 2
    CydeTecConfirmationBanner = 3
End Enum
