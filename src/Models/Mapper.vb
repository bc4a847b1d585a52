' Converts rows from the data layer's stored-procedure result types, and survey XML, into the
' application's business objects, and parses raw strings into nullable values. Each converter
' creates a new object and copies fields one at a time, so a new column appears only if a line is
' added for it here. Most list-item converters store a numeric ID as a string in Value, while
' several reuse the display text as the Value. The XML survey converter calls the XML list-item
' converter once for each answer element.
Namespace Models

  Public NotInheritable Class Mapper

#Region " Value converters "

    ''' <summary>
    ''' Returns the parsed number, or Nothing when the text is not an integer, so callers can tell a
    ''' missing value from zero: "42" gives 42, while "abc", "" or Nothing give Nothing, because
    ''' Integer.TryParse fails on all three.
    ''' </summary>
    Friend Function IntegerParseOrNothing(ByVal parseValue As String) As Integer?
      Dim returnValue As Integer
      Dim returnErrorValue As Integer? = Nothing

      If Integer.TryParse(parseValue, returnValue) Then
        Return returnValue
      Else
        Return returnErrorValue
      End If
    End Function

    ''' <summary>
    ''' Same pattern as the integer parser; Decimal.TryParse uses the current culture here, so the
    ''' accepted separators depend on the thread's culture.
    ''' </summary>
    Friend Function DecimalParseOrNothing(ByVal parseValue As String) As Decimal?
      Dim returnValue As Decimal
      Dim returnErrorValue As Decimal? = Nothing

      If Decimal.TryParse(parseValue, returnValue) Then
        Return returnValue
      Else
        Return returnErrorValue
      End If
    End Function

    ''' <summary>
    ''' Returns Nothing for unparsable text instead of the Date.MinValue that TryParse leaves in its
    ''' out argument on failure; parsing follows the current culture.
    ''' </summary>
    Friend Function DateParseOrNothing(ByVal parseValue As String) As Date?
      Dim returnValue As Date
      Dim returnErrorValue As Date? = Nothing

      If Date.TryParse(parseValue, returnValue) Then
        Return returnValue
      Else
        Return returnErrorValue
      End If
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts only "True" or "False", in any case, so "1", "yes" or "" all give
    ''' Nothing.
    ''' </summary>
    Friend Function BooleanParseOrNothing(ByVal parseValue As String) As Boolean?
      Dim returnValue As Boolean
      Dim returnErrorValue As Boolean? = Nothing

      If Boolean.TryParse(parseValue, returnValue) Then
        Return returnValue
      Else
        Return returnErrorValue
      End If
    End Function

#End Region

    ''' <summary>
    ''' Maps a promotion row, storing the numeric ID as a string in Value, so ID 17 becomes "17".
    ''' </summary>
    Friend Function ToPromotion(ByVal p As DAL.Linq.Garromex__Web_SubPromotion_GetItemsByIDsResult) As BusinessObjects.Promotion
      Dim returnValue As New BusinessObjects.Promotion

      returnValue.Text = p.SubPromotionName
      returnValue.Value = p.SubPromotionID.ToString
      returnValue.IsSoccer = p.IsSoccer

      Return returnValue
    End Function

    ''' <summary>
    ''' The vehicle year, make and model converters share one shape: Text comes from the name column
    ''' and Value from the ID as a string, so a selected list value must be parsed back to a number.
    ''' </summary>
    Friend Function ToGenericListItem(ByVal q As DAL.Linq.Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionIDResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = q.Garromex__VehicleYear
      returnValue.Value = q.Garromex__VehicleYearID.ToString

      Return returnValue
    End Function

    Friend Function ToGenericListItem(ByVal q As DAL.Linq.Garromex__Web_Garromex__VehicleMake_GetItemsByIDsResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = q.Garromex__VehicleMake
      returnValue.Value = q.Garromex__VehicleMakeID.ToString

      Return returnValue
    End Function

    Friend Function ToGenericListItem(ByVal q As DAL.Linq.Garromex__Web_Garromex__VehicleModel_GetItemsByIDsResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = q.Garromex__VehicleModel
      returnValue.Value = q.Garromex__VehicleModelID.ToString

      Return returnValue
    End Function

    ''' <summary>
    ''' Copies a rebate row field by field; the brand ID column is stored as ClientID.
    ''' </summary>
    Friend Function ToRedemptionInformation(ByVal r As DAL.Linq.Garromex__Web_ConsumerRebatesGetByIDsResult) As BusinessObjects.RedemptionInformation
      Dim returnValue As New BusinessObjects.RedemptionInformation

      returnValue.Indicator = r.Indicator
      returnValue.ItemID = r.ItemID
      returnValue.Promotion = r.PromotionName
      returnValue.PurchaseDate = r.PurchaseDate
      returnValue.Reward = r.Reward
      returnValue.Status = r.Status
      returnValue.SubmissionDate = r.SubmissionDate
      returnValue.SubmissionID = r.SubmissionID
      returnValue.ClientID = r.Garromex__BrandID

      Return returnValue
    End Function

    ''' <summary>
    ''' Rebuilds the first step's saved cart state: the sub-promotion ID becomes PromotionID and
    ''' NotificationOptIn becomes OptIn.
    ''' </summary>
    Friend Function ToStep1Values(ByVal d As DAL.Linq.Garromex__Web_Cart_Alternate_Page1_GetInformationResult) As BusinessObjects.Step1Values
      Dim returnValue As New BusinessObjects.Step1Values

      returnValue.CartID = d.CartID
      returnValue.PromotionID = d.SubPromotionID
      returnValue.OptIn = d.NotificationOptIn

      Return returnValue
    End Function

    ''' <summary>
    ''' Copies each saved second-step column onto Step2Values, renaming the tire data ID to
    ''' TireSizeID and the tire data model to TireModel.
    ''' </summary>
    Friend Function ToStep2Values(ByVal d As DAL.Linq.Garromex__Web_Cart_Alternate_Page2_GetInformationResult) As BusinessObjects.Step2Values
      Dim returnValue As New BusinessObjects.Step2Values

      returnValue.CartID = d.CartID
      returnValue.DealerState = d.DealerState
      returnValue.DealerCity = d.DealerCity
      returnValue.DealerName = d.DealerName
      returnValue.DealerID = d.DealerID
      returnValue.DealerNameOther = d.DealerNameOther
      returnValue.InvoiceNumber = d.InvoiceNumber
      returnValue.PurchaseDate = d.PurchaseDate
      returnValue.TireModel = d.Garromex__TireDataModel
      returnValue.BrandID = d.Garromex__BrandID
      returnValue.TireSizeID = d.Garromex__TireDataID
      returnValue.TireModelOther = d.TireModelOther
      returnValue.TireSizeOther = d.TireSizeOther
      returnValue.VehicleYearID = d.Garromex__VehicleYearID
      returnValue.VehicleMakeID = d.Garromex__VehicleMakeID
      returnValue.VehicleModelID = d.Garromex__VehicleModelID
      returnValue.SoccerLeagueID = d.Garromex__SoccerLeagueID
      returnValue.SoccerRebateCode = d.SoccerRebateCode

      Return returnValue
    End Function

    Friend Function ToWebsiteInformation(ByVal w As DAL.Linq.Garromex__Web_WebsiteInformationGetItemBySubPromotionIDResult) As BusinessObjects.WebsiteInformation
      Dim returnValue As New BusinessObjects.WebsiteInformation

      returnValue.WebsiteInformationID = w.WebsiteInformationID
      returnValue.WebsiteURL = w.WebsiteURL
      returnValue.TermsAndConditions = w.TermsandConditions

      Return returnValue
    End Function

    ''' <summary>
    ''' Restores the third step: the submit method type ID becomes SubmitMethodID, and the three
    ''' support document columns fill UploadDocument1 through UploadDocument3 in order.
    ''' </summary>
    Friend Function ToStep3Values(ByVal d As DAL.Linq.Garromex__Web_Cart_Alternate_Page3_GetInformationResult) As BusinessObjects.Step3Values
      Dim returnValue As New BusinessObjects.Step3Values

      returnValue.CartID = d.CartID
      returnValue.SubmitMethodID = d.Garromex__DocumentSubmitMethodTypeID
      returnValue.UploadDocument1 = d.SupportDocument1
      returnValue.UploadDocument2 = d.SupportDocument2
      returnValue.UploadDocument3 = d.SupportDocument3

      Return returnValue
    End Function

    ''' <summary>
    ''' Builds a question from a cart's saved survey answer without setting Text or Answers, so
    ''' Answers stays the constructor's empty list. A stored answer ID becomes SelectedValue, and no
    ''' stored answer gives -1, the same as a new question.
    ''' </summary>
    Friend Function ToSurveyQuestion(ByVal q As DAL.Linq.Garromex__Web_CartSurvey__Garromex_GetItemsByCartIDResult) As BusinessObjects.SurveyQuestion
      Dim returnValue As New BusinessObjects.SurveyQuestion

      returnValue.ID = q.SurveyQuestionID
      returnValue.Number = q.SurveyQuestionNumber
      returnValue.SelectedValue = If(q.SurveyQuestionDataID.HasValue, q.SurveyQuestionDataID, -1)

      Return returnValue
    End Function

    ''' <summary>
    ''' For a state item, Text is the display column and Value is the dealer's state or province
    ''' code.
    ''' </summary>
    Friend Function ToGenericListItem(ByVal c As DAL.Linq.Garromex__Web_GarromexDealer_GetStateBySubPromotionIDResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = c.StateInfo
      returnValue.Value = c.DealerStProv

      Return returnValue
    End Function

    ''' <summary>
    ''' City and dealer name items use the same string for Text and Value, so the posted value is
    ''' the name itself, and two entries with equal names cannot be told apart.
    ''' </summary>
    Friend Function ToGenericListItem(ByVal c As DAL.Linq.Garromex__Web_GarromexDealer_GetCityByDataResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = c.DealerCity
      returnValue.Value = c.DealerCity

      Return returnValue
    End Function


    Friend Function ToGenericListItem(ByVal n As DAL.Linq.Garromex__Web_Garromex__Dealer_GetDealerNameByDataResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = n.Garromex__DealerName
      returnValue.Value = n.Garromex__DealerName

      Return returnValue
    End Function

    ''' <summary>
    ''' Tire models are keyed by their name, not by an ID.
    ''' </summary>
    Friend Function ToGenericListItem(ByVal n As DAL.Linq.Garromex__Web_Garromex__TireData_GetModelListBySubPromotionIDResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = n.TireModel
      returnValue.Value = n.TireModel

      Return returnValue
    End Function

    ''' <summary>
    ''' Tire sizes show the size text but post the tire data ID, so a size with ID 305 gets Value
    ''' "305".
    ''' </summary>
    Friend Function ToGenericListItem(ByVal n As DAL.Linq.Garromex__Web_Garromex__TireData_GetSizeListByDataResult) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = n.TireSize
      returnValue.Value = n.Garromex__TireDataID.ToString

      Return returnValue
    End Function

    ''' <summary>
    ''' Unlike the converters above, the brand, typed tire model and soccer league converters return
    ''' Nothing for a Nothing row, so a list projected from them can hold Nothing entries instead of
    ''' throwing.
    ''' </summary>
    Friend Function ToGenericListItem(ByVal p As DAL.Linq.Garromex__Web_Garromex__BrandGetItemsResult) As BusinessObjects.GenericListItem
      If p Is Nothing Then
        Return Nothing
      End If

      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = p.Garromex__Brand
      returnValue.Value = p.Garromex__BrandID

      Return returnValue
    End Function

    Friend Function ToGenericListItem(ByVal p As DAL.Linq.Garromex__Web_Garromex__TireData_GetModelListByTypeBrandResult) As BusinessObjects.GenericListItem
      If p Is Nothing Then
        Return Nothing
      End If

      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = p.TireModel
      returnValue.Value = p.TireModel

      Return returnValue
    End Function

    Friend Function ToGenericListItem(ByVal p As DAL.Linq.Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionIDResult) As BusinessObjects.GenericListItem
      If p Is Nothing Then
        Return Nothing
      End If

      Dim returnValue As New BusinessObjects.GenericListItem

      returnValue.Text = p.SoccerLeagueName
      ' CType turns the league ID into its string form for the list value.
      returnValue.Value = CType(p.Garromex__SoccerLeagueID, String)

      Return returnValue
    End Function

    ''' <summary>
    ''' DealerDisplay is built as HTML: the name, a line break, then seven non-breaking spaces that
    ''' indent the first address line. For example, name "North" and address "1 Elm" render as
    ''' "North" with an indented "1 Elm" below it.
    ''' </summary>
    Friend Function ToDealer(ByVal n As DAL.Linq.Garromex__Web_Garromex__Dealer_GetDealerNameByDataResult) As BusinessObjects.Dealer
      Dim returnValue As New BusinessObjects.Dealer

      returnValue.DealerID = n.Garromex__DealerID
      returnValue.DealerName = n.Garromex__DealerName
      returnValue.DealerDisplay = n.Garromex__DealerName & "<br />&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & n.Garromex__AddressLine1
      returnValue.AddressLine1 = n.Garromex__AddressLine1
      returnValue.DisplayOrder = n.DisplayOrder

      Return returnValue
    End Function

    Friend Function ToSubmissionInformation(ByVal s As DAL.Linq.Garromex__Web_SubmitConsumerClaimResult) As BusinessObjects.SubmissionInformation
      Dim returnValue As New BusinessObjects.SubmissionInformation

      returnValue.Address = s.Address
      returnValue.City = s.City
      returnValue.DocumentSubmitMethodType = s.Garromex__DocumentSubmitMethodType
      returnValue.Email = s.Email
      returnValue.LastName = s.EmployeeName
      returnValue.FirstName = s.FirstName
      returnValue.ObsaliaPromotionNumber = s.ObsaliaPromotionNumber
      returnValue.Phone = s.Phone
      returnValue.PostalCode = s.PostalCode
      returnValue.StProv = s.StProv
      returnValue.SubmissionID = s.SubmissionID
      returnValue.TireModel = s.TireModel
      returnValue.TireSize = s.TireSize
      returnValue.VehicleMake = s.VehicleMake
      returnValue.VehicleModel = s.VehicleModel
      returnValue.VehicleYear = s.VehicleYear
      returnValue.POBox = s.POBox
      returnValue.SoccerLeagueName = s.SoccerLeagueName
      returnValue.SoccerRebateCode = s.SoccerRebateCode

      Return returnValue
    End Function

    ''' <summary>
    ''' A Nothing row gives Nothing. Otherwise, missing league start or end dates become
    ''' Date.MinValue, so callers must compare against MinValue rather than check for a null date.
    ''' </summary>
    Friend Function ToSoccerLeague(ByVal p As DAL.Linq.Garromex__Web_SoccerLeagueDetailsResult) As SoccerLeague
      If p Is Nothing Then Return Nothing
      Dim returnValue As New SoccerLeague

      returnValue.CreateDateTime = p.CreateDateTime
      returnValue.CreateUser = p.CreateUser
      returnValue.EndGraceDays = p.EndGraceDays
      returnValue.LeagueEndDate = If(p.LeagueEndDate.HasValue, p.LeagueEndDate.Value, Date.MinValue)
      returnValue.LeagueStartDate = If(p.LeagueStartDate.HasValue, p.LeagueStartDate.Value, Date.MinValue)
      returnValue.SoccerLeague = p.SoccerLeague
      returnValue.SoccerLeagueID = p.SoccerLeagueID
      returnValue.StartGraceDays = p.StartGraceDays
      returnValue.PostmarkDate = p.PostmarkDate

      Return returnValue
    End Function

    ''' <summary>
    ''' Reads one question element that has SurveyQuestionID, SurveyQuestionNumber and
    ''' SurveyQuestionText children and a SurveyQuestionDataInfo child holding SurveyQuestionData
    ''' answers. A missing child makes Element return Nothing, and the following .Value call then
    ''' throws. CType throws when the ID or number is not numeric. SelectedValue is not read from
    ''' the XML, so it stays -1.
    ''' </summary>
    Friend Function ToSurveyQuestion(ByVal e As System.Xml.Linq.XElement) As BusinessObjects.SurveyQuestion
      Dim answers As List(Of XElement)
      Dim returnValue As New BusinessObjects.SurveyQuestion


      returnValue.ID = CType(e.Element("SurveyQuestionID").Value, Integer)
      returnValue.Number = CType(e.Element("SurveyQuestionNumber").Value, Integer)
      returnValue.Text = e.Element("SurveyQuestionText").Value
      answers = e.Element("SurveyQuestionDataInfo").Elements("SurveyQuestionData").ToList
      ' With no answer elements the query yields an empty list, so Answers is empty rather than
      ' Nothing; each element is converted by the XML overload below.
      If answers IsNot Nothing Then
        returnValue.Answers = (From q In answers Select ToGenericListItem(q)).ToList
      End If

      Return returnValue
    End Function

    ''' <summary>
    ''' Expects an answer element that itself contains a SurveyQuestionData child and a
    ''' SurveyQuestionDataID child. For example, children holding "Yes" and "3" give Text "Yes" and
    ''' Value "3".
    ''' </summary>
    Friend Function ToGenericListItem(ByVal e As System.Xml.Linq.XElement) As BusinessObjects.GenericListItem
      Dim returnValue As New BusinessObjects.GenericListItem


      returnValue.Text = e.Element("SurveyQuestionData").Value
      returnValue.Value = e.Element("SurveyQuestionDataID").Value

      Return returnValue
    End Function

  End Class

End Namespace
