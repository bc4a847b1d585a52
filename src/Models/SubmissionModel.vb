' Serves a multi-step claim workflow by turning page-level requests into calls on a data context
' and mapping the returned rows into business objects through a Mapper. Most methods first write
' two trace entries, run one data call, and then force the result with ToList, Single or
' SingleOrDefault. Lookup methods feed cascading lists, such as vehicle year, make and model, or
' dealer state, city, name and location. The Save and Get step methods write and read back cart
' data keyed by a cart ID. Instance methods share one data context and one mapper created in the
' constructor, while the brand, soccer league and banner methods open their own short-lived
' contexts inside Using blocks.
Imports MinoLix.Web.BusinessObjects
Imports System.Xml.Linq
Namespace Models
    Public Class SubmissionModel
#Region " Variables "
        ''' <summary>
        ''' Shared by every instance method that does not open its own context, so all those queries
        ''' on one SubmissionModel go through this single object for the instance's lifetime.
        ''' </summary>
        Private dataContext As DAL.Linq.SubmissionDataContext
        ''' <summary>
        ''' One mapper instance serves all the mapping lambdas, including those run inside the Using
        ''' blocks that open a separate data context.
        ''' </summary>
        Private objectMapper As Mapper
#End Region

#Region " Constructors "
        ''' <summary>
        ''' Both collaborators are created up front, so any method can be called first without
        ''' further setup.
        ''' </summary>
        Public Sub New()
            dataContext = New DAL.Linq.SubmissionDataContext
            objectMapper = New Mapper
        End Sub
#End Region

#Region " GetUniqueIdentifierID "
        ''' <summary>
        ''' Returns the UniqueIdentifierID column of the one row the data call yields for the login
        ''' user ID. Single throws InvalidOperationException on zero or several rows, so a missing
        ''' row surfaces as an exception rather than as a default value.
        ''' </summary>
        Public Function GetUniqueIdentifierID(ByVal userID As String) As Integer
            Dim trace As String = String.Empty
            trace = "userID=" & userID
            ' The first trace entry records the public method name with its own argument names.
            ' The second entry records the data-call name with the parameter names the database
            ' side uses, so a log shows both layers for the same request.
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetUniqueIdentifierID", trace)
            trace = "UserID=" & userID
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_GetUniqueIndentifierByLoginUserID", trace)
            Return dataContext.Garromex__Web_GetUniqueIndentifierByLoginUserID(userID).Single.UniqueIdentifierID
        End Function
#End Region

#Region " GetPromotions "
        Public Function GetPromotions(ByVal groupTypeID As Integer, ByVal tireBrand As Integer) As List(Of BusinessObjects.Promotion)
            Dim trace As String = String.Empty
            trace = "groupTypeID=" & groupTypeID.ToString()
            trace &= ";tireBrand=" & tireBrand.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetPromotions", trace)
            trace = "GroupTypeID=" & groupTypeID.ToString()
            trace &= ";TireBrand=" & tireBrand.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_SubPromotion_GetItemsByIDs", trace)
            ' Each row maps one to one into a Promotion in the data call's order. The list is
            ' empty, never Nothing, when no promotion matches the group type and brand pair.
            Return dataContext.Garromex__Web_SubPromotion_GetItemsByIDs(groupTypeID, tireBrand).Select(Function(p) objectMapper.ToPromotion(p)).ToList
        End Function
#End Region

#Region " GetVehicleYears "
        Public Function GetVehicleYears(ByVal promotionID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetVehicleYears", trace)
            trace = "SubPromotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionID", trace)
            ' Years start the vehicle cascade in this class. Makes are then filtered by promotion
            ' and year, and models by promotion, make and year, each mapped to GenericListItem the
            ' same way.
            Return dataContext.Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionID(promotionID).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetVehicleMakes "
        Public Function GetVehicleMakes(ByVal promotionID As Integer, ByVal yearID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            trace &= ";yearID=" & yearID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetVehicleMakes", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            trace &= ";Garromex__VehicleYearID=" & yearID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__VehicleMake_GetItemsByIDs", trace)
            ' An empty list is returned when the promotion has no makes for that year, so callers
            ' can bind the result without a Nothing check.
            Return dataContext.Garromex__Web_Garromex__VehicleMake_GetItemsByIDs(promotionID, yearID).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetVehicleModels "
        'GenericListItem
        Public Function GetVehicleModels(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            trace &= ";makeID=" & makeID.ToString()
            trace &= ";yearID=" & yearID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetVehicleModels", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            trace &= ";Garromex__VehicleMakeID=" & makeID.ToString
            trace &= ";Garromex__VehicleYearID=" & yearID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__VehicleModel_GetItemsByIDs", trace)
            ' The order here is promotion, make, year, as the data call takes them. Because makeID
            ' and yearID are both Integer, swapping them would still compile but would query the
            ' wrong pair.
            Return dataContext.Garromex__Web_Garromex__VehicleModel_GetItemsByIDs(promotionID, makeID, yearID).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetTireModels "
        Public Function GetTireModels(ByVal promotionID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetTireModels", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID", trace)
            ' This overload lists tire models for the promotion alone; the overload below narrows
            ' them by vehicle type and brand through a different data call.
            Return dataContext.Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID(promotionID).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function

        Public Function GetTireModels(ByVal promotionID As Integer, ByVal vehicleTypeId As Byte, ByVal brand As String) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetTireModels", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID", trace)
            ' vehicleTypeId (a Byte) and brand (a String) go to the data call unchanged after the
            ' promotion ID, while only promotionID is written into the trace text.
            Return dataContext.Garromex__Web_Garromex__TireData_GetModelListByTypeBrand(promotionID, vehicleTypeId, brand).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetTireSizes "
        'GenericListItem
        Public Function GetTireSizes(ByVal promotionID As Integer, ByVal tireModel As String) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            trace &= ";tireModel=" & tireModel
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetTireSizes", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            trace &= ";TireModel=" & tireModel
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__VehicleModelGetItemsByIDs", trace)
            ' The model is passed as text rather than an ID. A Nothing tireModel appears in the
            ' trace as an empty value, because the & operator treats Nothing as an empty string,
            ' and is still passed to the data call.
            Return dataContext.Garromex__Web_Garromex__TireData_GetSizeListByData(promotionID, tireModel).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetSurveyConfigurables "
        Public Function GetSurveyConfigurables(ByVal promotionID As Integer) As List(Of BusinessObjects.SurveyQuestion)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetSurveyConfigurables", trace)
            Dim items As New List(Of BusinessObjects.SurveyQuestion)
            trace = "SubPromotionID=" & promotionID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_SurveyInformaton_GetInfoBySubPromotionID", trace)
            ' Only the XMLResult column is read. SingleOrDefault gives Nothing for zero rows and
            ' throws if the call yields more than one.
            Dim xmlDoc As XElement = dataContext.Garromex__Web_SurveyInformaton_GetInfoBySubPromotionID(promotionID).Select(Function(r) r.XMLResult).SingleOrDefault
            ' Without a survey information row, XML or a SurveyQuestionInfo element, the empty
            ' list created above is returned.
            If Not xmlDoc Is Nothing Then
                ' Element looks only at direct children of the returned root. The expected shape
                ' is therefore a root whose child SurveyQuestionInfo holds SurveyQuestion
                ' children, and deeper or differently named elements are ignored.
                If Not xmlDoc.Element("SurveyQuestionInfo") Is Nothing Then
                    Dim questions As List(Of XElement) = xmlDoc.Element("SurveyQuestionInfo").Elements("SurveyQuestion").ToList
                    If Not questions Is Nothing Then
                        ' Each SurveyQuestion element becomes one SurveyQuestion object in
                        ' document order. The same mapper method name is used in GetStep1SavedData
                        ' for stored cart answers.
                        items = questions.Select(Function(q) objectMapper.ToSurveyQuestion(q)).ToList
                    End If
                End If
            End If
            Return items
        End Function
#End Region

#Region " SaveStep1Data "

        ''' <summary>
        ''' This method does not touch the database; it only checks the name format and sets the
        ''' Valid code on the same object it returns.
        ''' </summary>
        Public Function ValidateStep1Data(ByVal data As Step1ValidationItems) As Step1ValidationItems
            'check first name
            Dim pattern As String
            ' The class allows ASCII letters, the listed accented and ligature letters, space,
            ' period, apostrophe and hyphen. The anchors and + require the whole value to be at
            ' least one such character, so an empty name fails while a value of only spaces or
            ' only a hyphen passes. Regex.IsMatch throws ArgumentNullException when a name is
            ' Nothing.
            pattern = "^[a-zA-ZàáâäãåèéêëìíîïòóôöõøùúûüÿýñçčšžÀÁÂÄÃÅÈÉÊËÌÍÎÏÒÓÔÖÕØÙÚÛÜŸÝÑßÇŒÆČŠŽ∂ð .'-]+$"
            ' Result codes in Valid: 1 means both names match, -1 means the first name fails, -2
            ' means only the last name fails. The last name is not checked when the first name
            ' fails. For example, "Mary-Ann" plus "O'Neil" gives 1, and "Anne2" as a first name
            ' gives -1.
            If System.Text.RegularExpressions.Regex.IsMatch(data.FirstName, pattern) Then
                'check last name
                If System.Text.RegularExpressions.Regex.IsMatch(data.Lastname, pattern) Then
                    data.Valid = 1
                Else
                    data.Valid = -2
                End If
            Else
                data.Valid = -1
            End If
            ' The same instance that came in is returned with only Valid changed, so the caller's
            ' reference and the return value refer to one object.
            Return data
        End Function

        ''' <summary>
        ''' Builds the survey XML, sends the step-1 values in one data call, and returns the CartID
        ''' column of its single result row. This is the same kind of ID that GetStep1SavedData and
        ''' the other step methods take as cartID.
        ''' </summary>
        Public Function SaveStep1Data(ByVal data As Step1Values) As Integer
            Dim trace As String = String.Empty
            trace = "data=" & data.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveStep1Data", trace)
            'format the XElement
            Dim xmlDoc As New XElement("Survey")
            ' When Survey is Nothing the loop is skipped and an empty Survey element is still
            ' sent, so the data call always receives an XElement rather than Nothing.
            If Not data.Survey Is Nothing Then
                For Each item As SurveyQuestion In data.Survey
                    ' For example, questions numbered 1 and 2 with selected values 3 and 5 give a
                    ' Survey element with two Question children: one holding Number 1 and Value 3,
                    ' the other Number 2 and Value 5. Both values are written through ToString.
                    Dim q As XElement = New XElement("Question", _
                                                             New XElement("Number", item.Number.ToString), _
                                                             New XElement("Value", item.SelectedValue.ToString))
                    xmlDoc.Add(q)
                Next
            End If

            trace = "CartID=" & data.CartID.ToString
            trace &= ";UniquIdentifierID=" & data.IdentifierID.ToString
            trace &= ";UserId=" & data.UserID
            trace &= ";SubPromotionID=" & data.PromotionID.ToString
            trace &= ";NotificationOptIn=" & data.OptIn.ToString
            ' DisableFormatting writes the XML without indentation or line breaks, so it stays on
            ' one line inside the semicolon-separated trace text.
            trace &= ";SurveyXML=" & xmlDoc.ToString(SaveOptions.DisableFormatting)
            trace &= ";CreateUser=" & data.CreateUser
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page1_Update", trace)
            ' Arguments are positional, with CartID and IdentifierID first. Single throws when the
            ' call returns no row or several, so that case surfaces here as an exception rather
            ' than as a zero cart ID.
            Return dataContext.Garromex__Web_Cart_Alternate_Page1_Update(data.CartID, data.IdentifierID, data.UserID, data.PromotionID, data.OptIn, xmlDoc, data.CreateUser).Single.CartID
        End Function

        Public Function GetRedemptionInformation(ByVal userID As String, ByVal identifierID As Integer) As List(Of BusinessObjects.RedemptionInformation)
            Dim trace As String = String.Empty
            trace = "userID=" & userID
            trace &= ";identifierID=" & identifierID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetRedemptionInformation", trace)
            trace = "UserID=" & userID
            trace &= ";UniqueIdentifierID=" & identifierID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_ConsumerRebatesGetByIDs", trace)
            ' The data call takes identifierID before userID, the reverse of this method's
            ' parameter order; keep that in mind when changing either signature.
            Return dataContext.Garromex__Web_ConsumerRebatesGetByIDs(identifierID, userID).Select(Function(r) objectMapper.ToRedemptionInformation(r)).ToList
        End Function
#End Region

#Region " GetStep1SavedData "
        Public Function GetStep1SavedData(ByVal cartID As Integer) As Step1Values
            Dim trace As String = String.Empty
            trace = "cartID=" & cartID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetStep1SavedData", trace)
            trace = "CartID=" & cartID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page1_GetInformation", trace)
            ' Single requires exactly one cart row for cartID, so a missing cart throws before the
            ' survey query runs.
            Dim item As Step1Values = dataContext.Garromex__Web_Cart_Alternate_Page1_GetInformation(cartID).Select(Function(d) objectMapper.ToStep1Values(d)).Single
            ' Reuses the CartID trace text built above, because the second data call takes the
            ' same single argument.
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_CartSurvey__Garromex_GetItemsByCartID", trace)
            ' Survey is overwritten after mapping with the cart's stored answers, replacing
            ' whatever ToStep1Values set; with no stored answers it becomes an empty list.
            item.Survey = dataContext.Garromex__Web_CartSurvey__Garromex_GetItemsByCartID(cartID).Select(Function(q) objectMapper.ToSurveyQuestion(q)).ToList
            Return item
        End Function
#End Region

#Region " GetDealerStates "
        'GenericListItem
        Public Function GetDealerStates(ByVal promotionID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetDealerStates", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_GarromexDealer_GetStateBySubPromotionID", trace)
            ' States start the dealer cascade. Cities are then filtered by promotion and state,
            ' and dealer names and locations by promotion, purchase date, state and city.
            Return dataContext.Garromex__Web_GarromexDealer_GetStateBySubPromotionID(promotionID).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetDealerCities "
        'GenericListItem
        Public Function GetDealerCities(ByVal values As Step2Values) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "values=" & values.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetDealerCities", trace)
            trace = "SubPromotionID=" & values.PromotionID.ToString
            trace &= ";DealerState=" & values.DealerState
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_GarromexDealer_GetCityByData", trace)
            ' Only PromotionID and DealerState are read from values here; the other Step2Values
            ' members have no effect on the query.
            Return dataContext.Garromex__Web_GarromexDealer_GetCityByData(values.PromotionID, values.DealerState).Select(Function(y) objectMapper.ToGenericListItem(y)).ToList
        End Function
#End Region

#Region " GetDealerNames "
        'GenericListItem
        Public Function GetDealerNames(ByVal values As Step2Values) As List(Of BusinessObjects.GenericListItem)
            Dim trace As String = String.Empty
            trace = "values=" & values.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetDealerNames", trace)
            trace = "SubPromotionID=" & values.PromotionID.ToString
            ' ToShortDateString formats with the current culture, so the traced date text depends
            ' on the server culture, while the data call receives the DateTime value itself.
            trace &= ";PurchaseDate=" & values.PurchaseDate.ToShortDateString
            trace &= ";DealerState=" & values.DealerState
            trace &= ";DealerCity=" & values.DealerCity
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__Dealer_GetDealerNameByData", trace)
            ' Distinct compares the mapped GenericListItem objects using that type's equality, so
            ' which repeated dealer names collapse depends on how GenericListItem defines
            ' equality.
            Return dataContext.Garromex__Web_Garromex__Dealer_GetDealerNameByData(values.PromotionID, values.PurchaseDate, values.DealerState, values.DealerCity).Select(Function(y) objectMapper.ToGenericListItem(y)).Distinct.ToList
        End Function
#End Region

#Region " GetDealerLocations "
        Public Function GetDealerLocations(ByVal values As Step2Values) As List(Of BusinessObjects.Dealer)
            Dim trace As String = String.Empty
            trace = "values=" & values.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetDealerLocations", trace)
            trace = "SubPromotionID=" & values.PromotionID.ToString
            trace &= ";PurchaseDate=" & values.PurchaseDate.ToShortDateString
            trace &= ";DealerState=" & values.DealerState
            trace &= ";DealerCity=" & values.DealerCity
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Garromex__Dealer_GetDealerNameByData", trace)
            ' Runs the same data call as GetDealerNames, but maps each row to a full Dealer so
            ' that the location details are kept, not just a list item.
            Dim items As List(Of BusinessObjects.Dealer) = dataContext.Garromex__Web_Garromex__Dealer_GetDealerNameByData(values.PromotionID, values.PurchaseDate, values.DealerState, values.DealerCity).Select(Function(y) objectMapper.ToDealer(y)).ToList
            ' Only dealers whose DealerName equals the chosen name survive. For example, if the
            ' call returns three rows and two carry that name, two Dealers come back; a name with
            ' no match gives an empty list.
            Return items.Where(Function(d) d.DealerName = values.DealerName).ToList
        End Function
#End Region

#Region " SaveStep2Data "
        Public Function SaveStep2Data(ByVal data As Step2Values) As Integer
            Dim trace As String = String.Empty
            trace = "data=" & data.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveStep2Data", trace)
            trace = "CartID=" & data.CartID.ToString
            trace &= ";DealerState=" & data.DealerState
            trace &= ";DealerCity=" & data.DealerCity
            trace &= ";DealerName=" & data.DealerName
            trace &= ";Garromex__DealerID=" & data.DealerID.ToString
            trace &= ";DealerNameOther=" & data.DealerNameOther
            trace &= ";InvoiceNumber=" & data.InvoiceNumber
            trace &= ";PurchaseDate=" & data.PurchaseDate.ToShortDateString
            trace &= ";Garromex__TireDataID=" & data.TireSizeID.ToString
            trace &= ";TireModelOther=" & data.TireModelOther
            trace &= ";TireSizeOther=" & data.TireSizeOther
            trace &= ";Garromex__VehicleYearID=" & data.VehicleYearID.ToString
            trace &= ";Garromex__VehicleMakeID=" & data.VehicleMakeID.ToString
            trace &= ";Garromex__VehicleModelID=" & data.VehicleModelID.ToString
            trace &= ";Garromex__SoccerLeagueID=" & data.SoccerLeagueID.ToString
            trace &= ";SoccerRebateCode=" & data.SoccerRebateCode
            trace &= ";Garromex__BrandID=" & data.BrandID
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page2_Update", trace)
            ' Arguments are positional and must follow the data call's parameter list, where
            ' BrandID comes before SoccerLeagueID and SoccerRebateCode. The CartID of the single
            ' result row is returned, and Single throws on zero or several rows.
            Return dataContext.Garromex__Web_Cart_Alternate_Page2_Update(data.CartID, _
                                                             data.DealerState, _
                                                             data.DealerCity, _
                                                             data.DealerName, _
                                                             data.DealerID, _
                                                             data.DealerNameOther, _
                                                             data.InvoiceNumber, _
                                                             data.PurchaseDate, _
                                                             data.TireSizeID, _
                                                             data.TireModelOther, _
                                                             data.TireSizeOther, _
                                                             data.VehicleYearID, _
                                                             data.VehicleMakeID, _
                                                             data.VehicleModelID, _
                                                             data.BrandID, _
                                                             data.SoccerLeagueID, _
                                                             data.SoccerRebateCode).Single.CartID
        End Function
#End Region

#Region " GetStep2SavedData "
        Public Function GetStep2SavedData(ByVal cartID As Integer) As Step2Values
            Dim trace As String = String.Empty
            trace = "cartID=" & cartID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetStep2SavedData", trace)
            trace = "CartID=" & cartID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page2_GetInformation", trace)
            ' Exactly one step-2 row is expected for the cart, otherwise Single throws. Unlike
            ' GetStep1SavedData, no follow-up query fills in extra members.
            Return dataContext.Garromex__Web_Cart_Alternate_Page2_GetInformation(cartID).Select(Function(d) objectMapper.ToStep2Values(d)).Single
        End Function
#End Region

#Region " GetTermsAndConditions "
        Public Function GetTermsAndConditions(ByVal promotionID As Integer) As WebsiteInformation
            Dim trace As String = String.Empty
            trace = "promotionID=" & promotionID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetTermsAndConditions", trace)
            trace = "SubPromotionID=" & promotionID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_WebsiteInformationGetItemBySubPromotionID", trace)
            ' SingleOrDefault returns Nothing when the promotion has no website information row,
            ' so callers must check the result before reading it.
            Return dataContext.Garromex__Web_WebsiteInformationGetItemBySubPromotionID(promotionID).Select(Function(t) objectMapper.ToWebsiteInformation(t)).SingleOrDefault
        End Function
#End Region

#Region " SaveStep3Data "
        Public Function SaveStep3Data(ByVal data As Step3Values) As Integer
            Dim trace As String = String.Empty
            trace = "data=" & data.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveStep3Data", trace)
            trace = "CartID=" & data.CartID.ToString
            trace &= ";Garromex__DocumentSubmitMethodTypeID=" & data.SubmitMethodID.ToString
            trace &= ";SupportDocument1=" & data.UploadDocument1
            trace &= ";SupportDocument2=" & data.UploadDocument2
            trace &= ";SupportDocument3=" & data.UploadDocument3
            trace &= ";CreateUser=" & data.CreateUser
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page3_Update", trace)
            ' SubmitMethodID is sent in its string form, while the other values pass through
            ' unchanged; the method returns the CartID of the single result row.
            Return dataContext.Garromex__Web_Cart_Alternate_Page3_Update(data.CartID, _
                                                             data.SubmitMethodID.ToString, _
                                                             data.UploadDocument1, data.UploadDocument2, _
                                                             data.UploadDocument3, _
                                                             data.CreateUser).Single.CartID
        End Function
#End Region

#Region " GetStep3SavedData "
        Public Function GetStep3SavedData(ByVal cartID As Integer) As Step3Values
            Dim trace As String = String.Empty
            trace = "cartID=" & cartID.ToString()
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "GetStep3SavedData", trace)
            trace = "CartID=" & cartID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_Cart_Alternate_Page3_GetInformation", trace)
            ' Follows the same pattern as the step-2 read: one row for the cart is expected, and
            ' Single throws on none or several.
            Return dataContext.Garromex__Web_Cart_Alternate_Page3_GetInformation(cartID).Select(Function(d) objectMapper.ToStep3Values(d)).Single
        End Function
#End Region

#Region " SaveSubmission "
        ''' <summary>
        ''' Only CartID, UserID, SubmissionID and CreateUser are read from data; the brand, league
        ''' and rebate code arrive as separate arguments and are not included in the trace text.
        ''' </summary>
        Public Function SaveSubmission(ByVal data As Step3Values, ByVal submissionMethod As AppGlobal.SubmissionMethod, ByVal userOverriddenAddress As Boolean, ByVal brandID As Integer, ByVal soccerLeagueID As Integer, ByVal soccerRebateCode As String) As BusinessObjects.SubmissionInformation
            Dim trace As String = String.Empty
            trace = "data=" & data.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SaveSubmission", trace)
            trace = "CartID=" & data.CartID.ToString
            trace &= ";UserId=" & data.UserID
            trace &= ";SubmissionID=" & data.SubmissionID.ToString
            trace &= ";CreateUser=" & data.CreateUser
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_SubmitConsumerClaim", trace)
            ' A brandID of -1 is sent to the claim procedure as the Obsalia brand. Every other
            ' value is passed through unchanged.
            If brandID = -1 Then
                brandID = AppGlobal.TireBrand.Obsalia
            End If
            ' submissionMethod and userOverriddenAddress go to the data call as given.
            ' SingleOrDefault returns Nothing on zero rows and throws on more than one.
            Return dataContext.Garromex__Web_SubmitConsumerClaim(data.CartID, _
                                                        data.UserID, _
                                                        data.SubmissionID, _
                                                        data.CreateUser, _
                                                        submissionMethod, _
                                                        userOverriddenAddress, _
                                                        brandID, _
                                                        soccerLeagueID, _
                                                        soccerRebateCode).Select(Function(s) objectMapper.ToSubmissionInformation(s)).SingleOrDefault

        End Function
#End Region


#Region " SaveImpression "
        Public Function SaveImpression(ByVal trackingTypeID As Int16, ByVal userID As String, ByVal url As String, ByVal imageName As String, ByVal impression As Byte, ByVal clicked As Byte) As Boolean
            Dim trace As String = String.Empty
            trace = "trackingTypeID=" & trackingTypeID.ToString
            trace &= ";userID=" & userID.ToString
            trace &= ";url=" & url.ToString
            trace &= ";imageName=" & imageName.ToString
            trace &= ";impression=" & impression.ToString
            trace &= ";clicked=" & clicked.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "bannerTracker.Garromex__Web_BannerTracking", trace)
            ' Set to False before the call and returned afterwards, so the method reports False
            ' unless the tracking call assigns it through that argument.
            Dim saved As Boolean = False
            ' A separate analytics context is opened per call. Using disposes it even though
            ' Return sits inside the block.
            Using bannerTracker As New Global.DAL.Linq.AnalyticsDataContext
                bannerTracker.Garromex__Web_BannerTracking(trackingTypeID, userID, url, imageName, impression, clicked, saved)
                Return saved
            End Using
        End Function
#End Region

#Region " DeleteCartItem "
        Public Function DeleteCartItem(ByVal cartID As Integer) As Integer
            Dim trace As String = String.Empty
            trace = "cartID=" & cartID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "DeleteCartItem", trace)
            trace = "CartID=" & cartID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_ConsumerCartDeletebyID", trace)
            ' Returns the CartID column of the single row the delete call yields; no row or
            ' several rows make Single throw.
            Return dataContext.Garromex__Web_ConsumerCartDeletebyID(cartID).Single.CartID
        End Function
#End Region

#Region " SearchForMailInUser "
        Public Function SearchForMailInUser(ByVal zip As String, ByVal phone As String, ByVal lastName As String) As Integer
            Dim trace As String = String.Empty
            trace = "zip=" & zip
            trace &= ";phone=" & phone
            trace &= ";lastName=" & lastName
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "SearchForMailInUser", trace)
            trace = "PostalCode=" & zip
            trace &= ";ContactInformation=" & phone
            trace &= ";LastName=" & lastName
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_GetUniqueIndentifierCount", trace)
            ' The trace shows zip, phone and lastName sent as PostalCode, ContactInformation and
            ' LastName. The result is the UniqueIdentifierID column of the single row, and Single
            ' throws if there are none or several.
            Return dataContext.Garromex__Web_GetUniqueIndentifierCount(zip, phone, lastName).Single.UniqueIdentifierID
        End Function
#End Region

#Region " LinkUserToSubmission "
        Public Function LinkUserToSubmission(ByVal userID As String, ByVal identifierID As Integer) As Integer
            Dim trace As String = String.Empty
            trace = "userID=" & userID
            trace &= ";identifierID=" & identifierID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "LinkUserToSubmission", trace)
            trace = "UserID=" & userID
            trace &= ";UniqueIdentifierID=" & identifierID.ToString
            Diagnostics.CurrentContext.AddTraceInfo(Me.GetType.Name, "dal.Garromex__Web_LinkUserIdtoSubmission", trace)
            ' As in GetRedemptionInformation, identifierID goes to the data call before userID.
            ' The UniqueIdentifierID of the single result row is returned.
            Return dataContext.Garromex__Web_LinkUserIdtoSubmission(identifierID, userID).Single.UniqueIdentifierID
        End Function
#End Region

#Region "Dealer Brand"
        ''' <summary>
        ''' Dealer Brand
        ''' </summary>
        Public Function DealerBrands() As List(Of BusinessObjects.GenericListItem)
            Dim l As New List(Of BusinessObjects.GenericListItem)
            Using context As DAL.Linq.SubmissionDataContext = New DAL.Linq.SubmissionDataContext
                ' Uses its own context instead of the shared field. ToList inside the Using block
                ' reads all mapped items while that context is still open, and the empty list
                ' declared above is simply replaced.
                l = context.Garromex__Web_Garromex__BrandGetItems.Select(Function(c) objectMapper.ToGenericListItem(c)).ToList()
            End Using
            Return l
        End Function
#End Region

#Region " LoadSoccerLeagues "
        Public Function SoccerLeagues(ByVal subPromotionID As Integer) As List(Of BusinessObjects.GenericListItem)
            Dim l As New List(Of BusinessObjects.GenericListItem)
            Using context As New DAL.Linq.SubmissionDataContext
                ' Works like DealerBrands with its own disposed context; the list is empty when
                ' the sub-promotion has no leagues.
                l = context.Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionID(subPromotionID).Select(Function(c) objectMapper.ToGenericListItem(c)).ToList()
            End Using
            Return l
        End Function

        Public Function SoccerLeague(ByVal soccerLeagueID As Integer) As SoccerLeague
            Dim l As New SoccerLeague
            Using context As New DAL.Linq.SubmissionDataContext
                ' The New SoccerLeague assigned above is replaced here, so the method returns
                ' Nothing, not an empty object, when no league row matches. More than one row
                ' throws.
                l = context.Garromex__Web_SoccerLeagueDetails(soccerLeagueID).Select(Function(c) objectMapper.ToSoccerLeague(c)).SingleOrDefault()
            End Using
            Return l
        End Function

#End Region
    End Class
End Namespace
