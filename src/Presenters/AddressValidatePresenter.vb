' Connects an address validation view to its model: the constructor keeps the view and creates a
' new model, and AddressValidate sends a list of user records through the model and writes the
' result to the view's write-only property.
Namespace Presenters


#Region "Address ValidatePresenter"
    Public Class AddressValidatePresenter

#Region "Variables"

        Private _View As Views.IAddressValidateView
        Private _Model As Models.AddressValidateModel
#End Region

#Region "Properties"
        Protected Property View() As Views.IAddressValidateView
            Get
                Return _View
            End Get
            Set(ByVal value As Views.IAddressValidateView)
                _View = value
            End Set
        End Property

        Protected Property Model() As Models.AddressValidateModel
            Get
                Return _Model
            End Get
            Set(ByVal value As Models.AddressValidateModel)
                _Model = value
            End Set
        End Property
#End Region

#Region "Constructor"
        Public Sub New(ByVal view As Views.IAddressValidateView)
            Me.View = view
            Me.Model = New Models.AddressValidateModel()

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' This method does no check of its own, so Nothing or an empty list reaches the model
        ''' unchanged.
        ''' </summary>
        Public Sub AddressValidate(ByVal addressList As List(Of BusinessObjects.UserInformation))
            View.ValidateAddress = Model.ValidateAddress(addressList)

        End Sub


#End Region
    End Class
#End Region
End Namespace
