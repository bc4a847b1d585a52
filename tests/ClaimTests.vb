''' <summary>
''' Claim steps 2 and 3, submission, dashboard, mail-in and banner tracking through their
''' presenters, on the database that the SQL Server stand-in serves.
''' </summary>
Public Class ClaimTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with an empty Step2TestView
    ''' that SaveCart and the test's own calls then share.
    ''' </summary>
    Private ReadOnly step2 As New Step2TestView()
    Private ReadOnly step2Presenter As Step2Presenter

    Public Sub New()
        TestRequest.Begin("http://localhost/Obsalia/Step2.aspx")
        step2Presenter = New Step2Presenter(step2)
    End Sub

    Private Shared Function Texts(ByVal items As IEnumerable(Of GenericListItem)) As String()
        Return items.Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>A signed-in user's cart saved through steps 1 and 2 of the promotion.</summary>
    Private Function SaveCart(ByVal userId As String, ByVal promotionID As Integer, Optional ByVal league As Integer = 0) As Integer
        ' SaveCart signs the user in before saving. A CartID of 0 asks for a new cart, whose id
        ' the presenter reports through the view's SaveCartID. A rebate code is sent only when a
        ' league is given.
        MembershipTests.SignIn(userId)
        step2Presenter.SaveData(New Step2Values With {.CartID = 0, .UserID = userId, .PromotionID = promotionID,
            .DealerState = "IL", .DealerCity = "Chicago", .DealerName = "Tire Depot", .DealerID = 2, .InvoiceNumber = "INV-77",
            .PurchaseDate = New Date(2026, 11, 20), .TireSizeID = 1004, .VehicleYearID = 9, .VehicleMakeID = 1, .VehicleModelID = 1,
            .BrandID = 2, .SoccerLeagueID = league, .SoccerRebateCode = If(league > 0, "KICK-2026", "")})
        Return step2.SaveCartID
    End Function

    <Fact>
    Public Sub DealerCascade()
        ' Each lookup narrows the previous one: the states of promotion 10 as code=name pairs,
        ' then the cities of IL, the dealer names in Chicago and their locations. Moving the
        ' purchase date back to 2025 brings Wheel World into the names, so the dealer list depends
        ' on the purchase date.
        step2Presenter.GetDealerStates(10)
        Assert.Equal({"IL=Illinois", "WI=Wisconsin"}, step2.DealerStates.Select(Function(s) s.Value & "=" & s.Text).ToArray())
        Dim values As New Step2Values With {.PromotionID = 10, .DealerState = "IL", .DealerCity = "Chicago", .PurchaseDate = New Date(2026, 6, 1), .DealerName = "Tire Depot"}
        step2Presenter.GetDealerCities(values)
        Assert.Equal({"Chicago", "Springfield"}, Texts(step2.DealerCities))
        step2Presenter.GetDealerNames(values)
        Assert.Equal({"Lakeshore Tire & Auto", "Tire Depot"}, Texts(step2.DealerNames))
        step2Presenter.GetDealerLocations(values)
        Assert.Equal({"120 N Clark St", "4410 W Diversey Ave"}, step2.DealerLocations.Select(Function(d) d.AddressLine1).ToArray())
        values.PurchaseDate = New Date(2025, 6, 1)
        step2Presenter.GetDealerNames(values)
        Assert.Contains("Wheel World", Texts(step2.DealerNames))
    End Sub

    <Fact>
    Public Sub TireModelsAndSizes()
        step2Presenter.GetTireModels(10)
        Assert.Equal({"Terra AT", "Trail TA", "Urbano AS"}, Texts(step2.TireModels))
        ' With brand 2 and "Obsalia", only Terra AT remains of the three models of promotion 10. A
        ' model that is not in the list (Other brand X1) is passed back as typed.
        step2Presenter.GetTireModels(10, 2, "Obsalia")
        Assert.Equal({"Terra AT"}, Texts(step2.TireModels))
        step2Presenter.GetTireSizes(10, "Urbano AS")
        Assert.Equal({"1001", "1002", "1003"}, step2.TireSizes.Select(Function(s) s.Value).ToArray())
        step2Presenter.GetTireModel("Other brand X1")
        Assert.Equal("Other brand X1", step2.TireModel)
    End Sub

    <Fact>
    Public Sub Step2SaveCreatesCartAndLoadsBack()
        Dim cart As Integer = SaveCart(Guid.NewGuid().ToString(), 10)
        Assert.True(cart > 0)
        ' DealerBrands is cleared first so that the later Null check shows the load for promotion
        ' 10 leaves it unset. The cart of promotion 55 then fills it in the order Obsalia,
        ' BFGoodrich, Uniroyal.
        step2.DealerBrands = Nothing
        step2Presenter.LoadSavedData(0, cart)
        Assert.Equal(10, step2.SavedData.PromotionID)
        Assert.Equal({"IL", "Chicago", "Tire Depot", "INV-77", "2026-11-20"},
                     {step2.SavedData.DealerState, step2.SavedData.DealerCity, step2.SavedData.DealerName, step2.SavedData.InvoiceNumber, step2.SavedData.PurchaseDate.ToString("yyyy-MM-dd")})
        Assert.Equal("Terra AT", step2.SavedData.TireModel)
        Assert.Equal(1004, step2.SavedData.TireSizeID)
        Assert.Equal(2, step2.SavedData.BrandID)
        Assert.Equal(2, step2.DealerLocations.Single(Function(d) d.DealerID = 2).DisplayOrder)
        Assert.Equal({"Escape", "F-150"}, Texts(step2.VehicleModels))
        Assert.Null(step2.DealerBrands)
        Assert.Null(step2.SoccerLeagues)

        Dim brandCart As Integer = SaveCart(Guid.NewGuid().ToString(), 55)
        step2Presenter.LoadSavedData(55, brandCart)
        Assert.Equal({"Obsalia", "BFGoodrich", "Uniroyal"}, Texts(step2.DealerBrands))

        ' Saved with league 2, this cart loads back its rebate code and the two leagues of
        ' promotion 11, while the carts above without a league left SoccerLeagues null.
        Dim soccerCart As Integer = SaveCart(Guid.NewGuid().ToString(), 11, 2)
        step2Presenter.LoadSavedData(0, soccerCart)
        Assert.Equal(11, step2.SavedData.PromotionID)
        Assert.Equal(2, step2.SoccerLeagues.Count)
        Assert.Equal("KICK-2026", step2.SavedData.SoccerRebateCode)
    End Sub

    <Fact>
    Public Sub Step3TermsDocumentsAndLeague()
        Dim view As New Step3TestView()
        Dim presenter As New Step3Presenter(view)
        presenter.GetTermsAndConditions(11)
        Assert.StartsWith("Purchase four new Obsalia tires and register", view.GetTermsAndConditions.TermsAndConditions)
        presenter.GetTermsAndConditions(30)
        ' A promotion without terms (30) sets the view's terms to Nothing rather than an empty
        ' object, and an unknown league (99) does the same below.
        Assert.Null(view.GetTermsAndConditions)

        Dim cart As Integer = SaveCart(Guid.NewGuid().ToString(), 10)
        presenter.SaveData(New Step3Values With {.CartID = cart, .SubmitMethodID = AppGlobal.ReceiptSubmitMethod.Fax, .UploadDocument1 = "receipt.pdf", .UploadDocument2 = "invoice.jpg"})
        Assert.Equal(cart, view.SaveCartID)
        presenter.LoadSavedData(cart)
        ' Fax comes back as 2. The third upload, which was never set, comes back as an empty
        ' string rather than null.
        Assert.Equal({"2", "receipt.pdf", "invoice.jpg", ""}, {view.SavedData.SubmitMethodID.ToString(), view.SavedData.UploadDocument1, view.SavedData.UploadDocument2, view.SavedData.UploadDocument3})

        presenter.GetSoccerLeagueDetails(1)
        Assert.Equal("Chicago Fire Youth Soccer League", view.SoccerLeagueDetails.SoccerLeague)
        Assert.Equal(New Date(2026, 11, 30), view.SoccerLeagueDetails.LeagueEndDate)
        Assert.Equal(30, view.SoccerLeagueDetails.EndGraceDays)
        presenter.GetSoccerLeagueDetails(99)
        Assert.Null(view.SoccerLeagueDetails)
    End Sub

    <Fact>
    Public Sub ReceiptOfSavedCart()
        ' The registered e-mail also serves as the user name for Membership.GetUser, and its
        ' provider key becomes the UserID that the cart and the submission are stored under.
        Dim email As String = MembershipTests.Register()
        Dim userId As String = Membership.GetUser(email).ProviderUserKey.ToString()
        Dim cart As Integer = SaveCart(userId, 11, 1)
        Call New Step3Presenter(New Step3TestView()).SaveData(New Step3Values With {.CartID = cart, .SubmitMethodID = AppGlobal.ReceiptSubmitMethod.MailIn})

        Dim view As New ReceiptTestView()
        Call New ReceiptPresenter(view).GetSubmissionData(New Step3Values With {.CartID = cart, .UserID = userId, .CreateUser = email},
            AppGlobal.SubmissionMethod.Mobile, True, -1, 1, "KICK-2026")
        Dim receipt As SubmissionInformation = view.SubmissionInfo
        Assert.True(receipt.SubmissionID > 0)
        Assert.Equal({"Ana", "Núñez", "100 Main Street Apt 4", "Springfield", "IL", "62701", "2175550100", email},
                     {receipt.FirstName, receipt.LastName, receipt.Address, receipt.City, receipt.StProv, receipt.PostalCode, receipt.Phone, receipt.Email})
        Assert.Equal({"2023", "Ford", "F-150", "Terra AT", "LT265/70R17", "Mail-In", "OB750", "4411", "Chicago Fire Youth Soccer League", "KICK-2026"},
                     {receipt.VehicleYear, receipt.VehicleMake, receipt.VehicleModel, receipt.TireModel, receipt.TireSize, receipt.DocumentSubmitMethodType, receipt.ObsaliaPromotionNumber, receipt.POBox, receipt.SoccerLeagueName, receipt.SoccerRebateCode})
        ' Reads the stored Submission row back to check fields that the receipt does not show.
        Assert.Equal("6|1|1", Database.Scalar("SELECT CONCAT(SubmitTypeID, '|', OverrideAddress, '|', BrandID) FROM Submission WHERE SubmissionID = @id", receipt.SubmissionID))
    End Sub

    <Fact>
    Public Sub DashboardListsAndDeletesCarts()
        Dim userId As String = Guid.NewGuid().ToString()
        Dim view As New DashboardTestView()
        Dim presenter As New DashboardPresenter(view)
        presenter.GetUniqueIdentifierID(userId)
        Dim kept As Integer = SaveCart(userId, 10)
        Dim dropped As Integer = SaveCart(userId, 55)
        presenter.GetRedemptionInformation(userId, view.LoginUserUID)
        ' The cart saved last is listed first, and carts that have not been submitted carry
        ' Indicator 0.
        Assert.Equal({dropped, kept}, view.RedemptionInformation.Select(Function(r) r.ItemID).ToArray())
        Assert.All(view.RedemptionInformation, Sub(r) Assert.Equal(0, r.Indicator))

        presenter.DeleteCartItem(dropped)
        presenter.GetRedemptionInformation(userId, view.LoginUserUID)
        Assert.Equal({kept}, view.RedemptionInformation.Select(Function(r) r.ItemID).ToArray())
        ' Only the kept cart of promotion 10 remains, shown with that promotion's name.
        Assert.Equal("Obsalia All-Season $70 Rebate", view.RedemptionInformation(0).Promotion)
    End Sub

    <Fact>
    Public Sub MailInSearchAndLink()
        Dim view As New MailInTestView()
        Dim presenter As New MailInPresenter(view)
        ' A mail-in user is found by ZIP, phone and last name. The phone matches even though it is
        ' written with parentheses, and the name matches even though it is lower-case. One digit
        ' off in the phone (0148) finds nobody, and UserUID falls to 0.
        presenter.SearchForMailInUser("60601", "(312) 555-0147", "lopez")
        Assert.Equal(9001, view.UserUID)
        presenter.SearchForMailInUser("77002", "713-555-0110", "Nguyen")
        Assert.Equal(0, view.UserUID)
        presenter.SearchForMailInUser("60601", "312-555-0148", "Lopez")
        Assert.Equal(0, view.UserUID)

        Dim userId As String = Guid.NewGuid().ToString()
        ' Linking gives the new user the submission's UserUID, so that user's dashboard then lists
        ' the one submitted claim, with Indicator 1 and status Paid instead of a cart.
        presenter.LinkUserToSubmission(userId, 9002)
        Assert.Equal(9002, view.UserUID)
        Dim dashboard As New DashboardTestView()
        Dim dashboardPresenter As New DashboardPresenter(dashboard)
        dashboardPresenter.GetUniqueIdentifierID(userId)
        dashboardPresenter.GetRedemptionInformation(userId, dashboard.LoginUserUID)
        Dim claim As RedemptionInformation = dashboard.RedemptionInformation.Single()
        Assert.Equal({"1", "Paid", "2026-08-30"}, {claim.Indicator.ToString(), claim.Status, claim.PurchaseDate.ToString("yyyy-MM-dd")})
    End Sub

    <Fact>
    Public Sub BannerImpressionStored()
        Dim view As New ReceiptTestView()
        Dim userId As String = Guid.NewGuid().ToString()
        Call New ImpressionPresenter(view).AddAdImpression(BannerTracking.CydeTecConfirmationBanner, userId, "http://localhost/Obsalia/Receipt.aspx", "confirmation.png", 1, 0)
        Assert.True(view.AdImpression)
        ' The stored Impression and Clicked values match the last two arguments passed, 1 and 0.
        Assert.Equal("1|0|confirmation.png", Database.Scalar("SELECT CONCAT(Impression, '|', Clicked, '|', ImageName) FROM BannerTracking WHERE UserID = @id", userId))
    End Sub

End Class

''' <summary>Reads the application database through the SQL Server stand-in, as the site does.</summary>
Public Module Database
    Public Function Scalar(ByVal sql As String, ByVal id As Object) As String
        ' Opens a new connection for each call with the site's Obsalia_Submission connection
        ' string. Only @id is bound, and a null or DBNull result becomes an empty string through
        ' Convert.ToString.
        Using connection As New Data.SqlClient.SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("Obsalia_Submission").ConnectionString)
            connection.Open()
            Using cmd As New Data.SqlClient.SqlCommand(sql, connection)
                cmd.Parameters.AddWithValue("@id", id)
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Module
