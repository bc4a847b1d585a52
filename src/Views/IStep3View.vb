' Defines the third step's view contract; every member is write-only except SoccerLeagueDetails,
' which callers can also read back.
Imports MinoLix.Web.BusinessObjects
Namespace Views
Public Interface IStep3View
    WriteOnly Property SaveCartID() As Integer
    WriteOnly Property LoginUserUID() As Integer


    WriteOnly Property GetTermsAndConditions() As WebsiteInformation
    WriteOnly Property SavedData() As Step3Values
    WriteOnly Property SubmissionResult() As SubmissionInformation

    Property SoccerLeagueDetails() As SoccerLeague
End Interface
End Namespace
