''' <summary>
''' The site's typed profile: each property reads and writes the profile property of its name.
''' </summary>
Public Class ProfileCommon
    Inherits ProfileBase

    ''' <summary>
    ''' GetPropertyValue returns an Object looked up by name, so each string here must match a
    ''' property configured for the profile, or the lookup fails at run time.
    ''' </summary>
    Public Property FirstName As String
        Get
            Return CType(GetPropertyValue("FirstName"), String)
        End Get
        Set(value As String)
            ' SetPropertyValue only changes the value in memory; it is written to the profile
            ' store when Save is called, as Step3 does after copying a suggested address.
            SetPropertyValue("FirstName", value)
        End Set
    End Property

    Public Property LastName As String
        Get
            Return CType(GetPropertyValue("LastName"), String)
        End Get
        Set(value As String)
            SetPropertyValue("LastName", value)
        End Set
    End Property

    Public Property Email As String
        Get
            Return CType(GetPropertyValue("Email"), String)
        End Get
        Set(value As String)
            SetPropertyValue("Email", value)
        End Set
    End Property

    ''' <summary>
    ''' Step3 reads the five address properties to display and check the mailing address, and
    ''' overwrites them when the user takes the suggestion.
    ''' </summary>
    Public Property Address As String
        Get
            Return CType(GetPropertyValue("Address"), String)
        End Get
        Set(value As String)
            SetPropertyValue("Address", value)
        End Set
    End Property

    Public Property AptSuite As String
        Get
            Return CType(GetPropertyValue("AptSuite"), String)
        End Get
        Set(value As String)
            SetPropertyValue("AptSuite", value)
        End Set
    End Property

    Public Property City As String
        Get
            Return CType(GetPropertyValue("City"), String)
        End Get
        Set(value As String)
            SetPropertyValue("City", value)
        End Set
    End Property

    Public Property State As String
        Get
            Return CType(GetPropertyValue("State"), String)
        End Get
        Set(value As String)
            SetPropertyValue("State", value)
        End Set
    End Property

    Public Property Zip As String
        Get
            Return CType(GetPropertyValue("Zip"), String)
        End Get
        Set(value As String)
            SetPropertyValue("Zip", value)
        End Set
    End Property

    Public Property Phone As String
        Get
            Return CType(GetPropertyValue("Phone"), String)
        End Get
        Set(value As String)
            SetPropertyValue("Phone", value)
        End Set
    End Property

    ''' <summary>
    ''' In Visual Basic, CType turns Nothing into 0 for an Integer, and pages treat a CartID of 0 as
    ''' no claim in progress.
    ''' </summary>
    Public Property CartID As Integer
        Get
            Return CType(GetPropertyValue("CartID"), Integer)
        End Get
        Set(value As Integer)
            SetPropertyValue("CartID", value)
        End Set
    End Property

    ''' <summary>
    ''' Step3 passes this value to the presenter to look up the terms and conditions.
    ''' </summary>
    Public Property PromotionID As Integer
        Get
            Return CType(GetPropertyValue("PromotionID"), Integer)
        End Get
        Set(value As Integer)
            SetPropertyValue("PromotionID", value)
        End Set
    End Property

    Public Property SubmissionID As Integer
        Get
            Return CType(GetPropertyValue("SubmissionID"), Integer)
        End Get
        Set(value As Integer)
            SetPropertyValue("SubmissionID", value)
        End Set
    End Property

End Class
