Imports MinoLix.Web.BusinessObjects

Namespace UI
    ''' <summary>
    ''' Base for the pages of a signed-in user's claim: the user's profile, where the cart and
    ''' promotion in progress are kept, and their membership key, the UserID of the claim.
    ''' </summary>
    Public Class ClaimPage
        Inherits BasePage

        Protected ReadOnly Property UserProfile As ProfileCommon
            Get
                Return CType(Context.Profile, ProfileCommon)
            End Get
        End Property

        Protected ReadOnly Property UserKey As String
            Get
                Return Membership.GetUser().ProviderUserKey.ToString()
            End Get
        End Property

        ''' <summary>Fills a list with a first, empty choice and then the items.</summary>
        Protected Shared Sub Bind(ByVal list As DropDownList, ByVal items As IEnumerable(Of GenericListItem))
            list.Items.Clear()
            list.Items.Add(New ListItem("-- choose --", ""))
            If items Is Nothing Then Return
            For Each item As GenericListItem In items
                list.Items.Add(New ListItem(item.Text, item.Value))
            Next
        End Sub

        ''' <summary>Selects the value when the list holds it.</summary>
        Protected Shared Sub SelectValue(ByVal list As DropDownList, ByVal value As Object)
            If value IsNot Nothing AndAlso list.Items.FindByValue(value.ToString()) IsNot Nothing Then list.SelectedValue = value.ToString()
        End Sub

        ''' <summary>The selected value as a number; 0 when nothing is chosen.</summary>
        Protected Shared Function SelectedNumber(ByVal list As DropDownList) As Integer
            Dim value As Integer
            Return If(Integer.TryParse(list.SelectedValue, value), value, 0)
        End Function
    End Class
End Namespace
