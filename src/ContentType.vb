Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.VisualBasic
Imports System.Web

Public Class ContentType


    ''' <summary>
    ''' Get the mime type according to a given file extension
    ''' </summary>
    ''' <param name="fileExtension">The file extension (i.e. '.pdf', 'tif', etc.)</param>
    ''' <returns>The actual mime type (i.e. power point is 'application/vnd.ms-powerpoint')</returns>
    Public Function MIME_Type(ByVal fileExtension As String) As String
        'defaults to a "dumb" file type (text/plain)
        Dim ContentType As String = "text/plain"

        ' The XML file is reloaded on every call. HttpContext.Current is required, so this works
        ' only inside a request.
        Dim doc As XDocument = XDocument.Load(HttpContext.Current.Server.MapPath("~/App_Data/contenttypes.xml"))

        'remove the dot from the file extension
        If fileExtension.Contains(".") Then
            ' Every dot is removed, not just the leading one; for example, ".tar.gz" becomes
            ' "targz".
            fileExtension = fileExtension.Replace(".", "")
        End If

        'grab the file extension from the XML file
        Dim MimeTypes = doc.Descendants("FILE_EXT").Where(Function(node) node.Value = fileExtension).Select(Function(node) node.Parent)

        'if there are no matches, do not return a value
        If MimeTypes.Count > 0 Then
            ' The first match wins. Its parent must contain a CONTENT_TYPE element, or ElementAt
            ' throws.
            ContentType = MimeTypes.
               ElementAt(0).
               Descendants("CONTENT_TYPE").
               ElementAt(0).Value
        End If

        Return ContentType
    End Function

End Class
