' Declares a dashboard view that is only given a user identifier and redemption records.
Imports System
Namespace Views
    Public Interface IDashboardView
#Region "Properties"

        WriteOnly Property LoginUserUID As Int32
        WriteOnly Property RedemptionInformation As List(Of BusinessObjects.RedemptionInformation)

#End Region


    End Interface
End Namespace
