' Presenter for the receipt view. It writes a trace entry, saves the step-three submission through
' a SubmissionModel, and gives the result to the view's SubmissionInfo.
Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Models
Imports MinoLix.Web.Views

Namespace Presenters

    Public Class ReceiptPresenter

        Protected Property View As IReceiptView
        Protected Property Model As SubmissionModel
        Protected Property Model2 As SubmissionModel
        ''' <summary>
        ''' The constructor sets only View and Model, so Model2 and ViewImpression stay Nothing
        ''' unless a subclass assigns them.
        ''' </summary>
        Protected Property ViewImpression As IReceiptViewImpression

        Public Sub New(ByVal view As IReceiptView)
            Me.View = view
            Me.Model = New SubmissionModel
        End Sub

        Public Sub GetSubmissionData(ByVal data As Step3Values, ByVal submissionMethod As AppGlobal.SubmissionMethod, ByVal userOverriddenAddress As Boolean, brandID As Integer, soccerLeagueID As Integer, soccerRebateCode As String)
            Dim parms As String = String.Empty
            ' Step3Values does not override ToString, so the trace text records only the type
            ' name, not the field values.
            parms &= "data=" & data.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetSubmissionData", parms)
            View.SubmissionInfo = Model.SaveSubmission(data, submissionMethod, userOverriddenAddress, brandID, soccerLeagueID, soccerRebateCode) 'where the submission data is saved 
        End Sub

    End Class

End Namespace
