' Sends a batch of UserInformation addresses to the validation service configured in AppSettings
' and rebuilds them from its XML reply. ValidateAddress tags each Address element with its list
' index and records per-index ZIP+4 flags. It posts the request as form fields, then maps each
' reply element back by position, using those flags to reattach any Zip4. An Error element
' anywhere, or any exception, ends the work with an empty or partial list instead of throwing.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Net
Imports System.Xml.Linq
Imports System.Collections.Specialized
Imports System.Web.UI.WebControls
Imports System.Xml.Serialization
Imports System.Configuration
Imports MinoLix.Web.BusinessObjects

Namespace Models
Public Class AddressValidateModel

    ''' <summary>
    ''' Returns addresses in reply order. The list is empty when the reply holds an Error, has no
    ''' child elements, or when anything throws first, such as a Nothing list or a Nothing Zip.
    ''' </summary>
    Public Function ValidateAddress(ByVal addressList As List(Of UserInformation)) As List(Of UserInformation)
        Dim result As New List(Of UserInformation)()
        ' One entry for each address in the batch, read back by its position in the reply.
        Dim hasZip4 As New List(Of Boolean)()
        ' True only for hyphenated input, so the reply's Zip4 is rejoined with "-". An
        ' unhyphenated nine-digit ZIP gets it appended directly.
        Dim replaceOriginalZip4 As New List(Of Boolean)()
        Dim zip4 As String = String.Empty

        'verify if the address is legit
        Try
            Dim data As New NameValueCollection()
            Dim verifyRequestXml As XElement = New XElement("AddressValidateRequest")
            verifyRequestXml.SetAttributeValue("USERID", ConfigurationManager.AppSettings("AddressValidateUserName"))
            'Zip4 - if it is deliverable should come back in the zip5 element, otherwise the original zip is returned
            For i As Integer = 0 To addressList.Count - 1
                'extract zip4 if available
                Dim tempzip As String = addressList(i).Zip
                ' Cleared each pass so the previous address's Zip4 is not reused.
                zip4 = String.Empty
                ' Both flags are appended before the checks, so index i exists for the assignments
                ' below and for the reply loop.
                hasZip4.Add(False)
                replaceOriginalZip4.Add(False)
                ' Examples: "12345-6789" sends Zip5 12345 and Zip4 6789 with both flags True.
                ' "123456789" sends the same parts with only hasZip4 True. "123456" is cut to
                ' 12345 with no Zip4.
                If tempzip.Length > 5 Then
                    If tempzip.Contains("-") Then
                        zip4 = tempzip.Split("-")(1)
                        hasZip4(i) = True
                        replaceOriginalZip4(i) = True
                    ElseIf tempzip.Length = 9 Then
                        zip4 = tempzip.Substring(5, 4)
                        hasZip4(i) = True
                    End If
                    tempzip = tempzip.Substring(0, 5)
                End If
                Dim addressRequestXml As XElement = New XElement("Address")
                ' The reply is later read by element position, not by this ID.
                addressRequestXml.SetAttributeValue("ID", i.ToString())
                addressRequestXml.Add(New XElement("FirmName", String.Empty))
                ' Address1 carries ApartmentSuite and Address2 the street, and the reply is mapped
                ' back the same way.
                addressRequestXml.Add(New XElement("Address1", addressList(i).ApartmentSuite))
                addressRequestXml.Add(New XElement("Address2", addressList(i).Address))
                addressRequestXml.Add(New XElement("City", addressList(i).City))
                addressRequestXml.Add(New XElement("State", addressList(i).State))
                addressRequestXml.Add(New XElement("Urbanization"))
                ' An empty ZIP part becomes Nothing, which XElement writes as an empty element.
                addressRequestXml.Add(New XElement("Zip5", IIf(String.IsNullOrEmpty(tempzip), Nothing, tempzip)))
                addressRequestXml.Add(New XElement("Zip4", IIf(String.IsNullOrEmpty(zip4), Nothing, zip4)))
                verifyRequestXml.Add(addressRequestXml)
            Next
            data.Add("API", "Verify")
            data.Add("XML", verifyRequestXml.ToString())

            Dim response As String = String.Empty
            Using client = New WebClient()
                client.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
                Dim reply As Byte() = client.UploadValues(New Uri(ConfigurationManager.AppSettings("AddressValidateURL")), data)
                Using stream = New MemoryStream(reply)
                    Using reader As StreamReader = New StreamReader(stream)
                        response = reader.ReadToEnd()
                    End Using
                End Using
            End Using

            Dim AddressValidateResponse As XElement
            AddressValidateResponse = XElement.Parse(response)
            Dim errors = AddressValidateResponse.Descendants("Error")

            ' Descendants searches every depth, so one Error anywhere discards the whole batch.
            If (errors.Count <= 0) Then
                Dim AddressElements = (From node In AddressValidateResponse.Elements()
                                Select node).ToList()
                If (AddressElements.Count > 0) Then
                    For i As Integer = 0 To AddressElements.Count - 1
                        Dim a As New UserInformation()
                        If (AddressElements.ElementAt(i).Element("Address1") IsNot Nothing) Then
                            a.ApartmentSuite = AddressElements.ElementAt(i).Element("Address1").Value
                        Else
                            a.ApartmentSuite = String.Empty
                        End If

                        If (AddressElements.ElementAt(i).Element("Address2") IsNot Nothing) Then
                            a.Address = AddressElements.ElementAt(i).Element("Address2").Value
                        Else
                            a.Address = String.Empty
                        End If

                        If (AddressElements.ElementAt(i).Element("City") IsNot Nothing) Then
                            a.City = AddressElements.ElementAt(i).Element("City").Value
                        Else
                            a.City = String.Empty
                        End If

                        If (AddressElements.ElementAt(i).Element("State") IsNot Nothing) Then
                            a.State = AddressElements.ElementAt(i).Element("State").Value
                        Else
                            a.State = String.Empty
                        End If

                        If (AddressElements.ElementAt(i).Element("Zip5") IsNot Nothing) Then
                            a.Zip = AddressElements.ElementAt(i).Element("Zip5").Value
                        Else
                            a.Zip = String.Empty
                        End If

                        ' ElementAtOrDefault yields False for reply elements beyond the request
                        ' count. Example: input "12345-6789" with reply Zip5 12345 and Zip4 6789
                        ' gives "12345-6789", while input "123456789" gives "123456789".
                        If (hasZip4.ElementAtOrDefault(i) AndAlso (AddressElements.ElementAt(i).Element("Zip4") IsNot Nothing)) Then
                            If replaceOriginalZip4(i) Then
                                a.Zip += "-" + AddressElements.ElementAt(i).Element("Zip4").Value
                            Else
                                a.Zip += AddressElements.ElementAt(i).Element("Zip4").Value
                            End If
                        End If
                        result.Add(a)
                    Next
                End If
            End If
        Catch

        End Try
        Return result
    End Function
End Class
End Namespace
