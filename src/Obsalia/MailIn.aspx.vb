Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Finds a mail-in claimant by zip, phone and last name and links their claims to the signed-in
    ''' user (MailInPresenter).
    ''' </summary>
    Public Class MailIn
        Inherits UI.ClaimPage
        Implements IMailInView

        ''' <summary>
        ''' These fields are bound to the page's markup controls.
        ''' </summary>
        Protected FirstName, LastName, Zip, Phone As TextBox
        Protected Status As Label
        Protected Link As Button

        Private validation As Step1ValidationItems
        ''' <summary>
        ''' The user UID that SearchForMailInUser reports through the UserUID setter. Only a value
        ''' above 0 counts as a match.
        ''' </summary>
        Private found As Integer

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/MailIn.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Sub Search_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim presenter As New MailInPresenter(Me)
            Link.Visible = False
            ' ValidatePageData reports through the ValidateData setter. Valid -1 means a bad first
            ' name and -2 a bad last name; any other value goes on to the search.
            presenter.ValidatePageData(New Step1ValidationItems With {.FirstName = FirstName.Text.Trim(), .Lastname = LastName.Text.Trim()})
            If validation.Valid = -1 Then
                Status.Text = "Please enter a valid first name."
            ElseIf validation.Valid = -2 Then
                Status.Text = "Please enter a valid last name."
            Else
                presenter.SearchForMailInUser(Zip.Text.Trim(), Phone.Text.Trim(), LastName.Text.Trim())
                ' The page instance and its found field do not survive to the Link postback, so
                ' the match is kept in view state for Link_Click.
                ViewState("Found") = found
                Link.Visible = found > 0
                Status.Text = If(found > 0, "We found your mail-in claim.", "No mail-in claim matches these details.")
            End If
        End Sub

        Protected Sub Link_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Link is shown only after a search that found a match, so the value in view state is
            ' that match's UID.
            Call New MailInPresenter(Me).LinkUserToSubmission(UserKey, CInt(ViewState("Found")))
            Response.Redirect("~/Obsalia/Dashboard.aspx")
        End Sub

        Private WriteOnly Property ValidateData As Step1ValidationItems Implements IMailInView.ValidateData
            Set(ByVal value As Step1ValidationItems)
                validation = value
            End Set
        End Property

        Private WriteOnly Property UserUID As Integer Implements IMailInView.UserUID
            Set(ByVal value As Integer)
                found = value
            End Set
        End Property

    End Class

End Namespace
