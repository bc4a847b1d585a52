''' <summary>
''' Address verification through AddressValidatePresenter and the service that AppSettings
''' AddressValidateURL names.
''' </summary>
Public Class AddressTests

    Private ReadOnly view As New AddressTestView()
    Private ReadOnly presenter As New AddressValidatePresenter(view)

    Public Sub New()
        TestRequest.Begin("http://localhost/Obsalia/Step3.aspx")
    End Sub

    Private Shared Function Address(ByVal street As String, ByVal zip As String, Optional ByVal state As String = "IL") As UserInformation
        ' Every address uses the apartment "apt. 4" and the city spelt "Springfeld". The tests
        ' expect "APT 4" and "SPRINGFIELD" back, so the service must correct the spelling rather
        ' than echo it.
        Return New UserInformation With {.Address = street, .ApartmentSuite = "apt. 4", .City = "Springfeld", .State = state, .Zip = zip}
    End Function

    <Theory>
    <InlineData("62701-1801", "62701-1801")>
    <InlineData("627011801", "627011801")>
    <InlineData("62701", "62701")>
    Public Sub KnownAddressComesBackStandardized(ByVal zip As String, ByVal expected As String)
        ' The ZIP comes back in the form it was sent: 62701-1801 keeps its hyphen, 627011801 stays
        ' nine digits and 62701 stays five. Street, unit and city come back upper-cased and
        ' abbreviated, for example Street becomes ST.
        presenter.AddressValidate(New List(Of UserInformation) From {Address("100 Main Street", zip)})
        Dim a As UserInformation = view.ValidateAddress.Single()
        Assert.Equal({"100 MAIN ST", "APT 4", "SPRINGFIELD", "IL", expected}, {a.Address, a.ApartmentSuite, a.City, a.State, a.Zip})
    End Sub

    <Fact>
    Public Sub UnknownZipOrWrongStateGivesNothing()
        presenter.AddressValidate(New List(Of UserInformation) From {Address("100 Main Street", "00001")})
        Assert.Empty(view.ValidateAddress)
        ' A valid ZIP paired with another state (62701 with WI) is rejected, just as an unknown
        ' ZIP is.
        presenter.AddressValidate(New List(Of UserInformation) From {Address("100 Main Street", "62701", "WI")})
        Assert.Empty(view.ValidateAddress)
    End Sub

    <Fact>
    Public Sub TwoAddressesComeBackInOrder()
        presenter.AddressValidate(New List(Of UserInformation) From {Address("233 south wacker drive", "60601"), Address("18 East Main St.", "53703", "WI")})
        Assert.Equal({"233 S WACKER DR|CHICAGO|60601", "18 E MAIN ST|MADISON|53703"},
                     view.ValidateAddress.Select(Function(a) a.Address & "|" & a.City & "|" & a.Zip).ToArray())
    End Sub

    <Fact>
    Public Sub EachAddressInABatchKeepsItsOwnZipForm()
        ' The five-digit address sits between two forms of the same ZIP, which shows that the ZIP
        ' form is kept per address and not carried over from the previous address.
        presenter.AddressValidate(New List(Of UserInformation) From {Address("100 Main Street", "62701-1801"), Address("233 south wacker drive", "60601"), Address("100 Main Street", "627011801")})
        Assert.Equal({"62701-1801", "60601", "627011801"}, view.ValidateAddress.Select(Function(a) a.Zip).ToArray())
    End Sub

End Class
