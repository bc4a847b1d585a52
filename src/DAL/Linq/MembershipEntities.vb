Imports MinoLix.Web
Imports System
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace Global.DAL.Linq

#Region "Contexts"

Partial Public Class MembershipEntities
    Inherits ObjectContext
#Region "Constructors"

    ''' <summary>
    ''' Initializes a new MembershipEntities object using the connection
    ''' string found in the 'MembershipEntities' section of the application
    ''' configuration file.
    ''' </summary>
    Public Sub New()
        ' The connection string is read from the configuration entry named MembershipEntities. The
        ' second argument is the entity container name and must match the model.
        MyBase.New("name=MembershipEntities", "MembershipEntities")
        ' With lazy loading on, navigation properties load on first access.
        MyBase.ContextOptions.LazyLoadingEnabled = True
        ' Called last so that any partial implementation sees the context already configured.
        OnContextCreated()
    End Sub

    ''' <summary>
    ''' Initialize a new MembershipEntities object.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        ' Accepts either a full entity connection string or a "name=" reference into the
        ' configuration.
        MyBase.New(connectionString, "MembershipEntities")
        MyBase.ContextOptions.LazyLoadingEnabled = True
        OnContextCreated()
    End Sub

    ''' <summary>
    ''' Initialize a new MembershipEntities object.
    ''' </summary>
    Public Sub New(ByVal connection As EntityConnection)
        ' The context uses the supplied connection as given.
        MyBase.New(connection, "MembershipEntities")
        MyBase.ContextOptions.LazyLoadingEnabled = True
        OnContextCreated()
    End Sub

#End Region

#Region "Partial Methods"

    Partial Private Sub OnContextCreated()
    End Sub

#End Region

#Region "ObjectSet Properties"

    ''' <summary>
    ''' Each object set is created once per context and then cached. The string passed in must match
    ''' the entity set name in the model.
    ''' </summary>
    Private _AccountActivationTickets As ObjectSet(Of AccountActivationTicket)
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    Public ReadOnly Property AccountActivationTickets() As ObjectSet(Of AccountActivationTicket)
        Get
            If (Me._AccountActivationTickets Is Nothing) Then
                Me._AccountActivationTickets = MyBase.CreateObjectSet(Of AccountActivationTicket)("AccountActivationTickets")
            End If
            Return Me._AccountActivationTickets
        End Get
    End Property

    ''' <summary>
    ''' The reset code queries and changes tickets only through this set.
    ''' </summary>
    Private _PasswordResetTickets As ObjectSet(Of PasswordResetTicket)
    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    Public ReadOnly Property PasswordResetTickets() As ObjectSet(Of PasswordResetTicket)
        Get
            If (Me._PasswordResetTickets Is Nothing) Then
                Me._PasswordResetTickets = MyBase.CreateObjectSet(Of PasswordResetTicket)("PasswordResetTickets")
            End If
            Return Me._PasswordResetTickets
        End Get
    End Property

#End Region
#Region "AddTo Methods"

    ''' <summary>
    ''' Deprecated Method for adding a new object to the AccountActivationTickets ObjectSet. Consider using
    ''' the .Add method of the associated ObjectSet(Of T) property instead.
    ''' </summary>
    Public Sub AddToAccountActivationTickets(ByVal accountActivationTicket As AccountActivationTicket)
        ' Adds the entity by set name. Use this or AccountActivationTickets.AddObject, not both,
        ' for the same object.
        MyBase.AddObject("AccountActivationTickets", accountActivationTicket)
    End Sub

    ''' <summary>
    ''' Deprecated Method for adding a new object to the PasswordResetTickets ObjectSet. Consider using
    ''' the .Add method of the associated ObjectSet(Of T) property instead.
    ''' </summary>
    Public Sub AddToPasswordResetTickets(ByVal passwordResetTicket As PasswordResetTicket)
        ' Same as PasswordResetTickets.AddObject, which is the method the reset code uses.
        MyBase.AddObject("PasswordResetTickets", passwordResetTicket)
    End Sub

#End Region

End Class

#End Region

#Region "Entities"

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<Serializable(), _
  EdmEntityType(NamespaceName:="PromotionModel", Name:="AccountActivationTicket"), _
  DataContract(IsReference:=True)> _
Partial Public Class AccountActivationTicket
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new AccountActivationTicket object.
    ''' </summary>
    ''' <param name="id">Initial value of ID.</param>
    ''' <param name="username">Initial value of Username.</param>
    ''' <param name="applicationName">Initial value of ApplicationName.</param>
    ''' <param name="ticket">Initial value of Ticket.</param>
    ''' <param name="createDateTime">Initial value of CreateDateTime.</param>
    Public Shared Function CreateAccountActivationTicket(ByVal id As Int32, ByVal username As String, ByVal applicationName As String, ByVal ticket As String, ByVal createDateTime As Date) As AccountActivationTicket
        ' Sets only the non-nullable members; ProcessedDateTime is left as Nothing.
        Dim accountActivationTicket As New AccountActivationTicket

        accountActivationTicket.ID = id
        accountActivationTicket.Username = username
        accountActivationTicket.ApplicationName = applicationName
        accountActivationTicket.Ticket = ticket
        accountActivationTicket.CreateDateTime = createDateTime

        Return accountActivationTicket
    End Function

#End Region

#Region "Scalar Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=True, [IsNullable]:=False), _
      DataMemberAttribute()> _
    Public Property ID() As Int32
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Int32)
            ' Change events fire only when the key actually differs, so assigning the same ID does
            ' not mark the entity modified.
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Username")
            ' Non-nullable column: assigning Nothing throws a ConstraintException.
            Me._Username = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("Username")
        End Set
    End Property
    Private _Username As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property ApplicationName() As String
        Get
            Return Me._ApplicationName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ApplicationName")
            Me._ApplicationName = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("ApplicationName")
        End Set
    End Property
    Private _ApplicationName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property Ticket() As String
        Get
            Return Me._Ticket
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Ticket")
            Me._Ticket = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("Ticket")
        End Set
    End Property
    Private _Ticket As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property CreateDateTime() As Date
        Get
            Return Me._CreateDateTime
        End Get
        Set(ByVal value As Date)
            Me.ReportPropertyChanging("CreateDateTime")
            Me._CreateDateTime = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CreateDateTime")
        End Set
    End Property
    Private _CreateDateTime As Date

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=True)> _
    <DataMember()> _
    Public Property ProcessedDateTime() As Nullable(Of Date)
        Get
            Return Me._ProcessedDateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            Me.ReportPropertyChanging("ProcessedDateTime")
            ' This is the only nullable column; Nothing here means no processed time has been
            ' recorded.
            Me._ProcessedDateTime = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("ProcessedDateTime")
        End Set
    End Property
    Private _ProcessedDateTime As Nullable(Of Date)

#End Region

End Class

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<Serializable(), _
  EdmEntityType(NamespaceName:="PromotionModel", Name:="PasswordResetTicket"), _
  DataContract(IsReference:=True)> _
Partial Public Class PasswordResetTicket
    Inherits EntityObject
#Region "Factory Method"

    ''' <summary>
    ''' Create a new PasswordResetTicket object.
    ''' </summary>
    ''' <param name="id">Initial value of ID.</param>
    ''' <param name="username">Initial value of Username.</param>
    ''' <param name="applicationName">Initial value of ApplicationName.</param>
    ''' <param name="ticket">Initial value of Ticket.</param>
    ''' <param name="createDateTime">Initial value of CreateDateTime.</param>
    Public Shared Function CreatePasswordResetTicket(ByVal id As Int32, ByVal username As String, ByVal applicationName As String, ByVal ticket As String, ByVal createDateTime As Date) As PasswordResetTicket
        ' Unlike the activation ticket, this entity has no processed timestamp; used reset tickets
        ' are deleted instead.
        Dim passwordResetTicket As New PasswordResetTicket()

        passwordResetTicket.ID = id
        passwordResetTicket.Username = username
        passwordResetTicket.ApplicationName = applicationName
        passwordResetTicket.Ticket = ticket
        passwordResetTicket.CreateDateTime = createDateTime

        Return passwordResetTicket
    End Function

#End Region

#Region "Scalar Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=True, [IsNullable]:=False), _
      DataMemberAttribute()> _
    Public Property ID() As Int32
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Int32)
            ' Change events fire only when the key actually differs, so assigning the same ID does
            ' not mark the entity modified.
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value)
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Int32

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Username")
            Me._Username = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("Username")
        End Set
    End Property
    Private _Username As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property ApplicationName() As String
        Get
            Return Me._ApplicationName
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("ApplicationName")
            Me._ApplicationName = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("ApplicationName")
        End Set
    End Property
    Private _ApplicationName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property Ticket() As String
        Get
            Return Me._Ticket
        End Get
        Set(ByVal value As String)
            Me.ReportPropertyChanging("Ticket")
            ' Non-nullable column: assigning Nothing throws a ConstraintException. Lookups compare
            ' this value exactly, together with ApplicationName.
            Me._Ticket = StructuralObject.SetValidValue(value, False)
            Me.ReportPropertyChanged("Ticket")
        End Set
    End Property
    Private _Ticket As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty([EntityKeyProperty]:=False, [IsNullable]:=False)> _
    <DataMember()> _
    Public Property CreateDateTime() As Date
        Get
            Return Me._CreateDateTime
        End Get
        Set(ByVal value As Date)
            Me.ReportPropertyChanging("CreateDateTime")
            ' Expiry is measured from this value, so it must use the same clock as the check in
            ' VerifyPasswordResetTicket.
            Me._CreateDateTime = StructuralObject.SetValidValue(value)
            Me.ReportPropertyChanged("CreateDateTime")
        End Set
    End Property
    Private _CreateDateTime As Date

#End Region

End Class

#End Region

End Namespace
