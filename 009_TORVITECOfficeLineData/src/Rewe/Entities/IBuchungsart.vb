' Declares a read-only IEntity contract of string codes and texts, five Boolean flags, a
' Steuerauswahl value and an optional Steuerart. Every member is a getter, so callers can read
' these values but not change them through this interface.
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface IBuchungsart

        Inherits IEntity

#Region "Properties"
        ReadOnly Property Code As String
        ReadOnly Property MatrixCode As String
        ReadOnly Property Beschreibung As String
        ReadOnly Property Buchungstext As String
        ReadOnly Property IsOpAnlage As Boolean
        ReadOnly Property IsOpAusgleich As Boolean
        ReadOnly Property IsOpVorzeichentausch As Boolean
        ReadOnly Property IsSaldovortrag As Boolean
        ReadOnly Property IsSummenvortrag As Boolean
        ReadOnly Property Steuerauswahl As Steuerauswahl
        ''' <summary>
        ''' Nullable, so a record may carry no Steuerart; callers must check HasValue before reading
        ''' Value.
        ''' </summary>
        ReadOnly Property Steuervorschlag As Nullable(Of Steuerart)
#End Region 'Properties

    End Interface
End Namespace
