' Declares a position that adds only a settable Positionsnummer and Bezeichnung.
Namespace Telrirel.Entities
    Public Interface ITitelposition

        Inherits IBelegPositionShared

#Region "Properties"
        Property Positionsnummer As String
        Property Bezeichnung As String
#End Region 'Properties

    End Interface
End Namespace
