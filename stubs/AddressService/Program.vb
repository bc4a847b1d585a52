' Stand-in for the postal address verification service (a "Verify" API that takes
' AddressValidateRequest XML) that AddressValidateModel posts to; that service can't be had here.
' A small HTTP server on 127.0.0.1 that verifies for real against the reference list it ships
' (reference.txt: ZIP codes with their city and state, and streets with their ZIP+4): it
' standardizes each address (upper case, the usual street-suffix and direction abbreviations),
' answers the list's city, state and ZIP+4 for a known street, and an Error for an unknown user,
' a ZIP code that doesn't exist or one that doesn't belong to the state.
'
' Settings: --port (default 14380), --user (the USERID it accepts, default MINOLIXWEB) and
' --reference (default reference.txt beside the program).
Imports System.Net

Module Program

    Private ReadOnly Abbreviations As New Dictionary(Of String, String) From {
        {"STREET", "ST"}, {"AVENUE", "AVE"}, {"BOULEVARD", "BLVD"}, {"DRIVE", "DR"}, {"ROAD", "RD"},
        {"LANE", "LN"}, {"COURT", "CT"}, {"PLACE", "PL"}, {"PARKWAY", "PKWY"}, {"HIGHWAY", "HWY"},
        {"CIRCLE", "CIR"}, {"TERRACE", "TER"}, {"APARTMENT", "APT"}, {"SUITE", "STE"},
        {"NORTH", "N"}, {"SOUTH", "S"}, {"EAST", "E"}, {"WEST", "W"}}

    Private zips As New Dictionary(Of String, String())
    Private streets As New List(Of String())
    Private userId As String = "MINOLIXWEB"

    Sub Main(ByVal args As String())
        Dim port As Integer = 14380
        Dim reference As String = Path.Combine(AppContext.BaseDirectory, "reference.txt")
        For i As Integer = 0 To args.Length - 2
            If args(i) = "--port" Then port = Integer.Parse(args(i + 1))
            If args(i) = "--user" Then userId = args(i + 1)
            If args(i) = "--reference" Then reference = args(i + 1)
        Next
        For Each line As String In File.ReadAllLines(reference).Where(Function(l) l.Length > 0 AndAlso Not l.StartsWith("#"))
            Dim parts As String() = line.Split("|"c)
            If parts(0) = "ZIP" Then zips(parts(1)) = {parts(2), parts(3)} Else streets.Add(parts.Skip(1).ToArray())
        Next

        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("Address verification stand-in listening on 127.0.0.1:" & port)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim body As String
            Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                body = reader.ReadToEnd()
            End Using
            Dim form = Web.HttpUtility.ParseQueryString(body)
            Dim answer As XElement
            Try
                answer = Verify(form("API"), XElement.Parse(form("XML")))
            Catch ex As Exception When TypeOf ex Is Xml.XmlException OrElse TypeOf ex Is ArgumentNullException
                answer = ErrorElement("80040B19", "XML Syntax Error: Please check the XML request to see if it can be parsed.")
            End Try
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(answer.ToString(SaveOptions.DisableFormatting))
            context.Response.ContentType = "text/xml"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub

    Private Function Verify(ByVal api As String, ByVal request As XElement) As XElement
        If api <> "Verify" OrElse request.Name.LocalName <> "AddressValidateRequest" Then
            Return ErrorElement("80040B1A", "API Authorization failure. The API is not available to this user.")
        End If
        If CStr(request.Attribute("USERID")) <> userId Then
            Return ErrorElement("80040B1A", "API Authorization failure. User " & CStr(request.Attribute("USERID")) & " is not authorized to use API Verify.")
        End If
        Dim response As New XElement("AddressValidateResponse")
        For Each address As XElement In request.Elements("Address")
            response.Add(VerifyOne(address))
        Next
        Return response
    End Function

    ''' <summary>One standardized address, or the address with an Error in it.</summary>
    Private Function VerifyOne(ByVal address As XElement) As XElement
        Dim result As New XElement("Address", New XAttribute("ID", If(CStr(address.Attribute("ID")), "0")))
        Dim zip5 As String = Standardize(CStr(address.Element("Zip5")))
        Dim state As String = Standardize(CStr(address.Element("State")))
        Dim place As String() = Nothing
        If Not zips.TryGetValue(zip5, place) Then
            result.Add(ErrorElement("-2147219400", "Invalid Zip Code."))
            Return result
        End If
        If state.Length > 0 AndAlso state <> place(1) Then
            result.Add(ErrorElement("-2147219401", "Invalid State Code for this Zip Code."))
            Return result
        End If
        Dim unit As String = Standardize(CStr(address.Element("Address1")))
        Dim street As String = Standardize(CStr(address.Element("Address2")))
        If unit.Length > 0 Then result.Add(New XElement("Address1", unit))
        result.Add(New XElement("Address2", street))
        result.Add(New XElement("City", place(0)))
        result.Add(New XElement("State", place(1)))
        result.Add(New XElement("Zip5", zip5))
        Dim words As String() = street.Split(" "c)
        Dim number As Integer
        If words.Length > 1 AndAlso Integer.TryParse(words(0), number) Then
            Dim name As String = String.Join(" ", words.Skip(1))
            Dim known As String() = streets.FirstOrDefault(Function(s) s(0) = zip5 AndAlso s(1) = name AndAlso number >= Integer.Parse(s(2)) AndAlso number <= Integer.Parse(s(3)))
            If known IsNot Nothing Then result.Add(New XElement("Zip4", known(4)))
        End If
        Return result
    End Function

    ''' <summary>Upper case, no periods or commas, single spaces, and the usual abbreviations.</summary>
    Private Function Standardize(ByVal text As String) As String
        If text Is Nothing Then Return String.Empty
        Dim words = text.ToUpperInvariant().Replace(".", " ").Replace(",", " ").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Return String.Join(" ", words.Select(Function(w) If(Abbreviations.ContainsKey(w), Abbreviations(w), w)))
    End Function

    Private Function ErrorElement(ByVal number As String, ByVal description As String) As XElement
        Return New XElement("Error", New XElement("Number", number), New XElement("Source", "Verify"), New XElement("Description", description))
    End Function

End Module
