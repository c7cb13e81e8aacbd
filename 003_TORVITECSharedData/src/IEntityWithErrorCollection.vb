''' <summary>
''' Interface for an entity object with a list of messages.
''' </summary>
Public Interface IEntityWithErrorCollection
    Inherits IEntity

    ''' <summary>
    ''' Gets the collection of error messages.
    ''' </summary>
    ReadOnly Property Errors As IMessageList
End Interface
