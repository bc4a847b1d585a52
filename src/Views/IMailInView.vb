' Declares a mail-in view that receives step-one validation items and a user identifier.
Imports System
Namespace Views
    Public Interface IMailInView

#Region "Properties"

        WriteOnly Property ValidateData() As BusinessObjects.Step1ValidationItems
        WriteOnly Property UserUID As Int32


#End Region


    End Interface
End Namespace
