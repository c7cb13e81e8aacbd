''' <summary>
''' Base of an entity that collects the messages of its validation.
''' </summary>
Public MustInherit Class EntityWithErrorCollectionBase
    Inherits EntityBase
    Implements IEntityWithErrorCollection

    ''' <summary>
    ''' One list per entity; ClearErrors empties it in place, so a reference obtained from Errors
    ''' stays current.
    ''' </summary>
    Private ReadOnly _errors As New MessageList

    Public ReadOnly Property Errors As IMessageList Implements IEntityWithErrorCollection.Errors
        Get
            Return _errors
        End Get
    End Property

    Protected Sub ClearErrors()
        _errors.Clear()
    End Sub

    Protected Sub AddError(ByVal message As String)
        ' Every message added here has type Err, so GetErrorSummary includes it.
        _errors.Add(New Message(MessageType.Err, message))
    End Sub

    Public Function GetErrorSummary() As String
        Return _errors.GetErrorSummary()
    End Function

    Protected Overrides Function GetIgnoredFieldList() As List(Of String)
        Dim retVal = MyBase.GetIgnoredFieldList()
        retVal.Add(NameOf(Errors))
        Return retVal
    End Function

End Class
