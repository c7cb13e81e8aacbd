Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    ''' <summary>
    ''' Settlement of an open item, created by IBuchung.AddOpAusgleich. Only OpNummer,
    ''' Zahlungsbetrag, Skontobetrag and Memo are writable; all other fields are read-only.
    ''' </summary>
    Public Interface IOpAusgleich
        Inherits IEntity

#Region "Properties"
        Property OpNummer As String
        ''' <summary>
        ''' OpDatum is read-only even though OpNummer can be rewritten, so it cannot be set to match
        ''' a new item number through this interface.
        ''' </summary>
        ReadOnly Property OpDatum As Date
        Property Zahlungsbetrag As Decimal
        Property Skontobetrag As Decimal
        ReadOnly Property SepaMandatsNummer As String
        ReadOnly Property Wkz As String
        ReadOnly Property ZKD As String
        ReadOnly Property Inkassoart As IInkassoart
        ''' <summary>
        ''' The due dates are non-nullable Date. An unset one reads as the Date default value, not
        ''' Nothing, so check against that value rather than testing for Nothing.
        ''' </summary>
        ReadOnly Property Nettofaelligkeit As Date
        ReadOnly Property Skontofaelligkeit1 As Date
        ReadOnly Property Skontofaelligkeit2 As Date
        ReadOnly Property Nettobedingung As Short
        ReadOnly Property Skontobedingung1 As Short
        ReadOnly Property Skontobedingung2 As Short
        ''' <summary>
        ''' Each discount has a condition, a due date and a percentage, with index 1 and 2 pairing
        ''' them up. Skontoprozent is Decimal.
        ''' </summary>
        ReadOnly Property Skontoprozent1 As Decimal
        ReadOnly Property Skontoprozent2 As Decimal
        ReadOnly Property Vertreter As String
        ReadOnly Property Provisionsbetrag As Decimal
        ReadOnly Property Referenznummer As String
        ReadOnly Property Kundeninformation As String
        ''' <summary>
        ''' Mahnstufe is a plain Short, so an unset value reads as 0.
        ''' </summary>
        ReadOnly Property Mahnstufe As Short
        Property Memo As String
#End Region 'Properties

    End Interface
End Namespace
