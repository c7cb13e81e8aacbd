Namespace Telrirel.Entities
Public Interface IPositionenVK
    Inherits IPositionenShared

    ''' <summary>
    ''' The result is typed for sales, so VK fields can be set without a cast.
    ''' </summary>
    Function AddArtikelposition(artikelnummer As String, auspraegungId As Integer) As IArtikelpositionVK


End Interface
End Namespace
