Imports System.IO
Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Claim step 3 (Step3Presenter): terms and conditions, the submit method, up to three documents
    ''' kept under App_Data/Uploads (downloaded again with ?document=1..3), the soccer league's
    ''' details, and the check of the mailing address (AddressValidatePresenter): the user takes the
    ''' suggestion, written to the profile, or keeps their own, which the receipt sends as
    ''' userOverriddenAddress.
    ''' </summary>
    Public Class Step3
        Inherits UI.ClaimPage
        Implements IStep3View, IAddressValidateView

        ''' <summary>
        ''' Controls declared in the markup; the page reads and writes them itself, and the
        ''' presenters reach the page only through the interface properties at the end of the class.
        ''' </summary>
        Protected Terms, LeagueDetails, CurrentAddress, Status As Label
        Protected Agree As CheckBox
        Protected LeaguePanel As Panel
        Protected SubmitMethod, AddressChoice As RadioButtonList
        Protected Document1, Document2, Document3 As FileUpload
        Protected Documents As PlaceHolder

        ''' <summary>
        ''' The presenters return their results through the view setters in the region below, which
        ''' fill these fields, so each field holds a value only after its matching presenter call
        ''' has run in the current request.
        ''' </summary>
        Private presenter As Step3Presenter
        Private information As WebsiteInformation
        Private saved As Step3Values
        Private league As SoccerLeague
        Private suggestions As List(Of UserInformation)

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Step3.aspx"
            MyBase.OnInit(e)
        End Sub

        Private ReadOnly Property UploadFolder As String
            Get
                ' Each cart gets its own folder, so for CartID 42 this maps ~/App_Data/Uploads/42
                ' to a physical path; saving and downloading both go through it, so a link only
                ' finds files stored for the profile's current cart.
                Return Server.MapPath("~/App_Data/Uploads/" & UserProfile.CartID)
            End Get
        End Property

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' A CartID of 0 means no claim is in progress; Response.Redirect(url) ends the
            ' request, so nothing below runs for such a user.
            If UserProfile.CartID = 0 Then Response.Redirect("~/Obsalia/Dashboard.aspx")
            presenter = New Step3Presenter(Me)
            ' This must come before the download branch and ShowDocuments, because both read the
            ' stored file names from the saved values it fills in.
            presenter.LoadSavedData(UserProfile.CartID)
            Dim document As String = Request.QueryString("document")
            If document IsNot Nothing Then
                ' The query value 1 to 3 picks the slot at index 0 to 2, so ?document=2 reads
                ' UploadDocument2.
                Dim name As String = {saved.UploadDocument1, saved.UploadDocument2, saved.UploadDocument3}(CInt(document) - 1)
                If Not String.IsNullOrEmpty(name) Then FileAccess.WriteFileToResponse(Path.Combine(UploadFolder, name))
                ' An empty slot sends no file and gets status 404; Response.End stops the page
                ' here, so a download request never renders the form.
                Response.StatusCode = 404
                Response.End()
            End If
            ' The document links are built at run time and not kept in view state, so they have to
            ' be added again on every request, postbacks included.
            ShowDocuments()
            ' Rebuilt on each request from the profile, with empty parts left out, so Address "1
            ' Main St", an empty AptSuite and City "Springfield" give "1 Main St, Springfield, …";
            ' it is encoded because Label.Text is written out as raw HTML.
            CurrentAddress.Text = HttpUtility.HtmlEncode(String.Join(", ", {UserProfile.Address, UserProfile.AptSuite, UserProfile.City, UserProfile.State, UserProfile.Zip}.Where(Function(p) Not String.IsNullOrEmpty(p))))
            ' On a postback the controls take their values from the posted form and view state,
            ' and setting them again below would overwrite the user's choices.
            If IsPostBack Then Return
            presenter.GetTermsAndConditions(UserProfile.PromotionID)
            ' The presenter may return no record, and then the terms stay blank.
            Terms.Text = If(information Is Nothing, "", HttpUtility.HtmlEncode(information.TermsAndConditions))
            ' 0 means no method has been saved yet, so the list is left with nothing selected.
            If saved.SubmitMethodID > 0 Then SubmitMethod.SelectedValue = saved.SubmitMethodID.ToString()
            ' The previous step leaves its values in the session; TryCast gives Nothing when the
            ' entry is missing or of another type, and then the league panel stays hidden.
            Dim step2 As Step2Values = TryCast(Session("Step2Values"), Step2Values)
            If step2 IsNot Nothing AndAlso step2.SoccerLeagueID > 0 Then
                presenter.GetSoccerLeagueDetails(step2.SoccerLeagueID)
                If league IsNot Nothing Then
                    LeaguePanel.Visible = True
                    ' Dates are formatted as yyyy-MM-dd, so a start of 1 March with 10 grace days
                    ' reads "season 2000-03-01 (10 days' grace)" for a season beginning in that
                    ' year.
                    LeagueDetails.Text = HttpUtility.HtmlEncode(String.Format("{0}: season {1:yyyy-MM-dd} ({2} days' grace) to {3:yyyy-MM-dd} ({4} days' grace); mail by {5:yyyy-MM-dd}.",
                        league.SoccerLeague, league.LeagueStartDate, league.StartGraceDays, league.LeagueEndDate, league.EndGraceDays, league.PostmarkDate))
                End If
            End If
        End Sub

        Private Sub ShowDocuments()
            ' The control is cleared first because this method runs once in OnLoad and again after
            ' SaveStep in the same request, and each run would otherwise add a second set of
            ' links.
            Documents.Controls.Clear()
            Dim names As String() = {saved.UploadDocument1, saved.UploadDocument2, saved.UploadDocument3}
            For i As Integer = 0 To 2
                If Not String.IsNullOrEmpty(names(i)) Then
                    ' Each link points back to this page with the slot number 1 to 3, which the
                    ' download branch in OnLoad serves.
                    Documents.Controls.Add(New HyperLink With {.Text = names(i), .NavigateUrl = "~/Obsalia/Step3.aspx?document=" & (i + 1)})
                    Documents.Controls.Add(New LiteralControl("<br />"))
                End If
            Next
        End Sub

        ''' <summary>Keeps new uploads in the cart's folder and saves the method and documents.</summary>
        Private Sub SaveStep()
            ' The array starts with the saved names, so a slot without a new upload keeps its
            ' earlier document, and a new file in that slot replaces the name.
            Dim names As String() = {saved.UploadDocument1, saved.UploadDocument2, saved.UploadDocument3}
            Dim uploads As FileUpload() = {Document1, Document2, Document3}
            For i As Integer = 0 To 2
                If uploads(i).HasFile Then
                    ' The folder is created only when a file arrives; CreateDirectory does nothing
                    ' when the folder already exists.
                    Directory.CreateDirectory(UploadFolder)
                    ' Path.GetFileName keeps only the name, because the browser may send a full
                    ' client path; a later file with the same name is written over the earlier
                    ' one.
                    names(i) = Path.GetFileName(uploads(i).FileName)
                    uploads(i).SaveAs(Path.Combine(UploadFolder, names(i)))
                End If
            Next
            ' An empty selection is stored as 0, the same value that OnLoad treats as "nothing
            ' saved".
            presenter.SaveData(New Step3Values With {.CartID = UserProfile.CartID, .UserID = UserKey, .SubmitMethodID = If(SubmitMethod.SelectedValue = "", 0, CInt(SubmitMethod.SelectedValue)),
                .UploadDocument1 = names(0), .UploadDocument2 = names(1), .UploadDocument3 = names(2), .CreateUser = User.Identity.Name})
            ' The values are reloaded so that the saved names, and the links rebuilt from them,
            ' show what was just stored.
            presenter.LoadSavedData(UserProfile.CartID)
            ShowDocuments()
        End Sub

        Protected Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs)
            SaveStep()
            Status.Text = "Saved."
        End Sub

        Protected Sub CheckAddress_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The presenter returns its matches through ValidateAddress, which fills suggestions;
            ' that field is read just below.
            Call New AddressValidatePresenter(Me).AddressValidate(New List(Of UserInformation) From {
                New UserInformation With {.Address = UserProfile.Address, .ApartmentSuite = UserProfile.AptSuite, .City = UserProfile.City, .State = UserProfile.State, .Zip = UserProfile.Zip}})
            AddressChoice.Items.Clear()
            If suggestions.Count = 0 Then
                Status.Text = "We could not verify your address; your address will be used as you entered it."
            Else
                ' Only the first suggestion is offered.
                Dim s As UserInformation = suggestions(0)
                ' In Visual Basic, Nothing compares equal to "", so both missing and empty parts
                ' are left out of the joined text.
                AddressChoice.Items.Add(New ListItem(HttpUtility.HtmlEncode(String.Join(", ", {s.Address, s.ApartmentSuite, s.City, s.State, s.Zip}.Where(Function(p) p <> ""))), "suggested"))
                AddressChoice.Items.Add(New ListItem("Keep my address as I entered it", "mine"))
                AddressChoice.SelectedValue = "suggested"
                ' The suggestion is kept in view state so that Submit_Click, on a later postback,
                ' can write it into the profile.
                ViewState("Suggestion") = s
            End If
            AddressChoice.Visible = suggestions.Count > 0
            ' An address that could not be verified still counts as checked, so Submit accepts
            ' either outcome of the check.
            ViewState("AddressChecked") = True
        End Sub

        Protected Sub Submit_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The checks run in this order and only the first failure is shown; nothing is saved
            ' until all three pass.
            If Not Agree.Checked Then
                Status.Text = "Please agree to the terms and conditions."
            ElseIf SubmitMethod.SelectedValue = "" Then
                Status.Text = "Please choose how you will send your receipt."
            ElseIf ViewState("AddressChecked") Is Nothing Then
                Status.Text = "Please check your mailing address before you submit."
            Else
                ' Uploads and the submit method are stored before leaving the page.
                SaveStep()
                Dim suggestion As UserInformation = TryCast(ViewState("Suggestion"), UserInformation)
                ' The user keeps their own address when there was no suggestion or when they chose
                ' "mine"; only a selected "suggested" copies the suggestion into the profile.
                Dim keepsOwn As Boolean = suggestion Is Nothing OrElse AddressChoice.SelectedValue <> "suggested"
                If Not keepsOwn Then
                    UserProfile.Address = suggestion.Address
                    UserProfile.AptSuite = suggestion.ApartmentSuite
                    UserProfile.City = suggestion.City
                    UserProfile.State = suggestion.State
                    UserProfile.Zip = suggestion.Zip
                    ' The profile setters only change the values held in memory; Save writes them
                    ' to the store.
                    UserProfile.Save()
                End If
                ' The receipt page reads this flag; the redirect ends the request.
                Session("UserOverriddenAddress") = keepsOwn
                Response.Redirect("~/Obsalia/Receipt.aspx")
            End If
        End Sub

#Region " IStep3View, IAddressValidateView "
        ''' <summary>
        ''' Setters with an empty body take values that the presenter pushes but the page does not
        ''' use.
        ''' </summary>
        Private WriteOnly Property SaveCartID As Integer Implements IStep3View.SaveCartID
            Set(ByVal value As Integer)
            End Set
        End Property

        Private WriteOnly Property LoginUserUID As Integer Implements IStep3View.LoginUserUID
            Set(ByVal value As Integer)
            End Set
        End Property

        Private WriteOnly Property GetTermsAndConditions As WebsiteInformation Implements IStep3View.GetTermsAndConditions
            Set(ByVal value As WebsiteInformation)
                information = value
            End Set
        End Property

        Private WriteOnly Property SavedData As Step3Values Implements IStep3View.SavedData
            Set(ByVal value As Step3Values)
                saved = value
            End Set
        End Property

        Private WriteOnly Property SubmissionResult As SubmissionInformation Implements IStep3View.SubmissionResult
            Set(ByVal value As SubmissionInformation)
            End Set
        End Property

        ''' <summary>
        ''' OnLoad reads this field right after GetSoccerLeagueDetails; Nothing means the presenter
        ''' found no league, and the panel then stays hidden.
        ''' </summary>
        Private Property SoccerLeagueDetails As SoccerLeague Implements IStep3View.SoccerLeagueDetails
            Get
                Return league
            End Get
            Set(ByVal value As SoccerLeague)
                league = value
            End Set
        End Property

        Private WriteOnly Property ValidateAddress As List(Of UserInformation) Implements IAddressValidateView.ValidateAddress
            Set(ByVal value As List(Of UserInformation))
                suggestions = value
            End Set
        End Property
#End Region

    End Class

End Namespace
