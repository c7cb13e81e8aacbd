' Describes a named module and the update scripts it supplies.
Namespace Interfaces
Public Interface IUpdate

    ReadOnly Property ModulName As String

    ReadOnly Property UpdateScripts As List(Of IUpdateScript)

End Interface
End Namespace
