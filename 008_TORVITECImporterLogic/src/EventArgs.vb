''' <summary>
''' A question or message that the GUI shows; the handler writes the user's answer into Result.
''' </summary>
Public Class MessageBoxEventArgs
    Inherits EventArgs

    Public Property Message As String
    Public Property Caption As String
    Public Property Buttons As MessageBoxButtons
    Public Property Icon As MessageBoxIcon
    Public Property Result As DialogResult
End Class

''' <summary>
''' Raised before an import under a demo licence; a handler sets Cancel to stop the import.
''' </summary>
Public Class DemoInfoFormEventArgs
    Inherits EventArgs

    Public Property Cancel As Boolean
End Class

''' <summary>
''' A command of the log that the host carries out for the record with the given id.
''' </summary>
Public Class ExecuteCommandArgs
    Inherits EventArgs

    Public Sub New(ByVal command As ExecuteCommand, ByVal id As String)
        Me.Command = command
        Me.ID = id
    End Sub

    Public ReadOnly Property Command As ExecuteCommand
    Public ReadOnly Property ID As String
End Class
