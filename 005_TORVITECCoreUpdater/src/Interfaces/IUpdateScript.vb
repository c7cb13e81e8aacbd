' Describes one update script and the data needed to order and run it.
Namespace Interfaces
Public Interface IUpdateScript

    ReadOnly Property ScriptName As String

    ReadOnly Property ScriptVersion As Integer

    ReadOnly Property MandantId As Int16

    ReadOnly Property RequireMetadataUpdate As Boolean

    ''' <summary>
    ''' Each entry is one batch; the embedded implementation splits the script at lines reading GO.
    ''' </summary>
    Function GetScriptContent() As List(Of String)

End Interface
End Namespace
