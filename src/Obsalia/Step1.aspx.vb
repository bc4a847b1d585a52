Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Claim step 1 (Step1Presenter): the promotion, the survey with the vehicle year (question 1)
    ''' and make (question 2), and the claimant's name. ?cart= resumes a cart (0 starts a new one);
    ''' the cart and promotion are kept in the profile.
    ''' </summary>
    Public Class Step1
        Inherits UI.ClaimPage
        Implements IStep1View

        Protected Promotion, VehicleYear, VehicleMake, VehicleModel As DropDownList
        Protected FirstName, LastName As TextBox
        Protected Questions As PlaceHolder
        Protected OptIn As CheckBox
        Protected Status As Label

        ''' <summary>
        ''' A new Step1Presenter is made in each OnLoad, because each request builds a new page
        ''' instance.
        ''' </summary>
        Private presenter As Step1Presenter
        Private promotionList As List(Of Promotion)
        ''' <summary>
        ''' Filled by the presenter through the VehicleYears, VehicleMakes and VehicleModels
        ''' setters, and only for the request in which a call supplied them.
        ''' </summary>
        Private years, makes, models As List(Of GenericListItem)
        ''' <summary>
        ''' Nothing until GetSurveyConfigurables fills it through the SurveyConfigurables setter in
        ''' this request; ShowQuestions uses that to skip a second fetch.
        ''' </summary>
        Private survey As List(Of SurveyQuestion)
        ''' <summary>
        ''' Set only by LoadSavedData, which runs on a first GET with a cart. On postbacks it stays
        ''' Nothing.
        ''' </summary>
        Private saved As Step1Values
        Private validation As Step1ValidationItems
        ''' <summary>
        ''' cartID is the cart that SaveData reports through SaveCartID; identifier is the user ID
        ''' that GetUniqueIdentifierID reports through LoginUserUID.
        ''' </summary>
        Private cartID, identifier As Integer

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Step1.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            presenter = New Step1Presenter(Me)
            If Not IsPostBack Then
                ' A cart in the query string replaces the one in the profile, and is saved at once
                ' so later steps use it. ?cart=0 sets 0, so no saved cart is loaded below.
                If Request.QueryString("cart") IsNot Nothing Then
                    UserProfile.CartID = CInt(Request.QueryString("cart"))
                    UserProfile.Save()
                End If
                presenter.GetPromotions(AppGlobal.GroupType.Consumer, AppGlobal.TireBrand.Obsalia)
                ' The first item has the empty value; an empty SelectedValue is how OnLoad,
                ' Promotion_Changed and Continue_Click tell that no promotion was chosen.
                Promotion.Items.Add(New ListItem("-- choose --", ""))
                For Each p As Promotion In promotionList
                    Promotion.Items.Add(New ListItem(p.Text, p.Value))
                Next
                FirstName.Text = UserProfile.FirstName
                LastName.Text = UserProfile.LastName
                ' The vehicle lists start out bound to no data; they get items only from a loaded
                ' cart or a promotion choice.
                Bind(VehicleYear, Nothing)
                Bind(VehicleMake, Nothing)
                Bind(VehicleModel, Nothing)
                If UserProfile.CartID > 0 Then
                    ' LoadSavedData reports the cart through SavedData. The binds below use years,
                    ' makes and models, which this call is relied on to supply.
                    presenter.LoadSavedData(UserProfile.CartID)
                    SelectValue(Promotion, saved.PromotionID)
                    OptIn.Checked = saved.OptIn
                    Bind(VehicleYear, years)
                    Bind(VehicleMake, makes)
                    Bind(VehicleModel, models)
                    ' Survey answers numbered 1 and 2 hold the vehicle year and make, so they
                    ' choose the vehicle lists rather than question lists.
                    For Each answer As SurveyQuestion In saved.Survey
                        If answer.Number = 1 Then SelectValue(VehicleYear, answer.SelectedValue)
                        If answer.Number = 2 Then SelectValue(VehicleMake, answer.SelectedValue)
                    Next
                End If
            End If
            ' The question lists are made in code, so they are rebuilt on every request, postbacks
            ' included. The IDs stay the same, so posted selections and view state reach them
            ' before Continue_Click reads them.
            If Promotion.SelectedValue <> "" Then ShowQuestions()
        End Sub

        ''' <summary>A list for each survey question beyond the vehicle's, with the saved answer.</summary>
        Private Sub ShowQuestions()
            ' The fetch is skipped when Promotion_Changed or OnLoad has already filled survey in
            ' this request.
            If survey Is Nothing Then presenter.GetSurveyConfigurables(CInt(Promotion.SelectedValue))
            Questions.Controls.Clear()
            ' Questions 1 and 2 are shown as the vehicle lists, so only numbers above 2 get a list
            ' here; the ID "Question" plus the number lets Continue_Click get the number back.
            For Each question As SurveyQuestion In survey.Where(Function(q) q.Number > 2)
                Dim list As New DropDownList With {.ID = "Question" & question.Number}
                Bind(list, question.Answers)
                ' A saved answer is preselected only when a cart was loaded in this request. On
                ' postbacks saved is Nothing and the posted value stands.
                If saved IsNot Nothing Then SelectValue(list, saved.Survey.Where(Function(a) a.Number = question.Number).Select(Function(a) a.SelectedValue).FirstOrDefault())
                Questions.Controls.Add(New LiteralControl("<p>" & HttpUtility.HtmlEncode(question.Text) & " "))
                Questions.Controls.Add(list)
                Questions.Controls.Add(New LiteralControl("</p>"))
            Next
        End Sub

        Protected Sub Promotion_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If Promotion.SelectedValue = "" Then Return
            ' OnLoad has already rebuilt the questions for the new promotion value. This fetch
            ' also gives the new promotion's years, and the old make and model are cleared because
            ' they may not belong to it.
            presenter.GetSurveyConfigurables(CInt(Promotion.SelectedValue))
            Bind(VehicleYear, years)
            Bind(VehicleMake, Nothing)
            Bind(VehicleModel, Nothing)
            ShowQuestions()
        End Sub

        Protected Sub Year_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' Each level filters the next: the year limits the makes, and the model list is
            ' emptied because the old models belonged to the old make.
            presenter.GetVehicleMakes(SelectedNumber(Promotion), SelectedNumber(VehicleYear))
            Bind(VehicleMake, makes)
            Bind(VehicleModel, Nothing)
        End Sub

        Protected Sub Make_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' The models depend on the promotion, the make and the year.
            presenter.GetVehicleModels(SelectedNumber(Promotion), SelectedNumber(VehicleMake), SelectedNumber(VehicleYear))
            Bind(VehicleModel, models)
        End Sub

        Protected Sub Continue_Click(ByVal sender As Object, ByVal e As EventArgs)
            presenter.ValidatePageData(New Step1ValidationItems With {.FirstName = FirstName.Text.Trim(), .Lastname = LastName.Text.Trim()})
            If validation.Valid = -1 Then
                Status.Text = "Please enter a valid first name."
            ElseIf validation.Valid = -2 Then
                Status.Text = "Please enter a valid last name."
            ElseIf Promotion.SelectedValue = "" Then
                Status.Text = "Please choose a promotion."
            Else
                ' Year and make are saved as answers 1 and 2, and any list without a positive
                ' selection is stored as -1. For example, a chosen year value 2015 saves 2015, and
                ' the placeholder saves -1.
                Dim answers As New List(Of SurveyQuestion) From {
                    New SurveyQuestion With {.Number = 1, .SelectedValue = If(SelectedNumber(VehicleYear) > 0, SelectedNumber(VehicleYear), -1)},
                    New SurveyQuestion With {.Number = 2, .SelectedValue = If(SelectedNumber(VehicleMake) > 0, SelectedNumber(VehicleMake), -1)}}
                For Each list As DropDownList In Questions.Controls.OfType(Of DropDownList)()
                    ' The question number comes from the control ID: "Question7" minus the eight
                    ' letters of "Question" gives 7.
                    answers.Add(New SurveyQuestion With {.Number = CInt(list.ID.Substring("Question".Length)), .SelectedValue = If(SelectedNumber(list) > 0, SelectedNumber(list), -1)})
                Next
                ' This must run before SaveData, because it fills identifier, which the
                ' Step1Values below carries.
                presenter.GetUniqueIdentifierID(UserKey)
                presenter.SaveData(New Step1Values With {.CartID = UserProfile.CartID, .IdentifierID = identifier, .UserID = UserKey,
                    .PromotionID = SelectedNumber(Promotion), .OptIn = OptIn.Checked, .Survey = answers, .CreateUser = User.Identity.Name})
                ' The cart that SaveData reports, possibly a new one, goes into the profile so
                ' Step2 loads it.
                UserProfile.CartID = cartID
                UserProfile.PromotionID = SelectedNumber(Promotion)
                UserProfile.FirstName = FirstName.Text.Trim()
                UserProfile.LastName = LastName.Text.Trim()
                UserProfile.Save()
                ' Step2 reads this as year, make, model when its saved cart has no vehicle year
                ' yet.
                Session("Step1Vehicle") = {SelectedNumber(VehicleYear), SelectedNumber(VehicleMake), SelectedNumber(VehicleModel)}
                Response.Redirect("~/Obsalia/Step2.aspx")
            End If
        End Sub

        Private WriteOnly Property Promotions As List(Of Promotion) Implements IStep1View.Promotions
            Set(ByVal value As List(Of Promotion))
                promotionList = value
            End Set
        End Property

        Private WriteOnly Property VehicleYears As List(Of GenericListItem) Implements IStep1View.VehicleYears
            Set(ByVal value As List(Of GenericListItem))
                years = value
            End Set
        End Property

        Private WriteOnly Property VehicleMakes As List(Of GenericListItem) Implements IStep1View.VehicleMakes
            Set(ByVal value As List(Of GenericListItem))
                makes = value
            End Set
        End Property

        Private WriteOnly Property VehicleModels As List(Of GenericListItem) Implements IStep1View.VehicleModels
            Set(ByVal value As List(Of GenericListItem))
                models = value
            End Set
        End Property

        Private WriteOnly Property SurveyConfigurables As List(Of SurveyQuestion) Implements IStep1View.SurveyConfigurables
            Set(ByVal value As List(Of SurveyQuestion))
                survey = value
            End Set
        End Property

        Private WriteOnly Property SaveCartID As Integer Implements IStep1View.SaveCartID
            Set(ByVal value As Integer)
                cartID = value
            End Set
        End Property

        Private WriteOnly Property LoginUserUID As Integer Implements IStep1View.LoginUserUID
            Set(ByVal value As Integer)
                identifier = value
            End Set
        End Property

        Private WriteOnly Property SavedData As Step1Values Implements IStep1View.SavedData
            Set(ByVal value As Step1Values)
                saved = value
            End Set
        End Property

        Private WriteOnly Property ValidateData As Step1ValidationItems Implements IStep1View.ValidateData
            Set(ByVal value As Step1ValidationItems)
                validation = value
            End Set
        End Property

    End Class

End Namespace
