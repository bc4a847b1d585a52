' Passes login and profile requests from an IMembershipView to a MembershipModel that the
' presenter creates itself. Each model result is written back onto a view property. It holds no
' other state, so each call is a single model call followed by one view assignment.
Imports Microsoft.VisualBasic
Imports MinoLix.Web.Models
Imports MinoLix.Web.Views
Imports MinoLix.Web.BusinessObjects

Namespace Presenters
Public Class MembershipPresenter

#Region "Properties"

    Private _View As IMembershipView
    Private _Model As MembershipModel

    Protected Property View() As IMembershipView
        Get
            Return _View
        End Get
        Set(ByVal value As IMembershipView)
            _View = value
        End Set
    End Property
    Protected Property Model() As MembershipModel
        Get
            Return _Model
        End Get
        Set(ByVal value As MembershipModel)
            _Model = value
        End Set
    End Property

    Public Sub New(ByVal view As IMembershipView)

        Me.View = view

        Me.Model = New MembershipModel

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Reuses the model's lookup and reduces it to a flag: any non-Nothing UserInformation means
    ''' the user exists.
    ''' </summary>
    Public Sub IsExistingUser(ByVal loginInfo As UserLogin)
        Dim ui As UserInformation = Me.Model.GetExistingUserInformation(loginInfo)
        If ui Is Nothing Then
            Me.View.IsExistingUser = False
        Else
            Me.View.IsExistingUser = True
        End If
    End Sub

    Public Sub ExecuteUserLogin(ByVal loginInfo As UserLogin)

        Me.View.LoginResult = Me.Model.ExecuteUserLogin(loginInfo)

    End Sub

    Public Sub GetExistingUserInformation(ByVal loginInfo As UserLogin)

        Me.View.LoginUserInformation = Me.Model.GetExistingUserInformation(loginInfo)

    End Sub

    Public Sub SaveUserInformation(ByVal userInfo As UserInformation)

        ' The view's LoginUserInformation gets whatever the model returns from the save, not the
        ' passed-in userInfo.
        Me.View.LoginUserInformation = Me.Model.SaveUserInformation(userInfo)

    End Sub

#End Region

End Class
End Namespace
