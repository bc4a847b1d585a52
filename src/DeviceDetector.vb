' Decides whether a user agent is mobile by matching it against the device entries in an XML list
' under App_Data.
Imports System.Xml.Linq
Imports System.Web

Public Class DeviceDetector
    Public Function IsMobileDevice(userAgent As String) As Boolean

        If String.IsNullOrEmpty(userAgent) Then Return False

        Dim devices = XDocument.Load(HttpContext.Current.Server.MapPath("~/App_Data/devicelist.xml"))

        ' Only the agent is uppercased, so an entry matches only if its useragent value is
        ' uppercase. The list is reloaded on every call, and the call needs a current HttpContext.
        Dim qry = From node In devices.Descendants("device") Where userAgent.ToUpper().Contains(node.Attribute("useragent").Value) Select node

        If qry.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
