Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Claim step 2 (Step2Presenter): purchase date and invoice; the dealer by state, city, name
    ''' and location; the tire model and size, or other texts; the vehicle; the brand for promotion
    ''' 55; the league and rebate code for a soccer promotion.
    ''' </summary>
    Public Class Step2
        Inherits UI.ClaimPage
        Implements IStep2View

        ''' <summary>
        ''' The value of the "Other" tire model item; TireModel_Changed and Continue_Click compare
        ''' the selection with it to switch to the typed model and size.
        ''' </summary>
        Private Const OtherModel As String = "(other)"

        ''' <summary>
        ''' Bound to the markup's lists; most are filled from the lists dictionary with the Bind
        ''' calls.
        ''' </summary>
        Protected DealerState, DealerCity, DealerName, DealerLocation, TireModel, TireSize As DropDownList
        Protected VehicleYear, VehicleMake, VehicleModel, Brand, SoccerLeague As DropDownList
        Protected PurchaseDate, InvoiceNumber, DealerNameOther, TireModelOther, TireSizeOther, SoccerRebateCode As TextBox
        Protected BrandPanel, SoccerPanel As Panel
        Protected Status As Label

        ''' <summary>
        ''' Created in each OnLoad, so the event handlers that run after it in a postback can use
        ''' it.
        ''' </summary>
        Private presenter As Step2Presenter
        ''' <summary>
        ''' Each presenter setter stores its list under its own key, so a key exists only if the
        ''' presenter supplied that list in this request. ContainsKey tells which optional lists,
        ''' such as leagues and brands, came back; indexing a missing key throws.
        ''' </summary>
        Private lists As New Dictionary(Of String, List(Of GenericListItem))
        ''' <summary>
        ''' The dealer rows from GetDealerLocations; State_Changed and City_Changed reset it to
        ''' Nothing so ShowLocations shows only the placeholder.
        ''' </summary>
        Private locations As List(Of Dealer)
        Private promotionList As List(Of Promotion)
        Private saved As Step2Values
        ''' <summary>
        ''' The tire model text that GetTireModel returns through the TireModelText setter.
        ''' </summary>
        Private modelText As String
        Private cartID, identifier As Integer

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Step2.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            presenter = New Step2Presenter(Me)
            ' Lists are loaded only on the first GET; on a postback the lists keep their items
            ' from view state, and the change handlers rebind only the dependent lists.
            If IsPostBack Then Return
            ' Without a cart from step 1 there is nothing to load, so the user goes back to step
            ' 1.
            If UserProfile.CartID = 0 Then Response.Redirect("~/Obsalia/Step1.aspx")
            Dim promotionID As Integer = UserProfile.PromotionID
            presenter.GetVehicleYears(promotionID)
            ' LoadSavedData reports the cart through SavedData. The lists read from the dictionary
            ' below are those the presenter calls supply through their setters.
            presenter.LoadSavedData(promotionID, UserProfile.CartID)
            presenter.GetPromotions(AppGlobal.GroupType.Consumer, AppGlobal.TireBrand.Obsalia)
            ' Promotion.Value is text, so the saved ID is compared as text; for example,
            ' PromotionID 12 matches a Value of "12" only if that promotion is also marked
            ' IsSoccer.
            Dim isSoccer As Boolean = promotionList.Any(Function(p) p.Value = saved.PromotionID.ToString() AndAlso p.IsSoccer)
            ' Leagues are fetched only if the load above did not already supply them.
            If isSoccer AndAlso Not lists.ContainsKey("SoccerLeagues") Then presenter.GetSoccerLeagues(saved.PromotionID)
            SoccerPanel.Visible = isSoccer
            ' The brand choice appears only when the presenter supplied a dealer-brand list.
            ' Values() then sends BrandID 0 while the panel is hidden.
            BrandPanel.Visible = lists.ContainsKey("DealerBrands")

            ' A Date that was never set has year 1, and a year of 1900 or earlier is treated as no
            ' purchase date, so the box is left empty.
            If saved.PurchaseDate.Year > 1900 Then PurchaseDate.Text = saved.PurchaseDate.ToString("yyyy-MM-dd")
            InvoiceNumber.Text = saved.InvoiceNumber
            DealerNameOther.Text = saved.DealerNameOther
            ' Each tuple pairs a list with its dictionary key and saved value. CObj turns the text
            ' and integer values into Object, so all tuples have one type and fit one array.
            For Each pair In {Tuple.Create(DealerState, "DealerStates", CObj(saved.DealerState)), Tuple.Create(DealerCity, "DealerCities", CObj(saved.DealerCity)),
                              Tuple.Create(DealerName, "DealerNames", CObj(saved.DealerName)), Tuple.Create(VehicleYear, "VehicleYears", CObj(saved.VehicleYearID)),
                              Tuple.Create(VehicleMake, "VehicleMakes", CObj(saved.VehicleMakeID)), Tuple.Create(VehicleModel, "VehicleModels", CObj(saved.VehicleModelID)),
                              Tuple.Create(Brand, "DealerBrands", CObj(saved.BrandID)), Tuple.Create(SoccerLeague, "SoccerLeagues", CObj(saved.SoccerLeagueID))}
                ' A list the presenter did not supply is bound to Nothing.
                Bind(pair.Item1, If(lists.ContainsKey(pair.Item2), lists(pair.Item2), Nothing))
                SelectValue(pair.Item1, pair.Item3)
            Next
            ' The saved dealer is preselected among the locations, if the load supplied any.
            ShowLocations(saved.DealerID)
            SoccerRebateCode.Text = saved.SoccerRebateCode

            Dim vehicle As Integer() = TryCast(Session("Step1Vehicle"), Integer())
            ' Step 1's vehicle is used only when the saved cart has none. Each handler fills the
            ' next list, so the choice must go year, then makes, then make, then models, then
            ' model.
            If saved.VehicleYearID = 0 AndAlso vehicle IsNot Nothing Then
                SelectValue(VehicleYear, vehicle(0))
                Year_Changed(Nothing, EventArgs.Empty)
                SelectValue(VehicleMake, vehicle(1))
                Make_Changed(Nothing, EventArgs.Empty)
                SelectValue(VehicleModel, vehicle(2))
            End If

            ' Tire models must have been supplied during the load, or this index throws. "Other"
            ' is added after the bound items.
            Bind(TireModel, lists("TireModels"))
            TireModel.Items.Add(New ListItem("Other", OtherModel))
            ' Typed texts saved for "Other" take priority; the size list is emptied because listed
            ' sizes belong to listed models.
            If Not String.IsNullOrEmpty(saved.TireModelOther) Then
                TireModel.SelectedValue = OtherModel
                TireModelOther.Text = saved.TireModelOther
                TireSizeOther.Text = saved.TireSizeOther
                Bind(TireSize, Nothing)
            Else
                SelectValue(TireModel, saved.TireModel)
                ' The sizes for the saved model are loaded first so the saved size can be
                ' selected.
                TireModel_Changed(Nothing, EventArgs.Empty)
                SelectValue(TireSize, saved.TireSizeID)
            End If
        End Sub

        ''' <summary>
        ''' Builds Step2Values from the current controls. A date that does not parse leaves
        ''' purchased at year 1, which each "&lt; 1900" check treats as missing; brand and soccer
        ''' fields are zero or empty while their panel is hidden.
        ''' </summary>
        Private Function Values() As Step2Values
            Dim purchased As Date
            ' Parsed with the invariant culture, so "2023-04-15" reads the same on any server
            ' culture.
            Date.TryParse(PurchaseDate.Text.Trim(), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, purchased)
            Return New Step2Values With {.CartID = UserProfile.CartID, .UserID = UserKey, .PromotionID = UserProfile.PromotionID,
                .DealerState = DealerState.SelectedValue, .DealerCity = DealerCity.SelectedValue, .DealerName = DealerName.SelectedValue,
                .DealerID = SelectedNumber(DealerLocation), .DealerNameOther = DealerNameOther.Text.Trim(), .InvoiceNumber = InvoiceNumber.Text.Trim(),
                .PurchaseDate = purchased, .VehicleYearID = SelectedNumber(VehicleYear), .VehicleMakeID = SelectedNumber(VehicleMake),
                .VehicleModelID = SelectedNumber(VehicleModel), .BrandID = If(BrandPanel.Visible, SelectedNumber(Brand), 0),
                .SoccerLeagueID = If(SoccerPanel.Visible, SelectedNumber(SoccerLeague), 0), .SoccerRebateCode = If(SoccerPanel.Visible, SoccerRebateCode.Text.Trim(), "")}
        End Function

        ''' <summary>
        ''' Rebuilds the location list: the empty placeholder, then the dealers in DisplayOrder with
        ''' AddressLine1 as text and DealerID as value, then the given dealer is selected. Callers
        ''' pass 0 when nothing should be preselected.
        ''' </summary>
        Private Sub ShowLocations(ByVal selected As Integer)
            DealerLocation.Items.Clear()
            DealerLocation.Items.Add(New ListItem("-- choose --", ""))
            If locations IsNot Nothing Then
                For Each d As Dealer In locations.OrderBy(Function(l) l.DisplayOrder)
                    DealerLocation.Items.Add(New ListItem(d.AddressLine1, d.DealerID.ToString()))
                Next
            End If
            SelectValue(DealerLocation, selected)
        End Sub

        ''' <summary>
        ''' A new state gives new cities; dealer names and locations are cleared because they
        ''' belonged to the old city.
        ''' </summary>
        Protected Sub State_Changed(ByVal sender As Object, ByVal e As EventArgs)
            presenter.GetDealerCities(Values())
            Bind(DealerCity, lists("DealerCities"))
            Bind(DealerName, Nothing)
            locations = Nothing
            ShowLocations(0)
        End Sub

        Protected Sub City_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' Dealer names are looked up only with a purchase date, because Values() sends that
            ' date to GetDealerNames.
            If Values().PurchaseDate.Year < 1900 Then
                Status.Text = "Please enter the purchase date first."
                Return
            End If
            presenter.GetDealerNames(Values())
            Bind(DealerName, lists("DealerNames"))
            locations = Nothing
            ShowLocations(0)
        End Sub

        Protected Sub Name_Changed(ByVal sender As Object, ByVal e As EventArgs)
            presenter.GetDealerLocations(Values())
            ' A lone location is preselected: one dealer with DealerID 345 selects 345, while two
            ' dealers leave the placeholder selected.
            ShowLocations(If(locations.Count = 1, locations(0).DealerID, 0))
        End Sub

        Protected Sub TireModel_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' With the placeholder or "Other" there are no listed sizes, so the size list is
            ' emptied instead of being looked up.
            If TireModel.SelectedValue = OtherModel OrElse TireModel.SelectedValue = "" Then
                Bind(TireSize, Nothing)
            Else
                presenter.GetTireSizes(UserProfile.PromotionID, TireModel.SelectedValue)
                Bind(TireSize, lists("TireSizes"))
            End If
        End Sub

        Protected Sub Year_Changed(ByVal sender As Object, ByVal e As EventArgs)
            presenter.GetVehicleMakes(UserProfile.PromotionID, SelectedNumber(VehicleYear))
            Bind(VehicleMake, lists("VehicleMakes"))
            Bind(VehicleModel, Nothing)
        End Sub

        Protected Sub Make_Changed(ByVal sender As Object, ByVal e As EventArgs)
            presenter.GetVehicleModels(UserProfile.PromotionID, SelectedNumber(VehicleMake), SelectedNumber(VehicleYear))
            Bind(VehicleModel, lists("VehicleModels"))
        End Sub

        Protected Sub Continue_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim data As Step2Values = Values()
            ' Nothing is saved until the date parses to a year after 1900 and an invoice number is
            ' given.
            If data.PurchaseDate.Year < 1900 OrElse InvoiceNumber.Text.Trim() = "" Then
                Status.Text = "Please enter the purchase date (yyyy-mm-dd) and the invoice number."
                Return
            End If
            If TireModel.SelectedValue = OtherModel Then
                ' The typed model goes through GetTireModel, and the returned modelText is saved;
                ' the typed size is saved as it stands.
                presenter.GetTireModel(TireModelOther.Text.Trim())
                data.TireModelOther = modelText
                data.TireSizeOther = TireSizeOther.Text.Trim()
            ElseIf SelectedNumber(TireSize) > 0 Then
                data.TireModel = TireModel.SelectedValue
                data.TireSizeID = SelectedNumber(TireSize)
            End If
            ' This must run before SaveData, because it fills identifier, which the data carries.
            presenter.GetUniqueIdentifierID(UserKey)
            data.IdentifierID = identifier
            presenter.SaveData(data)
            ' SaveData reports the cart through SaveCartID, and that cart replaces the one in the
            ' profile.
            UserProfile.CartID = cartID
            UserProfile.Save()
            ' Receipt reads this from session for the brand, league and rebate code of the
            ' submission.
            Session("Step2Values") = data
            Response.Redirect("~/Obsalia/Step3.aspx")
        End Sub

#Region " IStep2View "
        Private WriteOnly Property SaveCartID As Integer Implements IStep2View.SaveCartID
            Set(ByVal value As Integer)
                cartID = value
            End Set
        End Property

        Private WriteOnly Property LoginUserUID As Integer Implements IStep2View.LoginUserUID
            Set(ByVal value As Integer)
                identifier = value
            End Set
        End Property

        Private WriteOnly Property Promotions As List(Of Promotion) Implements IStep2View.Promotions
            Set(ByVal value As List(Of Promotion))
                promotionList = value
            End Set
        End Property

        Private WriteOnly Property DealerStates As List(Of GenericListItem) Implements IStep2View.DealerStates
            Set(ByVal value As List(Of GenericListItem))
                lists("DealerStates") = value
            End Set
        End Property

        Private WriteOnly Property DealerCities As List(Of GenericListItem) Implements IStep2View.DealerCities
            Set(ByVal value As List(Of GenericListItem))
                lists("DealerCities") = value
            End Set
        End Property

        Private WriteOnly Property DealerNames As List(Of GenericListItem) Implements IStep2View.DealerNames
            Set(ByVal value As List(Of GenericListItem))
                lists("DealerNames") = value
            End Set
        End Property

        Private WriteOnly Property DealerLocations As List(Of Dealer) Implements IStep2View.DealerLocations
            Set(ByVal value As List(Of Dealer))
                locations = value
            End Set
        End Property

        Private WriteOnly Property SoccerLeagues As List(Of GenericListItem) Implements IStep2View.SoccerLeagues
            Set(ByVal value As List(Of GenericListItem))
                lists("SoccerLeagues") = value
            End Set
        End Property

        Private WriteOnly Property DealerBrands As List(Of GenericListItem) Implements IStep2View.DealerBrands
            Set(ByVal value As List(Of GenericListItem))
                lists("DealerBrands") = value
            End Set
        End Property

        Private WriteOnly Property TireModels As List(Of GenericListItem) Implements IStep2View.TireModels
            Set(ByVal value As List(Of GenericListItem))
                lists("TireModels") = value
            End Set
        End Property

        ''' <summary>
        ''' Named TireModelText because TireModel is already the DropDownList field; it carries
        ''' GetTireModel's result.
        ''' </summary>
        Private WriteOnly Property TireModelText As String Implements IStep2View.TireModel
            Set(ByVal value As String)
                modelText = value
            End Set
        End Property

        Private WriteOnly Property TireSizes As List(Of GenericListItem) Implements IStep2View.TireSizes
            Set(ByVal value As List(Of GenericListItem))
                lists("TireSizes") = value
            End Set
        End Property

        Private WriteOnly Property VehicleYears As List(Of GenericListItem) Implements IStep2View.VehicleYears
            Set(ByVal value As List(Of GenericListItem))
                lists("VehicleYears") = value
            End Set
        End Property

        Private WriteOnly Property VehicleMakes As List(Of GenericListItem) Implements IStep2View.VehicleMakes
            Set(ByVal value As List(Of GenericListItem))
                lists("VehicleMakes") = value
            End Set
        End Property

        Private WriteOnly Property VehicleModels As List(Of GenericListItem) Implements IStep2View.VehicleModels
            Set(ByVal value As List(Of GenericListItem))
                lists("VehicleModels") = value
            End Set
        End Property

        Private WriteOnly Property SavedData As Step2Values Implements IStep2View.SavedData
            Set(ByVal value As Step2Values)
                saved = value
            End Set
        End Property
#End Region

    End Class

End Namespace
