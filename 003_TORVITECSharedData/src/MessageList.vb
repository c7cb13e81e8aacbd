''' <summary>
''' List of validation messages; the summaries join the texts of one type, one per line.
''' </summary>
Public Class MessageList
    Inherits List(Of IMessage)
    Implements IMessageList

    Public Function GetErrorSummary() As String Implements IMessageList.GetErrorSummary
        Return GetSummary(MessageType.Err)
    End Function

    Public Function GetWarningSummary() As String Implements IMessageList.GetWarningSummary
        Return GetSummary(MessageType.Warning)
    End Function

    Private Function GetSummary(ByVal typ As MessageType) As String
        Return String.Join(Environment.NewLine, Me.Where(Function(m) m.Typ = typ).Select(Function(m) m.Message))
    End Function

End Class
