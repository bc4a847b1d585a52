Namespace BusinessObjects

  ''' <summary>
  ''' Equality uses only ID and Text. Two questions with different numbers, answers or selections
  ''' still compare equal.
  ''' </summary>
  Public Class SurveyQuestion
    Implements IEquatable(Of SurveyQuestion)

    Public Property ID As Integer
    Public Property Number As Integer
    Public Property Text As String
    Public Property Answers As List(Of GenericListItem)
    Public Property SelectedValue As Integer

    Public Sub New()
      Answers = New List(Of GenericListItem)
      ' -1 means no answer has been selected.
      SelectedValue = -1
    End Sub

    Public Overloads Function Equals(other As SurveyQuestion) As Boolean Implements IEquatable(Of SurveyQuestion).Equals
      If other Is Nothing Then Return False 'Checking for Nothing
      If (Object.ReferenceEquals(Me, other)) Then Return True 'Checking the references, if equal then they must be equal
      If Not Me.ID.Equals(other.ID) OrElse Not String.Equals(Me.Text, other.Text) Then Return False 'Checking property values
      Return True 'If not false then it must be true
    End Function

    ''' <summary>
    ''' The hash uses the same two fields as Equals, so equal questions hash alike. A Text of
    ''' Nothing hashes as 0.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
      Dim hashID As Integer = Me.ID.GetHashCode()
      Dim hashName As Integer = If(Me.Text Is Nothing, 0, Me.Text.GetHashCode())
      Return hashID Xor hashName
    End Function

  End Class

End Namespace
