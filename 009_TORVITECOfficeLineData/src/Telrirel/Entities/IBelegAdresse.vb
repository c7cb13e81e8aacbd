' One address block of a document; the address id is fixed while every text line stays editable.
Namespace Telrirel.Entities
Public Interface IBelegAdresse

    ReadOnly Property AdresseId() As Integer
    ''' <summary>Enthält den Datensatz aus Adresse/Anreden_D</summary>
    Property Anrede() As String
    Property Name1() As String
    Property Name2() As String
    Property Zusatz() As String
    Property Strasse() As String
    Property Postleitzahl() As String
    Property Ort() As String
    Property Land() As String

End Interface
End Namespace
