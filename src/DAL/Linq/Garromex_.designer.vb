Option Strict Off
Option Explicit On

Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Xml.Linq

Namespace DAL.Linq
	
	Public Class Garromex__Web_GetUniqueIndentifierByLoginUserIDResult
		
		Private _UniqueIdentifierID As Integer
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UniqueIdentifierID", DbType:="Int NOT NULL")>  _
		Public Property UniqueIdentifierID() As Integer
			Get
				Return Me._UniqueIdentifierID
			End Get
			Set
				If ((Me._UniqueIdentifierID = value)  _
							= false) Then
					Me._UniqueIdentifierID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Cart_Alternate_Page1_GetInformationResult
		
		Private _CartID As Integer
		
		Private _SubPromotionID As System.Nullable(Of Short)
		
		Private _NotificationOptIn As Boolean
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>  _
		Public Property CartID() As Integer
			Get
				Return Me._CartID
			End Get
			Set
				If ((Me._CartID = value)  _
							= false) Then
					Me._CartID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubPromotionID", DbType:="SmallInt")>  _
		Public Property SubPromotionID() As System.Nullable(Of Short)
			Get
				Return Me._SubPromotionID
			End Get
			Set
				If (Me._SubPromotionID.Equals(value) = false) Then
					Me._SubPromotionID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NotificationOptIn", DbType:="Bit NOT NULL")>  _
		Public Property NotificationOptIn() As Boolean
			Get
				Return Me._NotificationOptIn
			End Get
			Set
				If ((Me._NotificationOptIn = value)  _
							= false) Then
					Me._NotificationOptIn = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_GarromexDealer_GetCityByDataResult
		
		Private _DealerCity As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerCity", DbType:="VarChar(100)")>  _
		Public Property DealerCity() As String
			Get
				Return Me._DealerCity
			End Get
			Set
				If (String.Equals(Me._DealerCity, value) = false) Then
					Me._DealerCity = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__Dealer_GetDealerNameByDataResult
		
		Private _Garromex__DealerID As System.Nullable(Of Integer)
		
		Private _Garromex__DealerName As String
		
		Private _Garromex__AddressLine1 As String
		
		Private _DisplayOrder As System.Nullable(Of Byte)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DealerID", DbType:="Int")>  _
		Public Property Garromex__DealerID() As System.Nullable(Of Integer)
			Get
				Return Me._Garromex__DealerID
			End Get
			Set
				If (Me._Garromex__DealerID.Equals(value) = false) Then
					Me._Garromex__DealerID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DealerName", DbType:="VarChar(100)")>  _
		Public Property Garromex__DealerName() As String
			Get
				Return Me._Garromex__DealerName
			End Get
			Set
				If (String.Equals(Me._Garromex__DealerName, value) = false) Then
					Me._Garromex__DealerName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__AddressLine1", DbType:="VarChar(100)")>  _
		Public Property Garromex__AddressLine1() As String
			Get
				Return Me._Garromex__AddressLine1
			End Get
			Set
				If (String.Equals(Me._Garromex__AddressLine1, value) = false) Then
					Me._Garromex__AddressLine1 = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DisplayOrder", DbType:="TinyInt")>  _
		Public Property DisplayOrder() As System.Nullable(Of Byte)
			Get
				Return Me._DisplayOrder
			End Get
			Set
				If (Me._DisplayOrder.Equals(value) = false) Then
					Me._DisplayOrder = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__TireData_GetModelListBySubPromotionIDResult
		
		Private _TireModel As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireModel", DbType:="VarChar(50)")>  _
		Public Property TireModel() As String
			Get
				Return Me._TireModel
			End Get
			Set
				If (String.Equals(Me._TireModel, value) = false) Then
					Me._TireModel = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__TireData_GetSizeListByDataResult
		
		Private _Garromex__TireDataID As System.Nullable(Of Integer)
		
		Private _TireSize As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__TireDataID", DbType:="Int")>  _
		Public Property Garromex__TireDataID() As System.Nullable(Of Integer)
			Get
				Return Me._Garromex__TireDataID
			End Get
			Set
				If (Me._Garromex__TireDataID.Equals(value) = false) Then
					Me._Garromex__TireDataID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireSize", DbType:="VarChar(50)")>  _
		Public Property TireSize() As String
			Get
				Return Me._TireSize
			End Get
			Set
				If (String.Equals(Me._TireSize, value) = false) Then
					Me._TireSize = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionIDResult
		
		Private _Garromex__VehicleYearID As Byte
		
		Private _Garromex__VehicleYear As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleYearID", DbType:="TinyInt NOT NULL")>  _
		Public Property Garromex__VehicleYearID() As Byte
			Get
				Return Me._Garromex__VehicleYearID
			End Get
			Set
				If ((Me._Garromex__VehicleYearID = value)  _
							= false) Then
					Me._Garromex__VehicleYearID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleYear", DbType:="VarChar(4) NOT NULL", CanBeNull:=false)>  _
		Public Property Garromex__VehicleYear() As String
			Get
				Return Me._Garromex__VehicleYear
			End Get
			Set
				If (String.Equals(Me._Garromex__VehicleYear, value) = false) Then
					Me._Garromex__VehicleYear = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Cart_Alternate_Page3_UpdateResult
		
		Private _CartID As System.Nullable(Of Integer)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int")>  _
		Public Property CartID() As System.Nullable(Of Integer)
			Get
				Return Me._CartID
			End Get
			Set
				If (Me._CartID.Equals(value) = false) Then
					Me._CartID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__VehicleMake_GetItemsByIDsResult
		
		Private _Garromex__VehicleMakeID As Short
		
		Private _Garromex__VehicleMake As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleMakeID", DbType:="SmallInt NOT NULL")>  _
		Public Property Garromex__VehicleMakeID() As Short
			Get
				Return Me._Garromex__VehicleMakeID
			End Get
			Set
				If ((Me._Garromex__VehicleMakeID = value)  _
							= false) Then
					Me._Garromex__VehicleMakeID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleMake", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Garromex__VehicleMake() As String
			Get
				Return Me._Garromex__VehicleMake
			End Get
			Set
				If (String.Equals(Me._Garromex__VehicleMake, value) = false) Then
					Me._Garromex__VehicleMake = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_WebsiteInformationGetItemBySubPromotionIDResult
		
		Private _WebsiteInformationID As Short
		
		Private _WebsiteURL As String
		
		Private _TermsandConditions As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WebsiteInformationID", DbType:="SmallInt NOT NULL")>  _
		Public Property WebsiteInformationID() As Short
			Get
				Return Me._WebsiteInformationID
			End Get
			Set
				If ((Me._WebsiteInformationID = value)  _
							= false) Then
					Me._WebsiteInformationID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_WebsiteURL", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
		Public Property WebsiteURL() As String
			Get
				Return Me._WebsiteURL
			End Get
			Set
				If (String.Equals(Me._WebsiteURL, value) = false) Then
					Me._WebsiteURL = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TermsandConditions", DbType:="VarChar(MAX) NOT NULL", CanBeNull:=false)>  _
		Public Property TermsandConditions() As String
			Get
				Return Me._TermsandConditions
			End Get
			Set
				If (String.Equals(Me._TermsandConditions, value) = false) Then
					Me._TermsandConditions = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_ConsumerCartDeletebyIDResult
		
		Private _CartID As Integer
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>  _
		Public Property CartID() As Integer
			Get
				Return Me._CartID
			End Get
			Set
				If ((Me._CartID = value)  _
							= false) Then
					Me._CartID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_LinkUserIdtoSubmissionResult
		
		Private _UniqueIdentifierID As System.Nullable(Of Integer)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UniqueIdentifierID", DbType:="Int")>  _
		Public Property UniqueIdentifierID() As System.Nullable(Of Integer)
			Get
				Return Me._UniqueIdentifierID
			End Get
			Set
				If (Me._UniqueIdentifierID.Equals(value) = false) Then
					Me._UniqueIdentifierID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__VehicleModel_GetItemsByIDsResult
		
		Private _Garromex__VehicleModelID As Short
		
		Private _Garromex__VehicleModel As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleModelID", DbType:="SmallInt NOT NULL")>  _
		Public Property Garromex__VehicleModelID() As Short
			Get
				Return Me._Garromex__VehicleModelID
			End Get
			Set
				If ((Me._Garromex__VehicleModelID = value)  _
							= false) Then
					Me._Garromex__VehicleModelID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__VehicleModel", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Garromex__VehicleModel() As String
			Get
				Return Me._Garromex__VehicleModel
			End Get
			Set
				If (String.Equals(Me._Garromex__VehicleModel, value) = false) Then
					Me._Garromex__VehicleModel = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_GarromexDealer_GetStateBySubPromotionIDResult
		
		Private _DealerStProv As String
		
		Private _StateInfo As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DealerStProv", DbType:="VarChar(100)")>  _
		Public Property DealerStProv() As String
			Get
				Return Me._DealerStProv
			End Get
			Set
				If (String.Equals(Me._DealerStProv, value) = false) Then
					Me._DealerStProv = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StateInfo", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property StateInfo() As String
			Get
				Return Me._StateInfo
			End Get
			Set
				If (String.Equals(Me._StateInfo, value) = false) Then
					Me._StateInfo = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_GetUniqueIndentifierCountResult
		
		Private _UniqueIdentifierID As Integer
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UniqueIdentifierID", DbType:="Int NOT NULL")>  _
		Public Property UniqueIdentifierID() As Integer
			Get
				Return Me._UniqueIdentifierID
			End Get
			Set
				If ((Me._UniqueIdentifierID = value)  _
							= false) Then
					Me._UniqueIdentifierID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Cart_Alternate_Page1_UpdateResult
		
		Private _CartID As System.Nullable(Of Integer)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int")>  _
		Public Property CartID() As System.Nullable(Of Integer)
			Get
				Return Me._CartID
			End Get
			Set
				If (Me._CartID.Equals(value) = false) Then
					Me._CartID = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_CartSurvey__Garromex_GetItemsByCartIDResult
		
		Private _CartID As Integer
		
		Private _SurveyQuestionID As Integer
		
		Private _SurveyQuestionNumber As Byte
		
		Private _SurveyQuestionDataID As System.Nullable(Of Integer)
		
		Private _SurveyQuestionDataOther As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int NOT NULL")>  _
		Public Property CartID() As Integer
			Get
				Return Me._CartID
			End Get
			Set
				If ((Me._CartID = value)  _
							= false) Then
					Me._CartID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SurveyQuestionID", DbType:="Int NOT NULL")>  _
		Public Property SurveyQuestionID() As Integer
			Get
				Return Me._SurveyQuestionID
			End Get
			Set
				If ((Me._SurveyQuestionID = value)  _
							= false) Then
					Me._SurveyQuestionID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SurveyQuestionNumber", DbType:="TinyInt NOT NULL")>  _
		Public Property SurveyQuestionNumber() As Byte
			Get
				Return Me._SurveyQuestionNumber
			End Get
			Set
				If ((Me._SurveyQuestionNumber = value)  _
							= false) Then
					Me._SurveyQuestionNumber = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SurveyQuestionDataID", DbType:="Int")>  _
		Public Property SurveyQuestionDataID() As System.Nullable(Of Integer)
			Get
				Return Me._SurveyQuestionDataID
			End Get
			Set
				If (Me._SurveyQuestionDataID.Equals(value) = false) Then
					Me._SurveyQuestionDataID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SurveyQuestionDataOther", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
		Public Property SurveyQuestionDataOther() As String
			Get
				Return Me._SurveyQuestionDataOther
			End Get
			Set
				If (String.Equals(Me._SurveyQuestionDataOther, value) = false) Then
					Me._SurveyQuestionDataOther = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_SurveyInformaton_GetInfoBySubPromotionIDResult
		
		Private _XMLResult As XElement
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_XMLResult", DbType:="Xml")>  _
		Public Property XMLResult() As XElement
			Get
				Return Me._XMLResult
			End Get
			Set
				If (Global.System.Object.Equals(Me._XMLResult, value) = false) Then
					Me._XMLResult = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_SubPromotion_GetItemsByIDsResult
		
		Private _SubPromotionID As Short
		
		Private _SubPromotionName As String
		
		Private _IsSoccer As Boolean
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubPromotionID", DbType:="SmallInt NOT NULL")>  _
		Public Property SubPromotionID() As Short
			Get
				Return Me._SubPromotionID
			End Get
			Set
				If ((Me._SubPromotionID = value)  _
							= false) Then
					Me._SubPromotionID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubPromotionName", DbType:="VarChar(97)")>  _
		Public Property SubPromotionName() As String
			Get
				Return Me._SubPromotionName
			End Get
			Set
				If (String.Equals(Me._SubPromotionName, value) = false) Then
					Me._SubPromotionName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsSoccer", DbType:="Bit NOT NULL")>  _
		Public Property IsSoccer() As Boolean
			Get
				Return Me._IsSoccer
			End Get
			Set
				If ((Me._IsSoccer = value)  _
							= false) Then
					Me._IsSoccer = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__BrandGetItemsResult
		
		Private _Garromex__BrandID As Byte
		
		Private _Garromex__Brand As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__BrandID", DbType:="TinyInt NOT NULL")>  _
		Public Property Garromex__BrandID() As Byte
			Get
				Return Me._Garromex__BrandID
			End Get
			Set
				If ((Me._Garromex__BrandID = value)  _
							= false) Then
					Me._Garromex__BrandID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__Brand", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Garromex__Brand() As String
			Get
				Return Me._Garromex__Brand
			End Get
			Set
				If (String.Equals(Me._Garromex__Brand, value) = false) Then
					Me._Garromex__Brand = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionIDResult
		
		Private _Garromex__SoccerLeagueID As Short
		
		Private _SoccerLeagueName As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__SoccerLeagueID", DbType:="SmallInt NOT NULL")>  _
		Public Property Garromex__SoccerLeagueID() As Short
			Get
				Return Me._Garromex__SoccerLeagueID
			End Get
			Set
				If ((Me._Garromex__SoccerLeagueID = value)  _
							= false) Then
					Me._Garromex__SoccerLeagueID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerLeagueName", DbType:="VarChar(146)")>  _
		Public Property SoccerLeagueName() As String
			Get
				Return Me._SoccerLeagueName
			End Get
			Set
				If (String.Equals(Me._SoccerLeagueName, value) = false) Then
					Me._SoccerLeagueName = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_ConsumerRebatesGetByIDsResult
		
		Private _Indicator As Integer
		
		Private _ItemID As Integer
		
		Private _PromotionName As String
		
		Private _Reward As String
		
		Private _PurchaseDate As Date
		
		Private _SubmissionID As Integer
		
		Private _SubmissionDate As System.Nullable(Of Date)
		
		Private _Status As String
		
		Private _Garromex__BrandID As System.Nullable(Of Byte)
		
		Private _Garromex__DocumentSubmitMethodType As System.Nullable(Of Byte)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Indicator", DbType:="Int NOT NULL")>  _
		Public Property Indicator() As Integer
			Get
				Return Me._Indicator
			End Get
			Set
				If ((Me._Indicator = value)  _
							= false) Then
					Me._Indicator = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ItemID", DbType:="Int NOT NULL")>  _
		Public Property ItemID() As Integer
			Get
				Return Me._ItemID
			End Get
			Set
				If ((Me._ItemID = value)  _
							= false) Then
					Me._ItemID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PromotionName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property PromotionName() As String
			Get
				Return Me._PromotionName
			End Get
			Set
				If (String.Equals(Me._PromotionName, value) = false) Then
					Me._PromotionName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Reward", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
		Public Property Reward() As String
			Get
				Return Me._Reward
			End Get
			Set
				If (String.Equals(Me._Reward, value) = false) Then
					Me._Reward = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PurchaseDate", DbType:="Date NOT NULL")>  _
		Public Property PurchaseDate() As Date
			Get
				Return Me._PurchaseDate
			End Get
			Set
				If ((Me._PurchaseDate = value)  _
							= false) Then
					Me._PurchaseDate = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubmissionID", DbType:="Int NOT NULL")>  _
		Public Property SubmissionID() As Integer
			Get
				Return Me._SubmissionID
			End Get
			Set
				If ((Me._SubmissionID = value)  _
							= false) Then
					Me._SubmissionID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubmissionDate", DbType:="Date")>  _
		Public Property SubmissionDate() As System.Nullable(Of Date)
			Get
				Return Me._SubmissionDate
			End Get
			Set
				If (Me._SubmissionDate.Equals(value) = false) Then
					Me._SubmissionDate = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Status", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Status() As String
			Get
				Return Me._Status
			End Get
			Set
				If (String.Equals(Me._Status, value) = false) Then
					Me._Status = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__BrandID", DbType:="TinyInt")>  _
		Public Property Garromex__BrandID() As System.Nullable(Of Byte)
			Get
				Return Me._Garromex__BrandID
			End Get
			Set
				If (Me._Garromex__BrandID.Equals(value) = false) Then
					Me._Garromex__BrandID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DocumentSubmitMethodType", DbType:="TinyInt")>  _
		Public Property Garromex__DocumentSubmitMethodType() As System.Nullable(Of Byte)
			Get
				Return Me._Garromex__DocumentSubmitMethodType
			End Get
			Set
				If (Me._Garromex__DocumentSubmitMethodType.Equals(value) = false) Then
					Me._Garromex__DocumentSubmitMethodType = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_SubmitConsumerClaimResult
		
		Private _SubmissionID As Integer
		
		Private _FirstName As String
		
		Private _EmployeeName As String
		
		Private _Address As String
		
		Private _City As String
		
		Private _StProv As String
		
		Private _PostalCode As String
		
		Private _Phone As String
		
		Private _Email As String
		
		Private _VehicleYear As String
		
		Private _VehicleMake As String
		
		Private _VehicleModel As String
		
		Private _TireModel As String
		
		Private _TireSize As String
		
		Private _Garromex__DocumentSubmitMethodType As String
		
		Private _ObsaliaPromotionNumber As String
		
		Private _POBox As Short
		
		Private _SoccerLeagueName As String
		
		Private _SoccerRebateCode As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubmissionID", DbType:="Int NOT NULL")>  _
		Public Property SubmissionID() As Integer
			Get
				Return Me._SubmissionID
			End Get
			Set
				If ((Me._SubmissionID = value)  _
							= false) Then
					Me._SubmissionID = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FirstName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property FirstName() As String
			Get
				Return Me._FirstName
			End Get
			Set
				If (String.Equals(Me._FirstName, value) = false) Then
					Me._FirstName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_EmployeeName", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property EmployeeName() As String
			Get
				Return Me._EmployeeName
			End Get
			Set
				If (String.Equals(Me._EmployeeName, value) = false) Then
					Me._EmployeeName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address", DbType:="VarChar(101) NOT NULL", CanBeNull:=false)>  _
		Public Property Address() As String
			Get
				Return Me._Address
			End Get
			Set
				If (String.Equals(Me._Address, value) = false) Then
					Me._Address = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property City() As String
			Get
				Return Me._City
			End Get
			Set
				If (String.Equals(Me._City, value) = false) Then
					Me._City = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StProv", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)>  _
		Public Property StProv() As String
			Get
				Return Me._StProv
			End Get
			Set
				If (String.Equals(Me._StProv, value) = false) Then
					Me._StProv = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PostalCode", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)>  _
		Public Property PostalCode() As String
			Get
				Return Me._PostalCode
			End Get
			Set
				If (String.Equals(Me._PostalCode, value) = false) Then
					Me._PostalCode = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Phone", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Phone() As String
			Get
				Return Me._Phone
			End Get
			Set
				If (String.Equals(Me._Phone, value) = false) Then
					Me._Phone = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Email", DbType:="VarChar(200) NOT NULL", CanBeNull:=false)>  _
		Public Property Email() As String
			Get
				Return Me._Email
			End Get
			Set
				If (String.Equals(Me._Email, value) = false) Then
					Me._Email = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VehicleYear", DbType:="VarChar(4) NOT NULL", CanBeNull:=false)>  _
		Public Property VehicleYear() As String
			Get
				Return Me._VehicleYear
			End Get
			Set
				If (String.Equals(Me._VehicleYear, value) = false) Then
					Me._VehicleYear = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VehicleMake", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property VehicleMake() As String
			Get
				Return Me._VehicleMake
			End Get
			Set
				If (String.Equals(Me._VehicleMake, value) = false) Then
					Me._VehicleMake = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_VehicleModel", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property VehicleModel() As String
			Get
				Return Me._VehicleModel
			End Get
			Set
				If (String.Equals(Me._VehicleModel, value) = false) Then
					Me._VehicleModel = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireModel", DbType:="VarChar(50)")>  _
		Public Property TireModel() As String
			Get
				Return Me._TireModel
			End Get
			Set
				If (String.Equals(Me._TireModel, value) = false) Then
					Me._TireModel = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireSize", DbType:="VarChar(50)")>  _
		Public Property TireSize() As String
			Get
				Return Me._TireSize
			End Get
			Set
				If (String.Equals(Me._TireSize, value) = false) Then
					Me._TireSize = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Garromex__DocumentSubmitMethodType", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
		Public Property Garromex__DocumentSubmitMethodType() As String
			Get
				Return Me._Garromex__DocumentSubmitMethodType
			End Get
			Set
				If (String.Equals(Me._Garromex__DocumentSubmitMethodType, value) = false) Then
					Me._Garromex__DocumentSubmitMethodType = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObsaliaPromotionNumber", DbType:="VarChar(5)")>  _
		Public Property ObsaliaPromotionNumber() As String
			Get
				Return Me._ObsaliaPromotionNumber
			End Get
			Set
				If (String.Equals(Me._ObsaliaPromotionNumber, value) = false) Then
					Me._ObsaliaPromotionNumber = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_POBox", DbType:="SmallInt NOT NULL")>  _
		Public Property POBox() As Short
			Get
				Return Me._POBox
			End Get
			Set
				If ((Me._POBox = value)  _
							= false) Then
					Me._POBox = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerLeagueName", DbType:="VarChar(146)")>  _
		Public Property SoccerLeagueName() As String
			Get
				Return Me._SoccerLeagueName
			End Get
			Set
				If (String.Equals(Me._SoccerLeagueName, value) = false) Then
					Me._SoccerLeagueName = value
				End If
			End Set
		End Property
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SoccerRebateCode", DbType:="VarChar(20) NOT NULL", CanBeNull:=false)>  _
		Public Property SoccerRebateCode() As String
			Get
				Return Me._SoccerRebateCode
			End Get
			Set
				If (String.Equals(Me._SoccerRebateCode, value) = false) Then
					Me._SoccerRebateCode = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Garromex__TireData_GetModelListByTypeBrandResult
		
		Private _TireModel As String
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TireModel", DbType:="VarChar(50)")>  _
		Public Property TireModel() As String
			Get
				Return Me._TireModel
			End Get
			Set
				If (String.Equals(Me._TireModel, value) = false) Then
					Me._TireModel = value
				End If
			End Set
		End Property
	End Class
	
	Public Class Garromex__Web_Cart_Alternate_Page2_UpdateResult
		
		Private _CartID As System.Nullable(Of Integer)
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CartID", DbType:="Int")>  _
		Public Property CartID() As System.Nullable(Of Integer)
			Get
				Return Me._CartID
			End Get
			Set
				If (Me._CartID.Equals(value) = false) Then
					Me._CartID = value
				End If
			End Set
		End Property
	End Class
End Namespace
