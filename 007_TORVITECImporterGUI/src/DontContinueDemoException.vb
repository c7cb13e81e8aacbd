''' <summary>
''' Exception subtype with one parameterless constructor and no message or data of its own.
''' </summary>
Friend Class DontContinueDemoException : Inherits Exception

    Public Sub New()
    End Sub
End Class
