' Records an ad impression for a receipt view: the constructor keeps the impression view and
' creates its own SubmissionModel, and AddAdImpression saves through that model.
Imports MinoLix.Web.Models
Imports MinoLix.Web.Views

Public Class ImpressionPresenter

  Protected Property View As IReceiptView
  Protected Property Model As SubmissionModel
  Protected Property Model2 As SubmissionModel
  Protected Property ViewImpression As IReceiptViewImpression

  Public Sub New(viewImpression As IReceiptViewImpression)
    Me.ViewImpression = viewImpression
    Me.Model2 = New MinoLix.Web.Models.SubmissionModel
  End Sub

  ''' <summary>
  ''' Passes every tracking argument unchanged to SaveImpression and writes its return value to the
  ''' view's AdImpression property.
  ''' </summary>
  Public Sub AddAdImpression(ByVal trackingTypeID As Short, ByVal userID As String, ByVal url As String, _
                             ByVal imageName As String, ByVal impression As Byte, ByVal clicked As Byte)

    Me.ViewImpression.AdImpression = Me.Model2.SaveImpression(trackingTypeID, userID, url, _
                                                                imageName, impression, clicked)
  End Sub

End Class
