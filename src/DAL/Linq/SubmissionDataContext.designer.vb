Option Strict Off
Option Explicit On

Imports System.Reflection

Namespace DAL.Linq
<System.Data.Linq.Mapping.DatabaseAttribute(Name:="Submission")>  _
Public Class SubmissionDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New System.Data.Linq.Mapping.AttributeMappingSource
	
	Public Sub New()
		MyBase.New(System.Configuration.ConfigurationManager.ConnectionStrings("Obsalia_Submission").ConnectionString, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As String)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As String, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As System.Data.Linq.Mapping.MappingSource)
		MyBase.New(connection, mappingSource)
	End Sub
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_GetUniqueIndentifierByLoginUserID")>  _
	Public Function Garromex__Web_GetUniqueIndentifierByLoginUserID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(50)")> ByVal userID As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_GetUniqueIndentifierByLoginUserIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), userID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_GetUniqueIndentifierByLoginUserIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page1_GetInformation")>  _
	Public Function Garromex__Web_Cart_Alternate_Page1_GetInformation(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page1_GetInformationResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page1_GetInformationResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_GarromexDealer_GetCityByData")>  _
	Public Function Garromex__Web_GarromexDealer_GetCityByData(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerState", DbType:="Char(2)")> ByVal dealerState As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_GarromexDealer_GetCityByDataResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID, dealerState)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_GarromexDealer_GetCityByDataResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__Dealer_GetDealerNameByData")>  _
	Public Function Garromex__Web_Garromex__Dealer_GetDealerNameByData(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="PurchaseDate", DbType:="Date")> ByVal purchaseDate As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerState", DbType:="Char(2)")> ByVal dealerState As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerCity", DbType:="VarChar(50)")> ByVal dealerCity As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__Dealer_GetDealerNameByDataResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID, purchaseDate, dealerState, dealerCity)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__Dealer_GetDealerNameByDataResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID")>  _
	Public Function Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetModelListBySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetModelListBySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__TireData_GetSizeListByData")>  _
	Public Function Garromex__Web_Garromex__TireData_GetSizeListByData(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="TireModel", DbType:="VarChar(50)")> ByVal tireModel As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetSizeListByDataResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID, tireModel)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetSizeListByDataResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionID")>  _
	Public Function Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page3_Update")>  _
	Public Function Garromex__Web_Cart_Alternate_Page3_Update(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__DocumentSubmitMethodTypeID", DbType:="TinyInt")> ByVal garromex__DocumentSubmitMethodTypeID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="SupportDocument1", DbType:="VarChar(200)")> ByVal supportDocument1 As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="SupportDocument2", DbType:="VarChar(200)")> ByVal supportDocument2 As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="SupportDocument3", DbType:="VarChar(200)")> ByVal supportDocument3 As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="CreateUser", DbType:="VarChar(200)")> ByVal createUser As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page3_UpdateResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID, garromex__DocumentSubmitMethodTypeID, supportDocument1, supportDocument2, supportDocument3, createUser)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page3_UpdateResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__VehicleMake_GetItemsByIDs")>  _
	Public Function Garromex__Web_Garromex__VehicleMake_GetItemsByIDs(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotion", DbType:="Int")> ByVal subPromotion As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleYearID", DbType:="TinyInt")> ByVal garromex__VehicleYearID As System.Nullable(Of Byte)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleMake_GetItemsByIDsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotion, garromex__VehicleYearID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleMake_GetItemsByIDsResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_WebsiteInformationGetItemBySubPromotionID")>  _
	Public Function Garromex__Web_WebsiteInformationGetItemBySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_WebsiteInformationGetItemBySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_WebsiteInformationGetItemBySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_ConsumerCartDeletebyID")>  _
	Public Function Garromex__Web_ConsumerCartDeletebyID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_ConsumerCartDeletebyIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_ConsumerCartDeletebyIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_LinkUserIdtoSubmission")>  _
	Public Function Garromex__Web_LinkUserIdtoSubmission(<System.Data.Linq.Mapping.ParameterAttribute(Name:="UniqueIdentifierID", DbType:="Int")> ByVal uniqueIdentifierID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="UserId", DbType:="VarChar(40)")> ByVal userId As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_LinkUserIdtoSubmissionResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), uniqueIdentifierID, userId)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_LinkUserIdtoSubmissionResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__VehicleModel_GetItemsByIDs")>  _
	Public Function Garromex__Web_Garromex__VehicleModel_GetItemsByIDs(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleMakeID", DbType:="SmallInt")> ByVal garromex__VehicleMakeID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleyearID", DbType:="TinyInt")> ByVal garromex__VehicleyearID As System.Nullable(Of Byte)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleModel_GetItemsByIDsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID, garromex__VehicleMakeID, garromex__VehicleyearID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__VehicleModel_GetItemsByIDsResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_GarromexDealer_GetStateBySubPromotionID")>  _
	Public Function Garromex__Web_GarromexDealer_GetStateBySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short)) As System.Data.Linq.ISingleResult(Of Garromex__Web_GarromexDealer_GetStateBySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_GarromexDealer_GetStateBySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_GetUniqueIndentifierCount")>  _
	Public Function Garromex__Web_GetUniqueIndentifierCount(<System.Data.Linq.Mapping.ParameterAttribute(Name:="PostalCode", DbType:="VarChar(10)")> ByVal postalCode As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="ContactInformation", DbType:="VarChar(50)")> ByVal contactInformation As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="LastName", DbType:="VarChar(50)")> ByVal lastName As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_GetUniqueIndentifierCountResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), postalCode, contactInformation, lastName)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_GetUniqueIndentifierCountResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page1_Update")>  _
	Public Function Garromex__Web_Cart_Alternate_Page1_Update(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="UniquIdentifierID", DbType:="Int")> ByVal uniquIdentifierID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="UserId", DbType:="VarChar(40)")> ByVal userId As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="NotificationOptIn", DbType:="Bit")> ByVal notificationOptIn As System.Nullable(Of Boolean), <System.Data.Linq.Mapping.ParameterAttribute(Name:="SurveyXML", DbType:="Xml")> ByVal surveyXML As System.Xml.Linq.XElement, <System.Data.Linq.Mapping.ParameterAttribute(Name:="CreateUser", DbType:="VarChar(200)")> ByVal createUser As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page1_UpdateResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID, uniquIdentifierID, userId, subPromotionID, notificationOptIn, surveyXML, createUser)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page1_UpdateResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_CartSurvey__Garromex_GetItemsByCartID")>  _
	Public Function Garromex__Web_CartSurvey__Garromex_GetItemsByCartID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_CartSurvey__Garromex_GetItemsByCartIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_CartSurvey__Garromex_GetItemsByCartIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_SurveyInformaton_GetInfoBySubPromotionID")>  _
	Public Function Garromex__Web_SurveyInformaton_GetInfoBySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_SurveyInformaton_GetInfoBySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_SurveyInformaton_GetInfoBySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_SubPromotion_GetItemsByIDs")>  _
	Public Function Garromex__Web_SubPromotion_GetItemsByIDs(<System.Data.Linq.Mapping.ParameterAttribute(Name:="GroupTypeID", DbType:="TinyInt")> ByVal groupTypeID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex_BrandID", DbType:="TinyInt")> ByVal garromex_BrandID As System.Nullable(Of Byte)) As System.Data.Linq.ISingleResult(Of Garromex__Web_SubPromotion_GetItemsByIDsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), groupTypeID, garromex_BrandID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_SubPromotion_GetItemsByIDsResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__BrandGetItems")>  _
	Public Function Garromex__Web_Garromex__BrandGetItems() As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__BrandGetItemsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo))
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__BrandGetItemsResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionID")>  _
	Public Function Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionID(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="SmallInt")> ByVal subPromotionID As System.Nullable(Of Short)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionIDResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionIDResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_ConsumerRebatesGetByIDs")>  _
	Public Function Garromex__Web_ConsumerRebatesGetByIDs(<System.Data.Linq.Mapping.ParameterAttribute(Name:="UniqueIdentifierID", DbType:="Int")> ByVal uniqueIdentifierID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="UserId", DbType:="VarChar(40)")> ByVal userId As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_ConsumerRebatesGetByIDsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), uniqueIdentifierID, userId)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_ConsumerRebatesGetByIDsResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_SubmitConsumerClaim")>  _
	Public Function Garromex__Web_SubmitConsumerClaim(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="UserId", DbType:="VarChar(40)")> ByVal userId As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="SubmissionID", DbType:="Int")> ByVal submissionID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="CreateUser", DbType:="VarChar(200)")> ByVal createUser As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="SubmitTypeID", DbType:="TinyInt")> ByVal submitTypeID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="OverrideAddress", DbType:="Bit")> ByVal overrideAddress As System.Nullable(Of Boolean), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__BrandID", DbType:="TinyInt")> ByVal garromex__BrandID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__SoccerLeagueID", DbType:="SmallInt")> ByVal garromex__SoccerLeagueID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="SoccerRebateCode", DbType:="VarChar(20)")> ByVal soccerRebateCode As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_SubmitConsumerClaimResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID, userId, submissionID, createUser, submitTypeID, overrideAddress, garromex__BrandID, garromex__SoccerLeagueID, soccerRebateCode)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_SubmitConsumerClaimResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Garromex__TireData_GetModelListByTypeBrand")>  _
	Public Function Garromex__Web_Garromex__TireData_GetModelListByTypeBrand(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SubPromotionID", DbType:="Int")> ByVal subPromotionID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="VehicleTypeID", DbType:="TinyInt")> ByVal vehicleTypeID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Brand", DbType:="VarChar(50)")> ByVal brand As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetModelListByTypeBrandResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), subPromotionID, vehicleTypeID, brand)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Garromex__TireData_GetModelListByTypeBrandResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page2_Update")>  _
	Public Function Garromex__Web_Cart_Alternate_Page2_Update(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerState", DbType:="Char(2)")> ByVal dealerState As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerCity", DbType:="VarChar(100)")> ByVal dealerCity As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerName", DbType:="VarChar(100)")> ByVal dealerName As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__DealerID", DbType:="Int")> ByVal garromex__DealerID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="DealerNameOther", DbType:="VarChar(100)")> ByVal dealerNameOther As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="InvoiceNumber", DbType:="VarChar(50)")> ByVal invoiceNumber As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="PurchaseDate", DbType:="Date")> ByVal purchaseDate As System.Nullable(Of Date), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__TireDataID", DbType:="Int")> ByVal garromex__TireDataID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="TireModelOther", DbType:="VarChar(50)")> ByVal tireModelOther As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="TireSizeOther", DbType:="VarChar(50)")> ByVal tireSizeOther As String, <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleYearID", DbType:="TinyInt")> ByVal garromex__VehicleYearID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleMakeID", DbType:="SmallInt")> ByVal garromex__VehicleMakeID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__VehicleModelID", DbType:="SmallInt")> ByVal garromex__VehicleModelID As System.Nullable(Of Short), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__BrandID", DbType:="TinyInt")> ByVal garromex__BrandID As System.Nullable(Of Byte), <System.Data.Linq.Mapping.ParameterAttribute(Name:="Garromex__SoccerleagueID", DbType:="Int")> ByVal garromex__SoccerleagueID As System.Nullable(Of Integer), <System.Data.Linq.Mapping.ParameterAttribute(Name:="SoccerRebateCode", DbType:="VarChar(20)")> ByVal soccerRebateCode As String) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page2_UpdateResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID, dealerState, dealerCity, dealerName, garromex__DealerID, dealerNameOther, invoiceNumber, purchaseDate, garromex__TireDataID, tireModelOther, tireSizeOther, garromex__VehicleYearID, garromex__VehicleMakeID, garromex__VehicleModelID, garromex__BrandID, garromex__SoccerleagueID, soccerRebateCode)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page2_UpdateResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Page2_GetInformaton")>  _
	Public Function Garromex__Web_Cart_Page2_GetInformaton(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Page2_GetInformatonResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Page2_GetInformatonResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page3_GetInformation")>  _
	Public Function Garromex__Web_Cart_Alternate_Page3_GetInformation(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page3_GetInformationResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page3_GetInformationResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_Cart_Alternate_Page2_GetInformation")>  _
	Public Function Garromex__Web_Cart_Alternate_Page2_GetInformation(<System.Data.Linq.Mapping.ParameterAttribute(Name:="CartID", DbType:="Int")> ByVal cartID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page2_GetInformationResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), cartID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_Cart_Alternate_Page2_GetInformationResult))
	End Function
	
	<System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_SoccerLeagueDetails")>  _
	Public Function Garromex__Web_SoccerLeagueDetails(<System.Data.Linq.Mapping.ParameterAttribute(Name:="SoccerLeagueID", DbType:="Int")> ByVal soccerLeagueID As System.Nullable(Of Integer)) As System.Data.Linq.ISingleResult(Of Garromex__Web_SoccerLeagueDetailsResult)
		Dim result As System.Data.Linq.IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,System.Reflection.MethodInfo), soccerLeagueID)
		Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_SoccerLeagueDetailsResult))
	End Function
End Class
End Namespace
