Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

''' <summary>
''' Each property below only reads or writes its own private backing field, with no side effects, so
''' setting one never changes another.
''' </summary>
Public Class AdImpression

#Region "Properties"
    ''' <summary>
    ''' Plain property bag with no validation. Impression, Clicked and Success are Byte, so each
    ''' holds 0 to 255.
    ''' </summary>
    Private m_TrackingTypeID As Int16
    ''' <summary>
    ''' TrackingTypeID is Int16, so it holds -32768 to 32767.
    ''' </summary>
    Public Property TrackingTypeID() As Int16
        Get
            Return m_TrackingTypeID
        End Get
        Set(value As Int16)
            m_TrackingTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing initializes this field, so UserID returns Nothing until assigned; callers should
    ''' allow for that.
    ''' </summary>
    Private m_UserID As String
    Public Property UserID() As String
        Get
            Return m_UserID
        End Get
        Set(ByVal value As String)
            m_UserID = value
        End Set
    End Property

    ''' <summary>
    ''' Like m_UserID, this starts as Nothing and stores any string, including an empty one,
    ''' unchanged.
    ''' </summary>
    Private m_ImageName As String
    Public Property ImageName() As String
        Get
            Return m_ImageName
        End Get
        Set(ByVal value As String)
            m_ImageName = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0. Under Visual Basic's default overflow checking, converting a wider value such
    ''' as 256 into this Byte throws OverflowException.
    ''' </summary>
    Private m_Impression As Byte
    Public Property Impression() As Byte
        Get
            Return m_Impression
        End Get
        Set(ByVal value As Byte)
            m_Impression = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0, like m_Impression.
    ''' </summary>
    Private m_Clicked As Byte
    Public Property Clicked() As Byte
        Get
            Return m_Clicked
        End Get
        Set(ByVal value As Byte)
            m_Clicked = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 and is kept apart from Impression and Clicked.
    ''' </summary>
    Private m_Success As Byte
    Public Property Success() As Byte
        Get
            Return m_Success
        End Get
        Set(ByVal value As Byte)
            m_Success = value
        End Set
    End Property

#End Region

End Class
