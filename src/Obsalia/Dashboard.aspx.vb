Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views

Namespace Obsalia

    ''' <summary>
    ''' The signed-in user's claims and unfinished carts (DashboardPresenter): a cart can be resumed
    ''' at step 1 or deleted.
    ''' </summary>
    Public Class Dashboard
        Inherits UI.ClaimPage
        Implements IDashboardView

        ''' <summary>
        ''' The placeholder that ShowClaims fills with one HtmlTableRow per claim or cart; it is
        ''' cleared before each fill.
        ''' </summary>
        Protected Claims As PlaceHolder
        ''' <summary>
        ''' The user's identifier as the presenter reports it through LoginUserUID. ShowClaims sets
        ''' it with GetUniqueIdentifierID and then passes it to GetRedemptionInformation.
        ''' </summary>
        Private identifier As Integer
        Private items As List(Of RedemptionInformation)

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Diagnostics.CurrentContext.PageName = "Obsalia/Dashboard.aspx"
            MyBase.OnInit(e)
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ShowClaims()
        End Sub

        ''' <summary>
        ''' The order matters: GetUniqueIdentifierID fills identifier, GetRedemptionInformation
        ''' needs it and fills items through the RedemptionInformation setter, and only then can the
        ''' rows be built.
        ''' </summary>
        Private Sub ShowClaims()
            Dim presenter As New DashboardPresenter(Me)
            Dim userId As String = UserKey
            presenter.GetUniqueIdentifierID(userId)
            presenter.GetRedemptionInformation(userId, identifier)
            Claims.Controls.Clear()
            For Each item As RedemptionInformation In items
                Dim row As New HtmlControls.HtmlTableRow()
                ' Indicator 0 marks an unsubmitted cart. Its submission-number cell is left blank
                ' and its actions cell gets Resume and Delete; for other rows the actions cell
                ' stays empty.
                For Each text As String In {item.Promotion, item.Reward, item.PurchaseDate.ToString("yyyy-MM-dd"),
                                            If(item.Indicator = 0, "", item.SubmissionID.ToString()), item.SubmissionDate.ToString("yyyy-MM-dd"), item.Status}
                    row.Cells.Add(New HtmlControls.HtmlTableCell() With {.InnerText = text})
                Next
                Dim actions As New HtmlControls.HtmlTableCell()
                If item.Indicator = 0 Then
                    actions.Controls.Add(New HyperLink With {.Text = "Resume", .NavigateUrl = "~/Obsalia/Step1.aspx?cart=" & item.ItemID})
                    actions.Controls.Add(New LiteralControl(" "))
                    ' The ID is built from ItemID, so the LinkButton gets the same ID each time
                    ' OnLoad rebuilds the table. On a postback that lets ASP.NET find it and raise
                    ' its Command event.
                    Dim delete As New LinkButton With {.ID = "Delete" & item.ItemID, .Text = "Delete", .CommandArgument = item.ItemID.ToString()}
                    AddHandler delete.Command, AddressOf Delete_Command
                    actions.Controls.Add(delete)
                End If
                row.Cells.Add(actions)
                Claims.Controls.Add(row)
            Next
        End Sub

        Private Sub Delete_Command(ByVal sender As Object, ByVal e As CommandEventArgs)
            ' The table built during OnLoad still holds the deleted cart, so it is rebuilt after
            ' the delete.
            Call New DashboardPresenter(Me).DeleteCartItem(CInt(e.CommandArgument))
            ShowClaims()
        End Sub

        Private WriteOnly Property LoginUserUID As Integer Implements IDashboardView.LoginUserUID
            Set(ByVal value As Integer)
                identifier = value
            End Set
        End Property

        Private WriteOnly Property RedemptionInformation As List(Of RedemptionInformation) Implements IDashboardView.RedemptionInformation
            Set(ByVal value As List(Of RedemptionInformation))
                items = value
            End Set
        End Property

    End Class

End Namespace
