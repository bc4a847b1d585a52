' Records one banner tracking event through an analytics stored procedure, using the connection
' string named in configuration, and reports whether the procedure returned a value.
Imports System.Configuration

Friend Class AnalyticsModel

    Public Function AddAdImpression(ByVal trackingTypeID As Short, ByVal userID As String, ByVal url As String, ByVal imageName As String, ByVal impression As Byte, ByVal clicked As Byte, ByVal success As Boolean) As Boolean
        Dim added As Boolean
        Using db As Global.DAL.Linq.AnalyticsDataContext = New Global.DAL.Linq.AnalyticsDataContext(ConfigurationManager.ConnectionStrings("AnalyticsConnectionString").ConnectionString())
            Dim row = db.Garromex__Web_BannerTracking(trackingTypeID, userID, url, imageName, impression, clicked, success).SingleOrDefault()
            ' The result stays False when no row comes back or its only column is null, and
            ' SingleOrDefault throws if more than one row returns.
            If row IsNot Nothing Then added = row.Column1.HasValue
        End Using
        Return added
    End Function

End Class
