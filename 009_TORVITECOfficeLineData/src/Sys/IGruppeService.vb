' Service contract for group tables. It offers factories for new address, customer and supplier
' groups, one named reader for each GruppenTyp value except Undefined, and a generic reader by
' number. It also has single and batch save and delete, plus a length lookup per property. The
' single Save and Delete are Subs, while their batch overloads return a ResultInfo(Of IGruppe).
Imports System.Collections.Generic

Namespace Sys

    ''' <summary>
    ''' Provides the gruppe service
    ''' </summary>
    Public Interface IGruppeService

        Function GetNewAdressgruppe() As Entities.IGruppe
        Function GetNewKundengruppe() As Entities.IGruppe
        Function GetNewLieferantengruppe() As Entities.IGruppe

        ''' <summary>
        ''' Takes a plain Integer, so a GruppenTyp value such as Kostenstellen (14) can be passed
        ''' after CInt. The signature also accepts any other number.
        ''' </summary>
        Function GetGruppeValues(typ As Integer) As IEnumerable(Of Entities.IGruppe)

        Function GetSprachen() As IEnumerable(Of Entities.IGruppe)
        Function GetAdressen() As IEnumerable(Of Entities.IGruppe)
        Function GetLaenderkennzeichen() As IEnumerable(Of Entities.IGruppe)
        Function GetAnreden() As IEnumerable(Of Entities.IGruppe)
        Function GetKunden() As IEnumerable(Of Entities.IGruppe)
        Function GetLieferanten() As IEnumerable(Of Entities.IGruppe)
        Function GetKostenstellen() As IEnumerable(Of Entities.IGruppe)
        Function GetKostentraeger() As IEnumerable(Of Entities.IGruppe)
        Function GetBuchungskreise() As IEnumerable(Of Entities.IGruppe)
        Function GetFormularvarianten() As IEnumerable(Of Entities.IGruppe)
        Function GetTouren() As IEnumerable(Of Entities.IGruppe)
        Function GetRabattgruppen() As IEnumerable(Of Entities.IGruppe)

        Sub Save(gruppe As Entities.IGruppe)
        Function Save(gruppen As IEnumerable(Of Entities.IGruppe)) As ResultInfo(Of Entities.IGruppe)

        Sub Delete(gruppe As Entities.IGruppe)
        Function Delete(gruppen As IEnumerable(Of Entities.IGruppe)) As ResultInfo(Of Entities.IGruppe)

        ''' <summary>
        ''' Returns Integer?, so Nothing is a possible answer distinct from a length of 0. The
        ''' property is named by a string.
        ''' </summary>
        Function GetMaxPropertyLength(propertyName As String) As Integer?
    End Interface

End Namespace
