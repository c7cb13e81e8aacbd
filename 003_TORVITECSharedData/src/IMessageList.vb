''' <summary>
''' Enumerable of IMessage items; Validate appends to it only when it is also an IList.
''' </summary>
Public Interface IMessageList
    Inherits IEnumerable(Of IMessage)

    Function GetErrorSummary() As String

    Function GetWarningSummary() As String

End Interface
