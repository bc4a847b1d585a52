Imports MinoLix.Web
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions
Imports System.Reflection


Namespace Global.DAL.Linq
	
	<System.Data.Linq.Mapping.DatabaseAttribute(Name:="Analytics")>  _
	Public Class AnalyticsDataContext
		Inherits System.Data.Linq.DataContext
		
		Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource
		
		Public Sub New()
			MyBase.New(Global.System.Configuration.ConfigurationManager.ConnectionStrings("AnalyticsConnectionString").ConnectionString, mappingSource)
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
		
		<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.Garromex__Web_BannerTracking")>  _
		Public Function Garromex__Web_BannerTracking(<Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="TrackingTypeID", DbType:="SmallInt")> ByVal trackingTypeID As System.Nullable(Of Short), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="UserID", DbType:="VarChar(40)")> ByVal userID As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="URL", DbType:="VarChar(1000)")> ByVal uRL As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="ImageName", DbType:="VarChar(100)")> ByVal imageName As String, <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Impression", DbType:="TinyInt")> ByVal impression As System.Nullable(Of Byte), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Clicked", DbType:="TinyInt")> ByVal clicked As System.Nullable(Of Byte), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="Success", DbType:="Bit")> ByRef success As System.Nullable(Of Boolean)) As System.Data.Linq.ISingleResult(Of Garromex__Web_BannerTrackingResult)
			Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(MethodInfo.GetCurrentMethod, MethodInfo), trackingTypeID, userID, uRL, imageName, impression, clicked, success)
			success = CType(result.GetParameterValue(6),System.Nullable(Of Boolean))
			Return CType(result.ReturnValue,System.Data.Linq.ISingleResult(Of Garromex__Web_BannerTrackingResult))
		End Function
	End Class
	
	Public Class Garromex__Web_BannerTrackingResult
		
		Private _Column1 As System.Nullable(Of Boolean)
		
		<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="", Storage:="_Column1", DbType:="Bit")>  _
		Public Property Column1() As System.Nullable(Of Boolean)
			Get
				Return Me._Column1
			End Get
			Set(ByVal value As System.Nullable(Of Boolean))
				If (Me._Column1.Equals(value) = false) Then
					Me._Column1 = value
				End If
			End Set
		End Property
	End Class
End Namespace
