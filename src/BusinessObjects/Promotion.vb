' Plain data holder pairing display text and value with a soccer flag.
Namespace BusinessObjects
Public Class Promotion
    Property Text As String
    Property Value As String
    Property IsSoccer As Boolean
End Class
End Namespace
