' Sale document; adds a sales rep and an invoice recipient and retypes Positionen to
' IPositionenVK.
Namespace Telrirel.Entities
Public Interface IBelegVK
    Inherits IBelegShared


    Property AbwErloescode() As Short
    Property Vertreter As String
    Property Rechnungsempfaenger As String


    ReadOnly Property Positionen As IPositionenVK

End Interface
End Namespace
