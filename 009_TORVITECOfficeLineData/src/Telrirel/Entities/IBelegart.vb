' Describes a document type: its entry area, code and name, four GG flags each paired with a Short
' effect value, and whether and how it is passed to accounting.
Namespace Telrirel.Entities
Public Enum Erfassungsart As Short
    Verkauf = 4000
    Einkauf = 4100
End Enum

''' <summary>
''' All members are read-only, so a document type is read, not configured, through this interface.
''' </summary>
Public Interface IBelegart

    ReadOnly Property Erfassunngsart() As Erfassungsart
    ReadOnly Property Kennzeichen() As String
    ReadOnly Property Bezeichnung() As String
    ReadOnly Property GGBestellt() As Boolean
    ReadOnly Property GGBestelltWirkung() As Short
    ReadOnly Property GGGeliefert() As Boolean
    ReadOnly Property GGGeliefertWirkung() As Short
    ReadOnly Property GGBerechnet() As Boolean
    ReadOnly Property GGBerechnetWirkung() As Short
    ReadOnly Property GGRetour() As Boolean
    ReadOnly Property GGRetourWirkung() As Short
    ReadOnly Property FibuUebergabe() As Boolean
    ReadOnly Property FibuUebergabeMode() As FibuUebergabeMode
End Interface

Public Enum FibuUebergabeMode As Short
    Rechnung = 0
    Storno = 1
    Gutschrift = 2
End Enum
End Namespace
