Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Submits the cart (ReceiptPresenter) from the web or, for a phone's user agent, the mobile
    ''' method, with the address choice of step 3 and the brand, league and rebate code of step 2;
    ''' shows the receipt, clears the cart from the profile and records the banner's impression and
    ''' click (ImpressionPresenter).
    ''' </summary>
    Public Class Receipt
        Inherits UI.ClaimPage
        Implements IReceiptView, IReceiptViewImpression

        ''' <summary>
        ''' The image name is recorded with both the impression made in OnLoad and the click made in
        ''' Banner_Click.
        ''' </summary>
        Private Const BannerImage As String = "confirmation-banner.png"

        Protected SubmissionID, Consumer, Vehicle, Tires, PromotionNumber, Method, MailTo, League, Status As Label

        Private information As SubmissionInformation
        ''' <summary>
        ''' Set by ImpressionPresenter through the AdImpression setter. Banner_Click shows its
        ''' thank-you text only when this is True.
        ''' </summary>
        Private recorded As Boolean

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Receipt.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' Submission happens only on the first GET, so the banner-click postback does not
            ' submit the cart again.
            If IsPostBack Then Return
            ' Once a claim is submitted its cart is cleared from the profile, so a later reload
            ' finds 0 and goes to the dashboard. The single-argument Redirect ends the request
            ' here.
            If UserProfile.CartID = 0 Then Response.Redirect("~/Obsalia/Dashboard.aspx")
            ' Step 2 stores Step2Values in session. If that entry is missing, a fresh Step2Values
            ' is used and its brand, league and rebate code keep their default values.
            Dim step2 As Step2Values = If(TryCast(Session("Step2Values"), Step2Values), New Step2Values())
            Dim channel As AppGlobal.SubmissionMethod = If(New DeviceDetector().IsMobileDevice(Request.UserAgent), AppGlobal.SubmissionMethod.Mobile, AppGlobal.SubmissionMethod.Web)
            ' GetSubmissionData returns the result through the SubmissionInfo setter, which fills
            ' information for the labels below. A missing UserOverriddenAddress counts as False.
            Call New ReceiptPresenter(Me).GetSubmissionData(New Step3Values With {.CartID = UserProfile.CartID, .UserID = UserKey, .SubmissionID = UserProfile.SubmissionID, .CreateUser = User.Identity.Name},
                channel, CBool(If(Session("UserOverriddenAddress"), False)), step2.BrandID, step2.SoccerLeagueID, step2.SoccerRebateCode)
            ' The profile and session are cleared only after the submission, because
            ' GetSubmissionData reads UserProfile.CartID. Removing the step values means the next
            ' claim starts empty.
            AppGlobal.ClearWebsiteProfileProperties(UserProfile)
            Session.Remove("Step2Values")
            Session.Remove("UserOverriddenAddress")

            SubmissionID.Text = information.SubmissionID.ToString()
            ' Every user-supplied value is HTML-encoded before it goes into Label.Text, because a
            ' label writes its text unencoded.
            Consumer.Text = HttpUtility.HtmlEncode(String.Format("{0} {1}, {2}, {3}, {4} {5}; {6}; {7}", information.FirstName, information.LastName,
                information.Address, information.City, information.StProv, information.PostalCode, information.Phone, information.Email))
            Vehicle.Text = HttpUtility.HtmlEncode(String.Join(" ", {information.VehicleYear, information.VehicleMake, information.VehicleModel}))
            Tires.Text = HttpUtility.HtmlEncode(String.Join(" ", {information.TireModel, information.TireSize}))
            PromotionNumber.Text = HttpUtility.HtmlEncode(information.ObsaliaPromotionNumber)
            Method.Text = HttpUtility.HtmlEncode(information.DocumentSubmitMethodType)
            ' The mailing instructions, with the P.O. box and both numbers, appear only when the
            ' submit method text is exactly "Mail-In".
            If information.DocumentSubmitMethodType = "Mail-In" Then
                MailTo.Text = HttpUtility.HtmlEncode(String.Format("Mail your documents to Obsalia Fulfillment Center, P.O. Box {0}, with promotion number {1} and claim number {2}.",
                    information.POBox, information.ObsaliaPromotionNumber, information.SubmissionID))
            End If
            If Not String.IsNullOrEmpty(information.SoccerLeagueName) Then League.Text = HttpUtility.HtmlEncode("Soccer league: " & information.SoccerLeagueName & ", rebate code " & information.SoccerRebateCode)
            ' The last two arguments are 1, 0 here for an impression; Banner_Click passes 0, 1 for
            ' a click.
            Call New ImpressionPresenter(Me).AddAdImpression(BannerTracking.CydeTecConfirmationBanner, UserKey, Request.Url.ToString(), BannerImage, 1, 0)
        End Sub

        Protected Sub Banner_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs)
            Call New ImpressionPresenter(Me).AddAdImpression(BannerTracking.CydeTecConfirmationBanner, UserKey, Request.Url.ToString(), BannerImage, 0, 1)
            Status.Text = If(recorded, "Thanks for your interest in CydeTec.", "")
        End Sub

        Private WriteOnly Property SubmissionInfo As SubmissionInformation Implements IReceiptView.SubmissionInfo
            Set(ByVal value As SubmissionInformation)
                information = value
            End Set
        End Property

        Private WriteOnly Property AdImpression As Boolean Implements IReceiptViewImpression.AdImpression
            Set(ByVal value As Boolean)
                recorded = value
            End Set
        End Property

    End Class

End Namespace
