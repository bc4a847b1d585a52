' Presenter for a dashboard view. Each public method traces its arguments through
' Diagnostics.CurrentContext.AddTraceInfo, calls a SubmissionModel and, for the two lookups,
' writes the result onto the matching view property. DeleteCartItem only calls the model and sets
' nothing on the view, so the view must reload its data itself afterwards.
Imports MinoLix.Web.BusinessObjects

Namespace Presenters

Public Class DashboardPresenter
    Protected Property View As Views.IDashboardView
    Protected Property Model As Models.SubmissionModel

    Public Sub New(ByVal view As Views.IDashboardView)
        Me.View = view
        ' Each presenter instance builds its own SubmissionModel, so no model state is shared
        ' between presenters.
        Me.Model = New Models.SubmissionModel
    End Sub

    Public Sub GetUniqueIdentifierID(ByVal userID As String)
        Dim parms As String = String.Empty
        parms = "userID=" & userID
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetUniqueIdentifierID", parms)
        View.LoginUserUID = Model.GetUniqueIdentifierID(userID)
    End Sub

    Public Sub GetRedemptionInformation(ByVal userID As String, ByVal loginNameUID As Integer)
        Dim parms As String = String.Empty
        parms = "userID=" & userID
        parms += ";loginNameUID=" & loginNameUID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetRedemptionInformation", parms)
        View.RedemptionInformation = Model.GetRedemptionInformation(userID, loginNameUID)
    End Sub

    Public Sub DeleteCartItem(ByVal cartID As Integer)
        Dim parms As String = String.Empty
        parms = "cartID=" & cartID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "DeleteCartItem", parms)
        Model.DeleteCartItem(cartID)
    End Sub

End Class
End Namespace
