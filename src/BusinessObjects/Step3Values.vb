' Holds the values of one step-three submission: cart, user, method and submission IDs, up to
' three uploaded document names and the creating user, with no behavior of its own.
Imports MinoLix.Web.BusinessObjects

Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace BusinessObjects
Public Class Step3Values

#Region "Variables"

#End Region

#Region "Properties"

    Public Property CartID As Integer

    Public Property UserID As String

    Public Property SubmitMethodID As Integer

    Public Property SubmissionID As Integer

    Public Property UploadDocument1 As String

    Public Property UploadDocument2 As String

    Public Property UploadDocument3 As String

    Public Property CreateUser As String

#End Region

End Class
End Namespace
