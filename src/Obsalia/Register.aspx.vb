Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' Registration and account details: a new user is created and signed in (an e-mail that already
    ''' has an account is turned away with a message); a signed-in user sees and saves their details.
    ''' Both go through MembershipPresenter.
    ''' </summary>
    Public Class Register
        Inherits UI.BasePage
        Implements IMembershipView

        ''' <summary>
        ''' Bound to the markup's text boxes. Password and SecurityQuestionAnswer are never filled
        ''' from stored data.
        ''' </summary>
        Protected FirstName, LastName, EmailAddress, Password, SecurityQuestion, SecurityQuestionAnswer As TextBox
        Protected Address, ApartmentSuite, City, State, Zip, Phone As TextBox
        Protected Status As Label

        ''' <summary>
        ''' The stored details that GetExistingUserInformation reports through the
        ''' LoginUserInformation setter; it may be Nothing.
        ''' </summary>
        Private information As UserInformation
        ''' <summary>
        ''' Set through the IsExistingUser setter during the duplicate check in Save_Click.
        ''' </summary>
        Private existingUser As Boolean

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Register.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ' The form is filled only on the first GET. On a postback the text boxes keep what the
            ' user typed, so the stored values do not overwrite edits.
            If Not IsPostBack AndAlso Request.IsAuthenticated Then
                Call New MembershipPresenter(Me).GetExistingUserInformation(New UserLogin With {.LoginName = User.Identity.Name})
                If information IsNot Nothing Then
                    FirstName.Text = information.FirstName
                    LastName.Text = information.LastName
                    EmailAddress.Text = information.EmailAddress
                    SecurityQuestion.Text = information.SecurityQuestion
                    Address.Text = information.Address
                    ApartmentSuite.Text = information.ApartmentSuite
                    City.Text = information.City
                    State.Text = information.State
                    Zip.Text = information.Zip
                    Phone.Text = information.Phone
                    ' E-mail is made read-only for a signed-in user, since Save_Click uses
                    ' User.Identity.Name for it anyway.
                    EmailAddress.ReadOnly = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' A signed-in user saves under their own name, as the model writes the profile of the account
        ''' that the e-mail names; a failed creation shows the reason.
        ''' </summary>
        Protected Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim presenter As New MembershipPresenter(Me)
            ' Only a new registration is checked for an existing account; the check's result comes
            ' back through the IsExistingUser setter into existingUser.
            If Not Request.IsAuthenticated Then
                presenter.IsExistingUser(New UserLogin With {.LoginName = EmailAddress.Text.Trim()})
                If existingUser Then
                    Status.Text = "An account already exists for this e-mail address. Please sign in, or reset your password."
                    Return
                End If
            End If
            Try
                ' The e-mail comes from the sign-in name when signed in and from the text box
                ' otherwise. State is upper-cased with the invariant culture, so "on" is saved as
                ' "ON".
                presenter.SaveUserInformation(New UserInformation With {
                    .FirstName = FirstName.Text.Trim(), .LastName = LastName.Text.Trim(), .EmailAddress = If(Request.IsAuthenticated, User.Identity.Name, EmailAddress.Text.Trim()),
                    .Password = Password.Text, .SecurityQuestion = SecurityQuestion.Text.Trim(), .SecurityQuestionAnswer = SecurityQuestionAnswer.Text.Trim(),
                    .Address = Address.Text.Trim(), .ApartmentSuite = ApartmentSuite.Text.Trim(), .City = City.Text.Trim(),
                    .State = State.Text.Trim().ToUpperInvariant(), .Zip = Zip.Text.Trim(), .Phone = Phone.Text.Trim()})
            Catch ex As MembershipCreateUserException
                ' The status code of the membership exception is turned into the user-facing
                ' message, and the page stays as it is.
                Status.Text = AppGlobal.GetMembershipCreateStatusMessage(ex.StatusCode)
                Return
            End Try
            ' A signed-in user stays on the page with a confirmation; a new user goes on to the
            ' dashboard.
            If Request.IsAuthenticated Then
                Status.Text = "Your details are saved."
            Else
                Response.Redirect("~/Obsalia/Dashboard.aspx")
            End If
        End Sub

        ''' <summary>
        ''' The presenter may set this, but the value is discarded because the page has no use for
        ''' it.
        ''' </summary>
        Private WriteOnly Property LoginResult As UserLogin Implements IMembershipView.LoginResult
            Set(ByVal value As UserLogin)
            End Set
        End Property

        Private WriteOnly Property LoginUserInformation As UserInformation Implements IMembershipView.LoginUserInformation
            Set(ByVal value As UserInformation)
                information = value
            End Set
        End Property

        Private WriteOnly Property IsExistingUser As Boolean Implements IMembershipView.IsExistingUser
            Set(ByVal value As Boolean)
                existingUser = value
            End Set
        End Property

    End Class

End Namespace
