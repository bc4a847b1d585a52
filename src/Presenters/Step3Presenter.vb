' Forwards each step-three request to a SubmissionModel that the presenter creates itself and
' stores the model's answer on the matching view property. Most methods first write a trace entry
' with the presenter's type name, the method name and a "name=value" summary of the argument, then
' make the single model call. GetSoccerLeagueDetails skips the trace.
Imports Microsoft.VisualBasic
Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Models
Imports MinoLix.Web.Views

Namespace Presenters
Public Class Step3Presenter
#Region "Properties"

    Private _View As IStep3View
    Private _Model As SubmissionModel

    Protected Property View() As IStep3View
        Get
            Return _View
        End Get
        Set(ByVal value As IStep3View)
            _View = value
        End Set
    End Property
    Protected Property Model() As SubmissionModel
        Get
            Return _Model
        End Get
        Set(ByVal value As SubmissionModel)
            _Model = value
        End Set
    End Property

    Public Sub New(ByVal view As IStep3View)

        Me.View = view

        Me.Model = New SubmissionModel

    End Sub

#End Region

#Region "Public Methods"

    Public Sub GetUniqueIdentifierID(ByVal userID As String)
        ' log the call for debugging
        Dim s As String = String.Empty
        s = "userID=" + userID

        ' The trace is written before the model call, so the entry exists even if the model call
        ' throws.
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetUniqueIdentifierID", s)

        Me.View.LoginUserUID = Me.Model.GetUniqueIdentifierID(userID)

    End Sub

    Public Sub GetTermsAndConditions(ByVal promotionID As Integer)
        ' log the call for debugging
        Dim s As String = String.Empty
        s = "promotionID=" + promotionID.ToString()

        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetTermsAndConditions", s)

        Me.View.GetTermsAndConditions = Me.Model.GetTermsAndConditions(promotionID)

    End Sub

    Public Sub SaveData(ByVal data As MinoLix.Web.BusinessObjects.Step3Values)

        ' log the call for debugging
        Dim s As String = String.Empty
        ' The summary depends on whatever data.ToString() renders. A Nothing data throws here,
        ' before the model is called.
        s = "data=" + data.ToString()

        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveData", s)

        Me.View.SaveCartID = Me.Model.SaveStep3Data(data)

    End Sub

    Public Sub LoadSavedData(ByVal cartID As Integer)

        ' log the call for debugging
        Dim s As String = String.Empty
        s = "cartID=" + cartID.ToString()

        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "LoadSavedData", s)

        Me.View.SavedData = Me.Model.GetStep3SavedData(cartID)

    End Sub

    Public Sub SaveSubmission(ByVal data As Step3Values, ByVal submissionMethod As AppGlobal.SubmissionMethod, ByVal userOverriddenAddress As Boolean, ByVal brandID As Integer, ByVal soccerLeagueID As Integer, ByVal soccerRebateCode As String)
        ' log the call for debugging
        Dim s As String = String.Empty
        s = "data=" + data.ToString()

        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveSubmission", s)

        ' All six arguments go to the model unchanged, but only data is traced. The submission
        ' method, address override flag, brand, league and rebate code never appear in the trace.
        Me.View.SubmissionResult = Me.Model.SaveSubmission(data, submissionMethod, userOverriddenAddress, brandID, soccerLeagueID, soccerRebateCode)

    End Sub

    Public Sub GetSoccerLeagueDetails(ByVal soccerLeagueID As Integer)

        Me.View.SoccerLeagueDetails = Me.Model.SoccerLeague(soccerLeagueID)

    End Sub

#End Region

End Class
End Namespace
