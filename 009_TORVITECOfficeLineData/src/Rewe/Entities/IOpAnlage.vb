' Declares a mostly settable IEntity contract of amounts, dates, terms and references. ZKD and
' Inkassoart have no setter. Each of them is assigned through a Set method that is overloaded to
' take either the object or its ID string.
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data

Namespace Rewe.Entities
    Public Interface IOpAnlage
        Inherits IEntity

#Region "Properties"
        Property OpNummer As String
        Property OpDatum As Date
        Property Rechnungsbetrag As Decimal
        ''' <summary>
        ''' Wkz has neither a setter nor a Set method here, so callers cannot assign it through
        ''' IOpAnlage.
        ''' </summary>
        ReadOnly Property Wkz As String
        Property SepaMandatsNummer As String
        Property Memo As String
        ReadOnly Property ZKD As String
        ReadOnly Property Inkassoart As IInkassoart
        Property Nettofaelligkeit As Date
        Property Skontofaelligkeit1 As Date
        Property Skontofaelligkeit2 As Date
        Property Nettobedingung As Short
        Property Skontobedingung1 As Short
        Property Skontobedingung2 As Short
        Property Skontoprozent1 As Decimal
        Property Skontoprozent2 As Decimal
        Property Vertreter As String
        Property Provisionsbetrag As Decimal
        Property Referenznummer As String
        Property Kundeninformation As String
        Property Mahnstufe As Short
#End Region 'Properties

#Region "Functions"
        ''' <summary>
        ''' Either pass a loaded IZahlungskondition or only its ID string.
        ''' </summary>
        Sub SetZKD(zkd As IZahlungskondition)
        Sub SetZKD(zahlungskondID As String)
        Sub SetInkassoart(inkassoart As IInkassoart)
        Sub SetInkassoart(inkassoartID As String)
#End Region 'Functions

    End Interface
End Namespace
