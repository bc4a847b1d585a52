' Presenter for the first form step. Each public method writes a trace entry of its arguments,
' asks a SubmissionModel for data and assigns the result to a property of the IStep1View, so
' results come back through view setters rather than return values. The survey lookups form a
' cascade: configurables and years first, then makes for a year, then models for a make and year.
' LoadSavedData replays that cascade for a stored cart before it gives the saved values to the
' view.
Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Models
Imports MinoLix.Web.Views

Namespace Presenters

    Public Class Step1Presenter

        Protected Property View As IStep1View
        Protected Property Model As SubmissionModel

        Public Sub New(ByVal view As IStep1View)
            Me.View = view
            Me.Model = New SubmissionModel()
        End Sub

        Public Sub GetUniqueIdentifierID(ByVal userID As String)
            Dim parms As String = String.Empty
            parms &= "userID=" & userID
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetUniqueIdentifierID", parms)
            View.LoginUserUID = Model.GetUniqueIdentifierID(userID)
        End Sub

        Public Sub GetPromotions(ByVal groupTypeID As Integer, ByVal tireBrand As Integer)
            Dim parms As String = String.Empty
            parms &= "groupTypeID=" & groupTypeID.ToString()
            parms &= ";tireBrand=" & tireBrand.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetPromotions", parms)
            View.Promotions = Model.GetPromotions(groupTypeID, tireBrand)
        End Sub

        Public Sub GetSurveyConfigurables(ByVal promotionID As Integer)
            Dim parms As String = String.Empty
            parms &= "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetSurveyConfigurables", parms)
            ' Years are requested with a fixed -1 argument rather than promotionID, so the year
            ' list does not change with the promotion.
            View.VehicleYears = Model.GetVehicleYears(-1)
            View.SurveyConfigurables = Model.GetSurveyConfigurables(promotionID)
        End Sub

        Public Sub GetVehicleMakes(ByVal promotionID As Integer, ByVal yearID As Integer)
            Dim parms As String = String.Empty
            parms &= "promotionID=" & promotionID.ToString()
            parms &= ";yearID=" & yearID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetVehicleMakes", parms)
            View.VehicleMakes = Model.GetVehicleMakes(promotionID, yearID)
        End Sub

        Public Sub GetVehicleModels(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
            Dim parms As String = String.Empty
            parms &= "promotionID=" & promotionID.ToString()
            parms &= ";makeID=" & makeID.ToString()
            parms &= ";yearID=" & yearID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetVehicleModels", parms)
            View.VehicleModels = Model.GetVehicleModels(promotionID, makeID, yearID)
        End Sub

        Public Sub SaveData(ByVal data As Step1Values)
            Dim parms As String = String.Empty
            ' Step1Values.ToString is logged as it is; without an override this is only the type
            ' name.
            parms &= "data=" & data.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "SaveData", parms)
            View.SaveCartID = Model.SaveStep1Data(data)
        End Sub

        Public Sub LoadSavedData(ByVal cartID As Integer)
            Dim parms As String = String.Empty
            parms &= "cartID=" & cartID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "LoadSavedData", parms)
            ' savedData is used without a null check, so the cart must exist. Its PromotionID
            ' drives every lookup that follows.
            Dim savedData As Step1Values = Model.GetStep1SavedData(cartID)
            GetSurveyConfigurables(savedData.PromotionID)
            Dim appropriateYear As Integer = 0
            ' Survey answer number 1 holds the year. SingleOrDefault gives Nothing when there is
            ' no such answer and throws when two answers share that number.
            Dim vehicleYear = savedData.Survey.Where(Function(x) x.Number = 1).SingleOrDefault
            If vehicleYear IsNot Nothing Then
                appropriateYear = vehicleYear.SelectedValue
                ' Makes load only for a positive year. For example, a SelectedValue of 0 leaves
                ' VehicleMakes unset.
                If appropriateYear > 0 Then
                    GetVehicleMakes(savedData.PromotionID, appropriateYear)
                End If
            End If
            ' Models need a positive year and a positive make from answer 2. When the year is 0,
            ' answer 2 is never read.
            If appropriateYear > 0 Then
                Dim vehicleMake = savedData.Survey.Where(Function(x) x.Number = 2).SingleOrDefault
                If vehicleMake IsNot Nothing AndAlso vehicleMake.SelectedValue > 0 Then
                    GetVehicleModels(savedData.PromotionID, vehicleMake.SelectedValue, appropriateYear)
                End If
            End If

            ' The saved data is assigned last, so the view has received the dependent lists before
            ' it gets the saved selections.
            View.SavedData = savedData
        End Sub

        Public Sub ValidatePageData(ByVal data As Step1ValidationItems)
            Dim parms As String = String.Empty
            parms &= "data=" & data.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "ValidatePageData", parms)
            ' The model does all the checking, and its result is passed straight to ValidateData.
            View.ValidateData = Model.ValidateStep1Data(data)
        End Sub

    End Class

End Namespace
