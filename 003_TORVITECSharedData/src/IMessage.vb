''' <summary>
''' Read-only pair of a MessageType and its text, collected by Validate.
''' </summary>
Public Interface IMessage
    ReadOnly Property Typ As MessageType

    ReadOnly Property Message As String

End Interface
