' Purchase positions; adding by item number and variant returns an IArtikelpositionEK.
Namespace Telrirel.Entities
Public Interface IPositionenEK
    Inherits IPositionenShared

    Function AddArtikelposition(artikelnummer As String, auspraegungId As Integer) As IArtikelpositionEK

End Interface
End Namespace
