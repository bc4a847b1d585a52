' Plain data holder for one soccer league record. It carries an ID and name, a start and an end
' date each paired with a number of grace days, a postmark date, and who created the record and
' when. Every property simply reads and writes its backing field with no checks, so values are
' whatever the caller assigns.
Imports Microsoft.VisualBasic

Public Class SoccerLeague

    Private _SoccerLeagueID As Integer
    Private _SoccerLeague As String
    ''' <summary>
    ''' Date fields start at Date.MinValue and Integer fields at 0 until assigned, so an unset value
    ''' cannot be told apart from one deliberately set to those values.
    ''' </summary>
    Private _LeagueStartDate As Date
    Private _StartGraceDays As Integer
    Private _LeagueEndDate As Date
    Private _EndGraceDays As Integer
    Private _CreateDateTime As Date
    Private _CreateUser As String
    Private _PostmarkDate As Date

    Public Property SoccerLeagueID() As Integer
        Get
            Return _SoccerLeagueID
        End Get
        Set(ByVal value As Integer)
            _SoccerLeagueID = value
        End Set
    End Property

    ''' <summary>
    ''' The property carries the class's own name and holds the league's name text, while
    ''' SoccerLeagueID holds its number.
    ''' </summary>
    Public Property SoccerLeague() As String
        Get
            Return _SoccerLeague
        End Get
        Set(ByVal value As String)
            _SoccerLeague = value
        End Set
    End Property

    Public Property LeagueStartDate() As Date
        Get
            Return _LeagueStartDate
        End Get
        Set(ByVal value As Date)
            _LeagueStartDate = value
        End Set
    End Property

    Public Property StartGraceDays() As Integer
        Get
            Return _StartGraceDays
        End Get
        Set(ByVal value As Integer)
            _StartGraceDays = value
        End Set
    End Property

    Public Property LeagueEndDate() As Date
        Get
            Return _LeagueEndDate
        End Get
        Set(ByVal value As Date)
            _LeagueEndDate = value
        End Set
    End Property

    Public Property EndGraceDays() As Integer
        Get
            Return _EndGraceDays
        End Get
        Set(ByVal value As Integer)
            _EndGraceDays = value
        End Set
    End Property

    Public Property CreateDateTime() As Date
        Get
            Return _CreateDateTime
        End Get
        Set(ByVal value As Date)
            _CreateDateTime = value
        End Set
    End Property

    Public Property CreateUser() As String
        Get
            Return _CreateUser
        End Get
        Set(ByVal value As String)
            _CreateUser = value
        End Set
    End Property

    Public Property PostmarkDate() As Date
        Get
            Return _PostmarkDate
        End Get
        Set(ByVal value As Date)
            _PostmarkDate = value
        End Set
    End Property

End Class
