' Drives the second step of a submission form. Each method asks a SubmissionModel for data and
' assigns the result to a property of the IStep2View given to the constructor, and most first
' record their arguments with Diagnostics.CurrentContext.AddTraceInfo. The dropdown lookups
' cascade from promotion to year, make or dealer values held in a Step2Values. SaveData creates
' the cart through the step-one save when none exists and then saves step two. LoadSavedData
' reloads a cart, settles which promotion to use and refills the dependent lists before handing
' the saved values to the view.
Imports MinoLix.Web.BusinessObjects
Imports System.Web


Namespace Presenters

Public Class Step2Presenter
    Protected Property View As Views.IStep2View
    Protected Property Model As Models.SubmissionModel

    Public Sub New(ByVal view As Views.IStep2View)
        Me.View = view
        ' The view is kept for the presenter's lifetime, and each instance builds its own model,
        ' so presenters share no model state.
        Me.Model = New Models.SubmissionModel
    End Sub

    Public Sub GetUniqueIdentifierID(ByVal userID As String)
        Dim parms As String = String.Empty
        parms = "userID=" & userID
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetUniqueIdentifierID", parms)
        View.LoginUserUID = Model.GetUniqueIdentifierID(userID)
    End Sub

    Public Sub GetPromotions(ByVal groupTypeID As Integer, ByVal tireBrand As Integer)
        Dim parms As String = String.Empty
        parms = "groupTypeID=" & groupTypeID.ToString()
        parms += ";tireBrand=" & tireBrand.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetPromotions", parms)
        View.Promotions = Model.GetPromotions(groupTypeID, tireBrand)
    End Sub

    Public Sub GetDealerStates(ByVal promotionID As Integer)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetDealerStates", parms)
        View.DealerStates = Model.GetDealerStates(promotionID)
    End Sub

    Public Sub GetDealerCities(ByVal values As Step2Values)
        Dim parms As String = String.Empty
        ' Step2Values does not override ToString, so the trace records only the type name, not the
        ' dealer fields.
        parms = "values=" & values.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetDealerCities", parms)
        ' Unlike the integer lookups, the three dealer lookups take the whole Step2Values.
        ' LoadSavedData calls them in the order cities, names, locations with the same saved
        ' values.
        View.DealerCities = Model.GetDealerCities(values)
    End Sub

    Public Sub GetDealerNames(ByVal values As Step2Values)
        Dim parms As String = String.Empty
        parms = "values=" & values.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetDealerNames", parms)
        View.DealerNames = Model.GetDealerNames(values)
    End Sub

    Public Sub GetDealerLocations(ByVal values As Step2Values)
        Dim parms As String = String.Empty
        parms = "values=" & values.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetDealerLocations", parms)
        View.DealerLocations = Model.GetDealerLocations(values)
    End Sub

    Public Sub GetSoccerLeaguesByID(ByVal soccerLeagueID As Integer)
    End Sub

    Public Sub GetSoccerLeagues(ByVal subPromotionID As Integer)
        ' This method and the two dealer-brand methods below write to the view without adding a
        ' trace entry.
        View.SoccerLeagues = Model.SoccerLeagues(subPromotionID)
    End Sub

    Public Sub GetDealerBrands()
        View.DealerBrands = Model.DealerBrands()
    End Sub

    Public Sub GetDealerBrand(ByVal promotionID As Integer)
        View.DealerBrands = Model.GetTireModels(promotionID)

    End Sub

    'Gets the tire model when "Other" is selected in Dealer brands dropdown
    Public Sub GetTireModel(ByVal tireModelOther As String)
        Dim parms As String = String.Empty
        ' No model call is made, and the text typed for the Other choice is echoed into
        ' View.TireModel. A Nothing argument throws NullReferenceException on this ToString call.
        parms = "tireModelOther=" & tireModelOther.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetTireModel", parms)
        View.TireModel = tireModelOther.ToString()
    End Sub
    ''' <summary>
    ''' Single-argument overload, used by LoadSavedData, which passes only the promotion. The
    ''' overload below also hands vehicle type and brand to the model.
    ''' </summary>
    Public Sub GetTireModels(ByVal promotionID As Integer)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetTireModels", parms)
        View.TireModels = Model.GetTireModels(promotionID)
    End Sub

    ''' <summary>
    ''' vehicleTypeID is a Byte, so callers must keep it within 0 to 255. Only promotionID is traced.
    ''' </summary>
    Public Sub GetTireModels(ByVal promotionID As Integer,
                             ByVal vehicleTypeID As Byte,
                             ByVal brand As String)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetTireModels", parms)
        View.TireModels = Model.GetTireModels(promotionID, vehicleTypeID, brand)
    End Sub

    Public Sub GetTireSizes(ByVal promotionID As Integer,
                            ByVal tireModel As String)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        ' tireModel is concatenated without ToString, so Nothing just leaves the value empty in
        ' the trace instead of throwing.
        parms += ";tireModel=" & tireModel
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetTireSizes", parms)
        View.TireSizes = Model.GetTireSizes(promotionID, tireModel)
    End Sub

    Public Sub GetVehicleYears(ByVal promotionID As Integer)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetVehicleYears", parms)
        View.VehicleYears = Model.GetVehicleYears(promotionID)
    End Sub

    Public Sub GetVehicleMakes(ByVal promotionID As Integer, ByVal yearID As Integer)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        parms += ";yearID=" & yearID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetVehicleMakes", parms)
        ' Makes depend on the chosen year, and models depend on both make and year. LoadSavedData
        ' rebuilds both lists from the saved VehicleYearID and VehicleMakeID.
        View.VehicleMakes = Model.GetVehicleMakes(promotionID, yearID)
    End Sub

    Public Sub GetVehicleModels(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
        Dim parms As String = String.Empty
        parms = "promotionID=" & promotionID.ToString()
        parms += ";makeID=" & makeID.ToString()
        parms += ";yearID=" & yearID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "GetVehicleModels", parms)
        View.VehicleModels = Model.GetVehicleModels(promotionID, makeID, yearID)
    End Sub

    Public Sub SaveData(ByVal data As Step2Values)
        Dim parms As String = String.Empty
        parms = "data=" & data.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "SaveData", parms)
        ' A CartID of 0 means no cart row exists yet. A step-one record is saved first from the
        ' identity fields, and the ID it returns is written into the caller's data.CartID before
        ' SaveStep2Data runs. For example, if SaveStep1Data returns 412, step two is saved with
        ' CartID 412, whereas reversing the calls would save it with 0.
        If (data.CartID = 0) Then
            Dim stepValue As Step1Values = New Step1Values()
            ' This always copies 0 because the branch only runs then, and the real ID comes back
            ' from SaveStep1Data.
            stepValue.CartID = data.CartID
            ' This line needs a live request, because HttpContext.Current is Nothing outside one
            ' and the line throws. Survey and OptIn keep their defaults, Nothing and False.
            stepValue.CreateUser = HttpContext.Current.User.Identity.Name
            stepValue.IdentifierID = data.IdentifierID
            stepValue.PromotionID = data.PromotionID
            stepValue.UserID = data.UserID
            data.CartID = Model.SaveStep1Data(stepValue)
        End If
        ' The view gets the value SaveStep2Data returns, not data.CartID directly.
        View.SaveCartID = Model.SaveStep2Data(data)
    End Sub

    Public Sub LoadSavedData(ByVal promotionID As Integer, ByVal cartID As Integer)
        Dim parms As String = String.Empty
        parms = "cartID=" & cartID.ToString()
        parms += ";promotionID=" & promotionID.ToString()
        Diagnostics.CurrentContext.AddTraceInfo(Me.GetType().Name, "LoadSavedData", parms)

        Dim values As Step2Values = Model.GetStep2SavedData(cartID)
        ' The promotion is settled in three cases. If both are zero, the step-one record of the
        ' same cart supplies PromotionID for both the values and the lookups. If the caller's ID
        ' is non-zero and the saved one is zero, the caller's ID fills values.PromotionID. If the
        ' saved ID is non-zero, values keeps its own while the lookups below use the caller's
        ' promotionID as passed, so saved 7 with caller 0 runs the lookups with 0.
        If values.PromotionID = 0 AndAlso promotionID = 0 Then
            Dim step1Values As Step1Values = Model.GetStep1SavedData(cartID)
            values.PromotionID = step1Values.PromotionID
            promotionID = step1Values.PromotionID
        Else
            If promotionID > 0 AndAlso values.PromotionID = 0 Then
                values.PromotionID = promotionID
            End If
        End If

        ' Every lookup below uses the local promotionID settled above. The size lookup is given
        ' values.TireModelOther as its tire model.
        GetDealerStates(promotionID)
        GetTireSizes(promotionID, values.TireModelOther)
        GetVehicleMakes(promotionID, values.VehicleYearID)
        GetVehicleModels(promotionID, values.VehicleMakeID, values.VehicleYearID)
        GetDealerCities(values)
        GetDealerNames(values)
        GetDealerLocations(values)
        ' Other promotions leave View.DealerBrands unchanged here.
        If (promotionID = 55) Then
            GetDealerBrands()
        End If

        GetTireModels(promotionID)

        ' Leagues are fetched only when the saved cart already has one, with the promotion ID
        ' passed as GetSoccerLeagues' subPromotionID.
        If values.SoccerLeagueID > 0 Then
            GetSoccerLeagues(promotionID)
        End If

        ' Assigned only after every lookup above has run, carrying any PromotionID filled in
        ' during resolution.
        View.SavedData = values
    End Sub

End Class
End Namespace
