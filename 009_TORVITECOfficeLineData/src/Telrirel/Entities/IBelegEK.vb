' Purchase document; Positionen shadows the base property with the IPositionenEK type.
Namespace Telrirel.Entities
Public Interface IBelegEK
    Inherits IBelegShared


    Property AbwWareneingangscode() As Short
    Property Rechnungsersteller() As String


    ReadOnly Property Positionen As IPositionenEK

End Interface
End Namespace
