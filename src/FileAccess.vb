' Streams a file on disk to the current HTTP response as a download; a path that does not exist
' leaves the response untouched.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Web

    Public Class FileAccess

        Public Shared Sub WriteFileToResponse(ByVal FilePath As String)

            Dim FileName As String = Path.GetFileName(FilePath)
            If File.Exists(FilePath) Then
                With HttpContext.Current.Response
                    .Buffer = True
                    .Clear()
                    .AddHeader("Content-Disposition", "attachment; filename=""" & FileName & """") '  'inline' to view in browser
                    .ContentType = New ContentType().MIME_Type(Path.GetExtension(FilePath))
                    .WriteFile(FilePath)
                    ' Ending the response stops any further page output from being appended after
                    ' the file content.
                    .End()
                End With
            End If
        End Sub

    End Class
