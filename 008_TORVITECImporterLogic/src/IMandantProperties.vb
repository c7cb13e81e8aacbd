''' <summary>
''' Read-only settings of the current Mandant, reached through ISageImporter.MandantProperties, with
''' the EU countries as a string sequence.
''' </summary>
Public Interface IMandantProperties
    ReadOnly Property Sprache As String
    ReadOnly Property Laenderkennzeichen As String
    ReadOnly Property EULaender As IEnumerable(Of String)
    ReadOnly Property WKz As String
    ReadOnly Property SageLizenznummer As String
    ReadOnly Property SageVersion As String
End Interface
