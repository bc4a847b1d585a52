Namespace BusinessObjects
    ''' <summary>
    ''' Holds one row of redemption details with no logic. Until set, the dates stay
    ''' DateTime.MinValue, the numbers stay zero and the strings stay Nothing.
    ''' </summary>
    Public Class RedemptionInformation
        Public Property Indicator As Integer
        ' each item could qualify for multiple promotions so we need a way to signify a match
        Public Property ItemID As Integer
        ' this is the Client Item ID
        Public Property Promotion As String
        Public Property Reward As String
        Public Property PurchaseDate As DateTime
        Public Property SubmissionID As Integer
        Public Property SubmissionDate As DateTime
        Public Property Status As String
        Public Property ClientID As Integer
    End Class
End Namespace
