Imports System.Text.RegularExpressions
Imports MinoLix.Web.Models

''' <summary>
''' What runs without a server: name checks, survey XML, list equality, enum texts, generated
''' passwords and the trace order.
''' </summary>
Public Class NoServerTests

    Public Sub New()
        ' Begin with no arguments still sets an HttpContext for the presenters and the trace
        ' context to read.
        TestRequest.Begin()
    End Sub

    ''' <summary>
    ''' Letters with accents, hyphens, apostrophes and spaces pass with 1; a digit or an empty value
    ''' in the first name gives -1, a digit in the last name -2.
    ''' </summary>
    <Theory>
    <InlineData("Mary-Ann", "O'Neil", 1)>
    <InlineData("José", "Núñez Ibáñez", 1)>
    <InlineData("Anne2", "Smith", -1)>
    <InlineData("Anne", "Sm1th", -2)>
    <InlineData("", "Smith", -1)>
    Public Sub Step1NameCheck(first As String, last As String, expected As Integer)
        Dim view As New Step1TestView()
        Dim presenter As New Step1Presenter(view)
        presenter.ValidatePageData(New Step1ValidationItems With {.FirstName = first, .Lastname = last})
        Assert.Equal(expected, view.ValidateData.Valid)
    End Sub

    <Fact>
    Public Sub MailInNameCheck()
        Dim view As New MailInTestView()
        Dim presenter As New MailInPresenter(view)
        presenter.ValidatePageData(New Step1ValidationItems With {.FirstName = "Zoë", .Lastname = "Smith 3rd"})
        ' The mail-in check uses the same codes: Zoë passes, and the digit in "Smith 3rd" gives
        ' the last-name failure, -2.
        Assert.Equal(-2, view.ValidateData.Valid)
    End Sub

    <Fact>
    Public Sub SurveyXmlIsRead()
        Dim xml = XElement.Parse("<SurveyQuestion><SurveyQuestionID>7</SurveyQuestionID><SurveyQuestionNumber>2</SurveyQuestionNumber>" &
                                 "<SurveyQuestionText>Make</SurveyQuestionText><SurveyQuestionDataInfo>" &
                                 "<SurveyQuestionData><SurveyQuestionData>Ford</SurveyQuestionData><SurveyQuestionDataID>5</SurveyQuestionDataID></SurveyQuestionData>" &
                                 "<SurveyQuestionData><SurveyQuestionData>Kia</SurveyQuestionData><SurveyQuestionDataID>6</SurveyQuestionDataID></SurveyQuestionData>" &
                                 "</SurveyQuestionDataInfo></SurveyQuestion>")
        Dim q = New Mapper().ToSurveyQuestion(xml)
        Assert.Equal(7, q.ID)
        Assert.Equal(2, q.Number)
        Assert.Equal("Make", q.Text)
        ' With no choice in the XML, SelectedValue comes out as -1.
        Assert.Equal(-1, q.SelectedValue)
        Assert.Equal({"Ford=5", "Kia=6"}, q.Answers.Select(Function(a) a.Text & "=" & a.Value).ToArray())
        ' Without SurveyQuestionDataInfo the mapper throws NullReferenceException instead of
        ' giving an empty answer list.
        Assert.Throws(Of NullReferenceException)(Sub() Call New Mapper().ToSurveyQuestion(XElement.Parse("<SurveyQuestion><SurveyQuestionID>1</SurveyQuestionID></SurveyQuestion>")))
    End Sub

    <Fact>
    Public Sub DistinctDealerNamesUseTextAndValue()
        Dim items = {New GenericListItem With {.Text = "Tire Town", .Value = "Tire Town"},
                     New GenericListItem With {.Text = "Tire Town", .Value = "Tire Town"},
                     New GenericListItem With {.Text = "TIRE TOWN", .Value = "TIRE TOWN"},
                     New GenericListItem With {.Text = "Tire Town", .Value = "2"},
                     New GenericListItem With {.Text = "Tire Town"},
                     New GenericListItem With {.Text = "Tire Town"}}
        ' Distinct compares Text and Value case-sensitively: the two equal pairs collapse, the
        ' upper-case one and the one with Value 2 stay apart, and the two with no Value collapse,
        ' leaving 4.
        Assert.Equal(4, items.Distinct().Count())
    End Sub

    <Fact>
    Public Sub EnumDescriptionOrName()
        Assert.Equal("The password was reset successfully.", ResetPasswordResult.Success.GetDescription())
        Assert.Equal("Valid", VerifyResetPasswordTicketResult.Valid.GetDescription())
        ' A member with no description gives its name, and a number with no member gives the
        ' number as text.
        Assert.Equal("7", CType(7, ResetPasswordResult).GetDescription())
    End Sub

    <Fact>
    Public Sub GeneratedPasswordIsWordAndNumber()
        Dim generator As New PasswordGenerator()
        For i As Integer = 1 To 200
            ' Each of 200 passwords must be f or g plus four lower-case letters, then a number
            ' from 1 to 9999 with no leading zero.
            Dim m = Regex.Match(generator.GetRandomPassword(), "^([fg][a-z]{4})([1-9][0-9]{0,3})$")
            Assert.True(m.Success)
        Next
    End Sub

    <Fact>
    Public Sub TraceListsNewestFirst()
        Dim trace = Diagnostics.CurrentContext
        trace.AddTraceInfo("A", "First", "x=1")
        trace.AddTraceInfo("B", "Second", "x=2")
        trace.AddTraceInfo("C", "Third", "x=3")
        Dim text = trace.GetTraceInfo()
        Assert.True(text.IndexOf("Third") < text.IndexOf("Second") AndAlso text.IndexOf("Second") < text.IndexOf("First"))
        ' Exactly two blank lines for three entries: entries are separated by one, with none after
        ' the last.
        Assert.Equal(2, Regex.Matches(text, Environment.NewLine & Environment.NewLine).Count)
        Assert.Contains("Method Name: Third", trace.PeekTraceInfo())
        ' Setting CurrentContext to Nothing resets it; the next read gives a fresh context with an
        ' empty trace.
        Diagnostics.CurrentContext = Nothing
        Assert.Equal("", Diagnostics.CurrentContext.GetTraceInfo())
    End Sub

End Class
