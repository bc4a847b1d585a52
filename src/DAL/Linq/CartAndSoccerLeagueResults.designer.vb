Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace DAL.Linq
    Public Class Garromex__Web_Cart_Page2_GetInformatonResult

        Private _CartID As Integer

        Private _Garromex__TireDataMSPN As String

        Private _Garromex__VehicleTypeID As Byte

        Private _TireBrandOther As String

        Private _TireModelOther As String

        Private _TireSizeOther As String

        Private _PurchaseDate As Date

        Private _NumberOfTiresPurchased As Byte

        Private _TireCost As Decimal

        Private _Garromex__DocumentSubmitMethodTypeID As Byte

        Private _SupportDocument1 As String

        Private _SupportDocument2 As String

        Public Sub New()
            MyBase.New()
        End Sub

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>
        Public Property CartID() As Integer
            Get
                Return Me._CartID
            End Get
            Set(ByVal value As Integer)
                If ((Me._CartID = value) _
                    = False) Then
                    Me._CartID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__TireDataMSPN", DbType:="VarChar(10) NOT NULL", CanBeNull:=False)>
        Public Property Garromex__TireDataMSPN() As String
            Get
                Return Me._Garromex__TireDataMSPN
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Garromex__TireDataMSPN, value) = False) Then
                    Me._Garromex__TireDataMSPN = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleTypeID", DbType:="TinyInt NOT NULL")>
        Public Property Garromex__VehicleTypeID() As Byte
            Get
                Return Me._Garromex__VehicleTypeID
            End Get
            Set(ByVal value As Byte)
                If ((Me._Garromex__VehicleTypeID = value) _
                    = False) Then
                    Me._Garromex__VehicleTypeID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireBrandOther", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property TireBrandOther() As String
            Get
                Return Me._TireBrandOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._TireBrandOther, value) = False) Then
                    Me._TireBrandOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireModelOther", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property TireModelOther() As String
            Get
                Return Me._TireModelOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._TireModelOther, value) = False) Then
                    Me._TireModelOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireSizeOther", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property TireSizeOther() As String
            Get
                Return Me._TireSizeOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._TireSizeOther, value) = False) Then
                    Me._TireSizeOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PurchaseDate", DbType:="Date NOT NULL")>
        Public Property PurchaseDate() As Date
            Get
                Return Me._PurchaseDate
            End Get
            Set(ByVal value As Date)
                If (Date.Compare(Me._PurchaseDate, value) _
                    <> 0) Then
                    Me._PurchaseDate = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumberOfTiresPurchased", DbType:="TinyInt NOT NULL")>
        Public Property NumberOfTiresPurchased() As Byte
            Get
                Return Me._NumberOfTiresPurchased
            End Get
            Set(ByVal value As Byte)
                If ((Me._NumberOfTiresPurchased = value) _
                    = False) Then
                    Me._NumberOfTiresPurchased = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireCost", DbType:="Decimal(10,2) NOT NULL")>
        Public Property TireCost() As Decimal
            Get
                Return Me._TireCost
            End Get
            Set(ByVal value As Decimal)
                If ((Me._TireCost = value) _
                    = False) Then
                    Me._TireCost = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DocumentSubmitMethodTypeID", DbType:="TinyInt NOT NULL")>
        Public Property Garromex__DocumentSubmitMethodTypeID() As Byte
            Get
                Return Me._Garromex__DocumentSubmitMethodTypeID
            End Get
            Set(ByVal value As Byte)
                If ((Me._Garromex__DocumentSubmitMethodTypeID = value) _
                    = False) Then
                    Me._Garromex__DocumentSubmitMethodTypeID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupportDocument1", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property SupportDocument1() As String
            Get
                Return Me._SupportDocument1
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SupportDocument1, value) = False) Then
                    Me._SupportDocument1 = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupportDocument2", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property SupportDocument2() As String
            Get
                Return Me._SupportDocument2
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SupportDocument2, value) = False) Then
                    Me._SupportDocument2 = value
                End If
            End Set
        End Property
    End Class

    Public Class Garromex__Web_Cart_Alternate_Page3_GetInformationResult

        Private _CartID As Integer

        Private _Garromex__DocumentSubmitMethodTypeID As Byte

        Private _SupportDocument1 As String

        Private _SupportDocument2 As String

        Private _SupportDocument3 As String

        Public Sub New()
            MyBase.New()
        End Sub

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>
        Public Property CartID() As Integer
            Get
                Return Me._CartID
            End Get
            Set(ByVal value As Integer)
                If ((Me._CartID = value) _
                    = False) Then
                    Me._CartID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DocumentSubmitMethodTypeID", DbType:="TinyInt NOT NULL")>
        Public Property Garromex__DocumentSubmitMethodTypeID() As Byte
            Get
                Return Me._Garromex__DocumentSubmitMethodTypeID
            End Get
            Set(ByVal value As Byte)
                If ((Me._Garromex__DocumentSubmitMethodTypeID = value) _
                    = False) Then
                    Me._Garromex__DocumentSubmitMethodTypeID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupportDocument1", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property SupportDocument1() As String
            Get
                Return Me._SupportDocument1
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SupportDocument1, value) = False) Then
                    Me._SupportDocument1 = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupportDocument2", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property SupportDocument2() As String
            Get
                Return Me._SupportDocument2
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SupportDocument2, value) = False) Then
                    Me._SupportDocument2 = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SupportDocument3", DbType:="VarChar(200) NOT NULL", CanBeNull:=False)>
        Public Property SupportDocument3() As String
            Get
                Return Me._SupportDocument3
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SupportDocument3, value) = False) Then
                    Me._SupportDocument3 = value
                End If
            End Set
        End Property
    End Class

    Public Class Garromex__Web_Cart_Alternate_Page2_GetInformationResult

        Private _CartID As Integer

        Private _DealerState As String

        Private _DealerCity As String

        Private _DealerName As String

        Private _DealerID As Integer

        Private _DealerNameOther As String

        Private _InvoiceNumber As String

        Private _PurchaseDate As String

        Private _Garromex__TireDataModel As String

        Private _Garromex__TireDataID As Integer

        Private _TireModelOther As String

        Private _TireSizeOther As String

        Private _Garromex__VehicleYearID As Byte

        Private _Garromex__VehicleMakeID As Short

        Private _Garromex__VehicleModelID As Short

        Private _Garromex__BrandID As Byte

        Private _Garromex__SoccerLeagueID As Integer

        Private _SoccerRebateCode As String

        Public Sub New()
            MyBase.New()
        End Sub

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>
        Public Property CartID() As Integer
            Get
                Return Me._CartID
            End Get
            Set(ByVal value As Integer)
                If ((Me._CartID = value) _
                    = False) Then
                    Me._CartID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerState", DbType:="Char(2) NOT NULL", CanBeNull:=False)>
        Public Property DealerState() As String
            Get
                Return Me._DealerState
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._DealerState, value) = False) Then
                    Me._DealerState = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerCity", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)>
        Public Property DealerCity() As String
            Get
                Return Me._DealerCity
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._DealerCity, value) = False) Then
                    Me._DealerCity = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerName", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)>
        Public Property DealerName() As String
            Get
                Return Me._DealerName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._DealerName, value) = False) Then
                    Me._DealerName = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerID", DbType:="Int NOT NULL")>
        Public Property DealerID() As Integer
            Get
                Return Me._DealerID
            End Get
            Set(ByVal value As Integer)
                If ((Me._DealerID = value) _
                    = False) Then
                    Me._DealerID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerNameOther", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)>
        Public Property DealerNameOther() As String
            Get
                Return Me._DealerNameOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._DealerNameOther, value) = False) Then
                    Me._DealerNameOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InvoiceNumber", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property InvoiceNumber() As String
            Get
                Return Me._InvoiceNumber
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._InvoiceNumber, value) = False) Then
                    Me._InvoiceNumber = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PurchaseDate", DbType:="NChar(10) NOT NULL", CanBeNull:=False)>
        Public Property PurchaseDate() As String
            Get
                Return Me._PurchaseDate
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._PurchaseDate, value) = False) Then
                    Me._PurchaseDate = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__TireDataModel", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property Garromex__TireDataModel() As String
            Get
                Return Me._Garromex__TireDataModel
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Garromex__TireDataModel, value) = False) Then
                    Me._Garromex__TireDataModel = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__TireDataID", DbType:="Int NOT NULL")>
        Public Property Garromex__TireDataID() As Integer
            Get
                Return Me._Garromex__TireDataID
            End Get
            Set(ByVal value As Integer)
                If ((Me._Garromex__TireDataID = value) _
                    = False) Then
                    Me._Garromex__TireDataID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireModelOther", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property TireModelOther() As String
            Get
                Return Me._TireModelOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._TireModelOther, value) = False) Then
                    Me._TireModelOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireSizeOther", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property TireSizeOther() As String
            Get
                Return Me._TireSizeOther
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._TireSizeOther, value) = False) Then
                    Me._TireSizeOther = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleYearID", DbType:="TinyInt NOT NULL")>
        Public Property Garromex__VehicleYearID() As Byte
            Get
                Return Me._Garromex__VehicleYearID
            End Get
            Set(ByVal value As Byte)
                If ((Me._Garromex__VehicleYearID = value) _
                    = False) Then
                    Me._Garromex__VehicleYearID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleMakeID", DbType:="SmallInt NOT NULL")>
        Public Property Garromex__VehicleMakeID() As Short
            Get
                Return Me._Garromex__VehicleMakeID
            End Get
            Set(ByVal value As Short)
                If ((Me._Garromex__VehicleMakeID = value) _
                    = False) Then
                    Me._Garromex__VehicleMakeID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleModelID", DbType:="SmallInt NOT NULL")>
        Public Property Garromex__VehicleModelID() As Short
            Get
                Return Me._Garromex__VehicleModelID
            End Get
            Set(ByVal value As Short)
                If ((Me._Garromex__VehicleModelID = value) _
                    = False) Then
                    Me._Garromex__VehicleModelID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__BrandID", DbType:="TinyInt NOT NULL")>
        Public Property Garromex__BrandID() As Byte
            Get
                Return Me._Garromex__BrandID
            End Get
            Set(ByVal value As Byte)
                If ((Me._Garromex__BrandID = value) _
                    = False) Then
                    Me._Garromex__BrandID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__SoccerLeagueID", DbType:="Int NOT NULL")>
        Public Property Garromex__SoccerLeagueID() As Integer
            Get
                Return Me._Garromex__SoccerLeagueID
            End Get
            Set(ByVal value As Integer)
                If ((Me._Garromex__SoccerLeagueID = value) _
                    = False) Then
                    Me._Garromex__SoccerLeagueID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerRebateCode", DbType:="VarChar(20) NOT NULL", CanBeNull:=False)>
        Public Property SoccerRebateCode() As String
            Get
                Return Me._SoccerRebateCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SoccerRebateCode, value) = False) Then
                    Me._SoccerRebateCode = value
                End If
            End Set
        End Property
    End Class

    Public Class Garromex__Web_SoccerLeagueDetailsResult

        Private _SoccerLeagueID As Integer

        Private _SoccerLeague As String

        Private _LeagueStartDate As System.Nullable(Of Date)

        Private _StartGraceDays As Integer

        Private _LeagueEndDate As System.Nullable(Of Date)

        Private _EndGraceDays As Integer

        Private _CreateDateTime As System.Nullable(Of Date)

        Private _CreateUser As String

        Private _PostmarkDate As System.Nullable(Of Date)

        Public Sub New()
            MyBase.New()
        End Sub

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerLeagueID", DbType:="Int NOT NULL")>
        Public Property SoccerLeagueID() As Integer
            Get
                Return Me._SoccerLeagueID
            End Get
            Set(ByVal value As Integer)
                If ((Me._SoccerLeagueID = value) _
                    = False) Then
                    Me._SoccerLeagueID = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerLeague", DbType:="VarChar(1) NOT NULL", CanBeNull:=False)>
        Public Property SoccerLeague() As String
            Get
                Return Me._SoccerLeague
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._SoccerLeague, value) = False) Then
                    Me._SoccerLeague = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeagueStartDate", DbType:="Date")>
        Public Property LeagueStartDate() As System.Nullable(Of Date)
            Get
                Return Me._LeagueStartDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If (Me._LeagueStartDate.Equals(value) = False) Then
                    Me._LeagueStartDate = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartGraceDays", DbType:="Int NOT NULL")>
        Public Property StartGraceDays() As Integer
            Get
                Return Me._StartGraceDays
            End Get
            Set(ByVal value As Integer)
                If ((Me._StartGraceDays = value) _
                    = False) Then
                    Me._StartGraceDays = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeagueEndDate", DbType:="Date")>
        Public Property LeagueEndDate() As System.Nullable(Of Date)
            Get
                Return Me._LeagueEndDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If (Me._LeagueEndDate.Equals(value) = False) Then
                    Me._LeagueEndDate = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EndGraceDays", DbType:="Int NOT NULL")>
        Public Property EndGraceDays() As Integer
            Get
                Return Me._EndGraceDays
            End Get
            Set(ByVal value As Integer)
                If ((Me._EndGraceDays = value) _
                    = False) Then
                    Me._EndGraceDays = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateDateTime", DbType:="Date")>
        Public Property CreateDateTime() As System.Nullable(Of Date)
            Get
                Return Me._CreateDateTime
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If (Me._CreateDateTime.Equals(value) = False) Then
                    Me._CreateDateTime = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreateUser", DbType:="VarChar(1) NOT NULL", CanBeNull:=False)>
        Public Property CreateUser() As String
            Get
                Return Me._CreateUser
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._CreateUser, value) = False) Then
                    Me._CreateUser = value
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostmarkDate", DbType:="Date")>
        Public Property PostmarkDate() As System.Nullable(Of Date)
            Get
                Return Me._PostmarkDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If (Me._PostmarkDate.Equals(value) = False) Then
                    Me._PostmarkDate = value
                End If
            End Set
        End Property
    End Class
End Namespace
