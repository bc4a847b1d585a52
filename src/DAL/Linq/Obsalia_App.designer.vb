Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Reflection
Imports System.Xml.Linq


Namespace DAL.Linq
	<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="Promotion")>  _
	Public Class PromotionDataContext
		Inherits Global.System.Data.Linq.DataContext
		
		Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource()
		
		Public Sub New()
			MyBase.New(Global.System.Configuration.ConfigurationManager.ConnectionStrings("Obsalia_Promotion").ConnectionString, mappingSource)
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
		
		<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.webapp_SubPromotion_GetConfigurablesByClientID")>  _
		Public Function webapp_SubPromotion_GetConfigurablesByClientID(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ClientID", DbType:="TinyInt")> ByVal clientID As System.Nullable(Of Byte)) As ISingleResult(Of webapp_SubPromotion_GetConfigurablesByClientIDResult)
			Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod,MethodInfo), clientID)
			Return CType(result.ReturnValue,ISingleResult(Of webapp_SubPromotion_GetConfigurablesByClientIDResult))
		End Function
	End Class
	
	Public Class webapp_SubPromotion_GetConfigurablesByClientIDResult
		
		Private _XMLResult As System.Xml.Linq.XElement
		
		Public Sub New()
			MyBase.New
		End Sub
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_XMLResult", DbType:="Xml")>  _
		Public Property XMLResult() As System.Xml.Linq.XElement
			Get
				Return Me._XMLResult
			End Get
			Set
				If (Object.Equals(Me._XMLResult, value) = false) Then
					Me._XMLResult = value
				End If
			End Set
		End Property
	End Class
End Namespace
