' Holds a text/value pair and gives it value equality: two items are equal when both strings
' match. GetHashCode is built from the same two strings, so equal items hash alike.
Imports Microsoft.VisualBasic

Namespace BusinessObjects
Public Class GenericListItem
    Implements IEquatable(Of GenericListItem)

    Private _Text As String
    Private _Value As String

    Public Sub New()

    End Sub

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

    Public Overloads Function Equals(ByVal other As GenericListItem) As Boolean Implements IEquatable(Of GenericListItem).Equals
        If other Is Nothing Then
            Return False
        ElseIf Me Is other Then
            Return True
        Else
            ' String.Equals here is ordinal and case-sensitive, so "a" and "A" differ; Nothing
            ' equals only Nothing.
            Return String.Equals(Text, other.Text) AndAlso String.Equals(Value, other.Value)
        End If

    End Function

    ''' <summary>
    ''' A Nothing string contributes 0. Because the two hashes are combined with XOR, swapping Text
    ''' and Value gives the same hash, and equal Text and Value give 0. This stays consistent with
    ''' Equals.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim hashText As Integer = If(Text Is Nothing, 0, Text.GetHashCode)
        Dim hashValue As Integer = If(Value Is Nothing, 0, Value.GetHashCode)
        Return hashText Xor hashValue

    End Function
End Class
End Namespace
