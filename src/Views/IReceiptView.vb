' Declares a receipt view that only receives submission information.
Namespace Views
    Public Interface IReceiptView

        WriteOnly Property SubmissionInfo As BusinessObjects.SubmissionInformation

    End Interface
End Namespace
