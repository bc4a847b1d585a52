''' <summary>
''' Event data carrying a command name and argument as plain strings, plus a PopUpResult naming
''' which of eight outcomes, such as OK, Cancel or Retry, was chosen. Each property simply wraps its
''' private field; a Result never set reads as OK, the enum's zero value.
''' </summary>
Public Class PopUpCompleteEventArgs
    Inherits EventArgs

    Private _commandName As String

    Public Property CommandName() As String
        Get
            Return Me._commandName
        End Get
        Set(ByVal value As String)
            Me._commandName = value
        End Set
    End Property

    Private _commandArgument As String

    Public Property CommandArgument() As String
        Get
            Return Me._commandArgument
        End Get
        Set(ByVal value As String)
            Me._commandArgument = value
        End Set
    End Property


    Private _result As PopUpResult

    Public Property Result() As PopUpResult
        Get
            Return Me._result
        End Get
        Set(ByVal value As PopUpResult)
            Me._result = value
        End Set
    End Property


    Public Enum PopUpResult
        OK
        Cancel
        Yes
        No
        Abort
        Retry
        Ignore
        Confirm
    End Enum

End Class
