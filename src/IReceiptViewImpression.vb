' Declares a view contract that only accepts a Boolean AdImpression flag.
Imports Microsoft.VisualBasic


Public Interface IReceiptViewImpression

    WriteOnly Property AdImpression As Boolean
End Interface
