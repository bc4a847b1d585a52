''' <summary>
''' Claim step 1 through Step1Presenter, on the database that the SQL Server stand-in serves.
''' </summary>
Public Class Step1Tests

    Private ReadOnly view As New Step1TestView()
    Private ReadOnly presenter As Step1Presenter

    Public Sub New()
        ' The request begins before the presenter is built, so its data calls run inside a request
        ' context.
        TestRequest.Begin()
        presenter = New Step1Presenter(view)
    End Sub

    <Fact>
    Public Sub PromotionsForGroupAndBrand()
        presenter.GetPromotions(AppGlobal.GroupType.Consumer, AppGlobal.TireBrand.Obsalia)
        ' The consumer group with that brand gives promotions 10, 11 and 55 in that order, and 11
        ' is flagged as soccer.
        Assert.Equal({"10", "11", "55"}, view.Promotions.Select(Function(p) p.Value).ToArray())
        Assert.True(view.Promotions.Single(Function(p) p.Value = "11").IsSoccer)
        presenter.GetPromotions(AppGlobal.GroupType.Employee, AppGlobal.TireBrand.Uniroyal)
        ' A group and brand with no promotions give an empty list, not Nothing.
        Assert.Empty(view.Promotions)
    End Sub

    <Fact>
    Public Sub SurveyComesWithVehicleYears()
        presenter.GetSurveyConfigurables(10)
        ' Promotion 10 comes with twelve vehicle years, the first being 2026, and three survey
        ' questions numbered 1 to 3.
        Assert.Equal(12, view.VehicleYears.Count)
        Assert.Equal("2026", view.VehicleYears.First().Text)
        Assert.Equal({1, 2, 3}, view.SurveyConfigurables.Select(Function(q) q.Number).ToArray())
        Assert.Equal("Dealer & store", view.SurveyConfigurables(2).Answers(0).Text)
        presenter.GetSurveyConfigurables(999)
        ' An unknown promotion gives an empty survey list.
        Assert.Empty(view.SurveyConfigurables)
    End Sub

    <Fact>
    Public Sub MakesForYearAndModelsForMake()
        presenter.GetVehicleMakes(10, 1)
        Assert.Equal({"Ford", "Honda", "Toyota"}, view.VehicleMakes.Select(Function(m) m.Text).ToArray())
        presenter.GetVehicleModels(10, 1, 9)
        Assert.Equal({"Escape", "F-150"}, view.VehicleModels.Select(Function(m) m.Text).ToArray())
    End Sub

    <Fact>
    Public Sub SavedCartLoadsBack()
        Dim userId As String = Guid.NewGuid().ToString()
        presenter.GetUniqueIdentifierID(userId)
        Dim identifier As Integer = view.LoginUserUID
        Assert.True(identifier > 0)
        presenter.GetUniqueIdentifierID(userId)
        ' Asking again for the same user ID returns the same identifier instead of creating
        ' another.
        Assert.Equal(identifier, view.LoginUserUID)

        Dim survey As New List(Of SurveyQuestion) From {
            New SurveyQuestion With {.Number = 1, .SelectedValue = 9},
            New SurveyQuestion With {.Number = 2, .SelectedValue = 3},
            New SurveyQuestion With {.Number = 3}}
        ' CartID 0 creates a new cart, and its ID comes back in SaveCartID.
        presenter.SaveData(New Step1Values With {.CartID = 0, .IdentifierID = identifier, .UserID = userId, .PromotionID = 10, .OptIn = True, .Survey = survey, .CreateUser = userId})
        Dim cart As Integer = view.SaveCartID
        Assert.True(cart > 0)

        presenter.LoadSavedData(cart)
        Assert.Equal(10, view.SavedData.PromotionID)
        Assert.True(view.SavedData.OptIn)
        ' The third question was saved with no selection and loads back as -1.
        Assert.Equal({"1=9", "2=3", "3=-1"}, view.SavedData.Survey.Select(Function(q) q.Number & "=" & q.SelectedValue).ToArray())
        ' Loading the cart also fills the view's makes and models from the saved survey answers.
        Assert.Equal({"Accord", "Civic"}, view.VehicleModels.Select(Function(m) m.Text).ToArray())
        Assert.Contains(view.VehicleMakes, Function(m) m.Text = "Honda")

        survey(0).SelectedValue = -1
        ' Saving with the existing CartID updates that cart rather than creating one.
        presenter.SaveData(New Step1Values With {.CartID = cart, .IdentifierID = identifier, .UserID = userId, .PromotionID = 11, .Survey = survey})
        Assert.Equal(cart, view.SaveCartID)
        Dim reloaded As New Step1TestView()
        Call New Step1Presenter(reloaded).LoadSavedData(cart)
        Assert.Equal(11, reloaded.SavedData.PromotionID)
        ' With the first answer now -1, a fresh view gets no makes or models; both stay Nothing.
        Assert.Null(reloaded.VehicleMakes)
        Assert.Null(reloaded.VehicleModels)
        ' A cart ID that does not exist throws InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Sub() presenter.LoadSavedData(-5))
    End Sub

End Class
