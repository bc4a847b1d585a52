Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices

Imports System.Web

Imports System.Collections.Generic

Imports System.Text
Imports System.Net.Mail
Imports System.Collections.Specialized

''' <summary>
''' This class should be used throughout the www processes to help diagnose
''' problems that occur. It creates a 'breadcrumb' effect  by the 'AddTraceInfo'
''' method. Each method (primarily) that runs should place its name, and the parameters
''' it receives on the trace stack. If there is a problem, the email that is sent
''' will list the methods that were called prior to the error.
''' Each pages name should be provided to CurrentContext.PageName
''' </summary>
''' <remarks>It gets a CurrentContext so it is only used per request</remarks>
Public NotInheritable Class Diagnostics

#Region "Private Types"

    '' Light class to hold stacktrace info.
    Private Class StackFrame

        Public Sub New()
            ObjectName = String.Empty
            MethodName = String.Empty
            Parameters = String.Empty
        End Sub

#Region " Properties "

        Public Property ObjectName() As String

        Public Property MethodName() As String
        
        Public Property Parameters() As String

#End Region

#Region " Overridden Methods "

        Public Overrides Function ToString() As String
            ' Plain ToString gives the text layout; SendErrorEmail asks for the HTML one.
            Return ToString("G")
        End Function

        Public Overloads Function ToString(ByVal fmt As String) As String
            Dim sReturnValue As String = String.Empty

            ' Nothing or empty falls back to G, and the match is case-insensitive, so "h" also
            ' works.
            If String.IsNullOrEmpty(fmt) Then
                fmt = "G"
            End If

            Select Case fmt.ToUpper()
                Case "G"
                    sReturnValue = "Object Name: " & ObjectName & "  Method Name: " & MethodName & Environment.NewLine
                    sReturnValue &= "Parameters: " & Parameters & Environment.NewLine
                    Return sReturnValue
                Case "H"
                    ' The names and parameters are HTML-encoded, as parameters carry what users typed.
                    sReturnValue = "<b>Object Name:</b> " & HttpUtility.HtmlEncode(ObjectName) & "  <b>Method Name:</b> " & HttpUtility.HtmlEncode(MethodName) & "<br />" & Environment.NewLine
                    sReturnValue &= "<b>Parameters:</b> " & HttpUtility.HtmlEncode(Parameters) & "<br />" & Environment.NewLine
                    Return sReturnValue
                Case Else
                    ' An unknown format yields a message string instead of throwing, so it can end
                    ' up in the trace output.
                    Return String.Format("The {0} format string is not supported.", fmt)
            End Select
        End Function

#End Region

    End Class

#End Region


    Private stackTrace As Stack(Of StackFrame)

    ''' <summary>
    ''' Get the current context or create it and save it to the
    ''' current HttpContext.
    ''' </summary>
    ''' <value>The current context.</value>
    Public Shared Property CurrentContext() As Diagnostics
        Get
            ' Stored in HttpContext.Items under the type as key, so each request gets one
            ' instance, dropped when the request ends. Needs a live request: outside one,
            ' HttpContext.Current is Nothing.
            Dim ic As Diagnostics = CType(HttpContext.Current.Items(GetType(Diagnostics)), Diagnostics)
            If ic Is Nothing Then
                ic = New Diagnostics()
                HttpContext.Current.Items(GetType(Diagnostics)) = ic
            End If
            Return ic
        End Get
        Set(value As Diagnostics)
            ' Setting Nothing makes the next read create a fresh, empty instance.
            HttpContext.Current.Items(GetType(Diagnostics)) = value
        End Set
    End Property

    Public Property PageName() As String
        Get
            Return _PageName
        End Get
        Set(value As String)
            _PageName = value
        End Set
    End Property
    Private _PageName As String

    Public Sub New()
        PageName = String.Empty
        stackTrace = New Stack(Of StackFrame)()
    End Sub

    ''' <summary>
    ''' Add info to our tracelisting.  
    ''' </summary>
    ''' <param name="objectName">The name of the current object calling this method.</param>
    ''' <param name="methodName">The name of the method where this was called from</param>
    ''' <param name="parameters">Pass the parameters that came in so they can be tracked incase of an exception</param>
    ''' <remarks>
    ''' Do not post PCI items, or PI somehow or encrypt it and say it was encrypted.
    ''' </remarks>
    Public Sub AddTraceInfo(ByVal objectName As String, ByVal methodName As String, ByVal parameters As String)
        ' Frames are never popped, so the trace grows for the whole request and keeps every call,
        ' not only the ones still running.
        stackTrace.Push(New StackFrame() With { _
            .ObjectName = objectName, _
            .MethodName = methodName, _
            .Parameters = parameters _
        })
    End Sub

    ''' <summary>
    ''' Get the current contexts web info... to be sent via email.. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTraceInfo() As String
        Dim traceFrames As String = String.Empty
        Dim counter As Integer = stackTrace.Count()

        If counter > 0 Then
            ' A Stack enumerates newest first, so the most recent call leads. The counter puts
            ' separators only between frames: three frames give two.
            For Each sf As StackFrame In stackTrace
                traceFrames &= sf.ToString()
                counter -= 1
                If counter > 0 Then
                    traceFrames &= Environment.NewLine
                End If
            Next
        End If

        Return traceFrames
    End Function

    Public Function PeekTraceInfo() As String
        ' Throws InvalidOperationException if nothing has been pushed yet.
        Return stackTrace.Peek().ToString()
    End Function

    Public Sub SendErrorEmail(ByVal ex As Exception)

        Dim em As New MailMessage()
        Dim bodyString As String
        ' SmtpClient without arguments takes host and port from the mailSettings configuration.
        Dim sc As New SmtpClient()

        em.From = New System.Net.Mail.MailAddress("alerts@fulfillment.example", "Obsalia Fulfillment Center Issue")
        em.To.Add(New System.Net.Mail.MailAddress("webmaster@fulfillment.example", "Obsalia Fulfillment Center Issue"))
        em.Subject = "ERROR IN Obsalia Fulfillment Center Website"
        em.IsBodyHtml = True

        bodyString = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">" & Environment.NewLine
        bodyString &= "<html><head><title>Obsalia Fulfillment Center Website Error</title></head>" & Environment.NewLine
        bodyString &= "<body bgcolor=""#FFFFFF""><table width=""600"" cellpadding=""0"" cellspacing=""0"" border=""0""><tr><td>" & Environment.NewLine
        bodyString &= "<font face=""Arial,Verdana,sans-serif"" size=""1"" style=""font-size: 12px;"">" & Environment.NewLine

        bodyString &= "<b><u>ERROR INFORMATION</u></b><br />" & Environment.NewLine
        bodyString &= "Error on page: " & PageName & "<br />" & Environment.NewLine
        bodyString &= "Error Description: " & GetExceptionDetails(ex) & "<br />" & Environment.NewLine
        bodyString &= "Date & Time: " & Now & "<br /><br />" & vbCrLf

        ' Add in trace info.
        bodyString &= "<b><u>TRACE INFORMATION</u></b><br />" & Environment.NewLine
        ' Same newest-first order and between-frames separator as GetTraceInfo.
        Dim counter As Integer = stackTrace.Count()

        If counter > 0 Then
            For Each sf As StackFrame In stackTrace
                bodyString &= sf.ToString("H")
                counter -= 1
                If counter > 0 Then
                    bodyString &= "----<br />" & Environment.NewLine
                End If
            Next
        End If

        bodyString &= "<br /><b><u>SERVER INFORMATION</u></b><br />" & Environment.NewLine
        ' Reads the current request, so this also needs a live HttpContext.
        Dim serverVariables As NameValueCollection = HttpContext.Current.Request.ServerVariables
        For index As Integer = 0 To serverVariables.Keys.Count - 1
            ' Every variable name is listed; only the values of matching ones are masked. Names and
            ' values come from the request, so both are HTML-encoded.
            bodyString &= HttpUtility.HtmlEncode(serverVariables.Keys(index)) & ": " & If(IsSensitiveVariable(serverVariables.Keys(index)), "[removed]", HttpUtility.HtmlEncode(serverVariables(index))) & "<br />" & Environment.NewLine
        Next

        bodyString &= "<br /><br />Good Luck the Web Development Team" & Environment.NewLine
        bodyString &= "</font></td></tr></table></body></html>"
        em.Body = bodyString
        ' Sending is synchronous; a mail failure propagates to the caller, which is often itself
        ' an error handler.
        sc.Send(em)
        em.Dispose()
        sc.Dispose()
    End Sub

    ' Server variables that carry credentials or session data are kept out of the e-mail.
    Private Shared Function IsSensitiveVariable(ByVal name As String) As Boolean
        If name Is Nothing Then
            Return False
        End If
        ' Case-insensitive substring match, so HTTP_COOKIE and HTTP_AUTHORIZATION are caught.
        ' ALL_HTTP and ALL_RAW are matched exactly because they repeat every header, cookies
        ' included.
        Dim upperName As String = name.ToUpperInvariant()
        Return upperName.Contains("PASSWORD") OrElse upperName.Contains("COOKIE") OrElse upperName.Contains("AUTHORIZATION") OrElse upperName = "ALL_HTTP" OrElse upperName = "ALL_RAW"
    End Function

    Private Shared Function GetExceptionDetails(ByVal ex As Exception) As String
        Dim info As New StringBuilder()
        ' ex must not be Nothing. Only the first inner exception's message is added; deeper ones
        ' are not listed.
        ' The messages can quote what the request sent, so they are HTML-encoded.
        info.Append(HttpUtility.HtmlEncode(ex.Message))
        If ex.InnerException IsNot Nothing Then
            info.Append("<br />InnerException: ").Append(HttpUtility.HtmlEncode(ex.InnerException.Message))
        End If
        If ex.Source IsNot Nothing Then
            info.Append("<br />Source: ").Append(ex.Source)
        End If
        If ex.TargetSite IsNot Nothing Then
            info.Append("<br />Target Site: ").Append(ex.TargetSite)
        End If
        If ex.StackTrace IsNot Nothing Then
            info.Append("<br />Stack Trace: ").Append(ex.StackTrace)
        End If
        Return info.ToString()
    End Function

End Class
