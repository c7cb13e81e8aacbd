''' <summary>
''' A validation message of a given type.
''' </summary>
Public Class Message
    Implements IMessage

    ''' <summary>
    ''' Both fields are set only in the constructor, so a message does not change after it is
    ''' created. The text is stored as given, including Nothing.
    ''' </summary>
    Private ReadOnly _typ As MessageType
    Private ReadOnly _message As String

    Public Sub New(ByVal typ As MessageType, ByVal message As String)
        _typ = typ
        _message = message
    End Sub

    Public ReadOnly Property Typ As MessageType Implements IMessage.Typ
        Get
            Return _typ
        End Get
    End Property

    Public ReadOnly Property Message As String Implements IMessage.Message
        Get
            Return _message
        End Get
    End Property

End Class
