' Connects the given view to a SubmissionModel created with the presenter: each public method
' records its arguments as trace information, makes the matching model call and stores the result
' on a view property, so the view reads outcomes from its own properties rather than from return
' values.
Namespace Presenters
    Public Class MailInPresenter
#Region "Properties"
        Protected Property View As Views.IMailInView

        Protected Property Model As Models.SubmissionModel
#End Region

        Public Sub New(ByVal view As Views.IMailInView)
            Me.View = view
            Me.Model = New Models.SubmissionModel

        End Sub

        Public Sub SearchForMailInUser(ByVal zip As String, ByVal phone As String, ByVal lastName As String)
            Dim sTrace As String = String.Empty

            sTrace = "zip=" & zip
            sTrace &= ";phone=" & phone
            sTrace &= ";lastName=" & lastName

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SearchForMailInUser", sTrace)

            ' Searching and linking both write to UserUID, so whichever ran last decides the value
            ' the view holds.
            View.UserUID = Model.SearchForMailInUser(zip, phone, lastName)
        End Sub

        Public Sub LinkUserToSubmission(ByVal userID As String, ByVal identifierID As Integer)
            Dim sTrace As String = String.Empty

            sTrace = "userID=" & userID
            sTrace &= ";identifierID=" & identifierID.ToString

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "LinkUserToSubmission", sTrace)

            View.UserUID = Model.LinkUserToSubmission(userID, identifierID)
        End Sub

        Public Sub ValidatePageData(ByVal data As BusinessObjects.Step1ValidationItems)
            Dim sTrace As String = String.Empty

            sTrace = "data=" & data.ToString

            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "ValidatePageData", sTrace)

            ' The model's validation outcome goes to ValidateData for the view to act on.
            View.ValidateData = Model.ValidateStep1Data(data)
        End Sub
    End Class
End Namespace
