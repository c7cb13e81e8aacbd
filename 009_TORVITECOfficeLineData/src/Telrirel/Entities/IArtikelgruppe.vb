' Read-only view of an item group within a hierarchy of main, parent and own group keys, with its
' level and a flag for subgroups.
Imports TORVITEC.Shared.Data

Namespace Telrirel.Entities
Public Interface IArtikelgruppe
    Inherits IEntity

    ReadOnly Property MandantId() As Short
    ReadOnly Property Hauptartikelgruppe() As String
    ReadOnly Property Vaterartikelgruppe() As String
    ReadOnly Property Artikelgruppe() As String
    ReadOnly Property Bezeichnung() As String
    ReadOnly Property Gruppenebene() As Short
    ReadOnly Property HatUntergruppen() As Boolean
End Interface

End Namespace
