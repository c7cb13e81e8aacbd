#Region "Imports"

Imports TORVITEC.OfficeLine.Data.Telrirel.Entities
Imports TORVITEC.Shared.Data

#End Region

Namespace Telrirel.Base

    ''' <summary>
    ''' Reads go straight to the Repository supplied by the subclass; this class adds no caching or
    ''' checks of its own.
    ''' </summary>
    Public MustInherit Class PreislisteServiceBase
        Implements IPreislisteService

#Region "Properties"

        Protected MustOverride ReadOnly Property Repository As PreislisteRepositoryBase

#End Region

#Region "Methods"

        Public Function GetPreislisten() As IEnumerable(Of IPreisliste) Implements IPreislisteService.GetPreislisten
            ' GetFilterAll goes through the same query path as GetPreislisteList, so the current
            ' Mandant condition still applies.
            Dim filter As IPreislisteService.PreislisteFilter = IPreislisteService.PreislisteFilter.GetFilterAll
            Return Repository.GetPreislisteList(filter)
        End Function

        Public Function GetPreislisteList(filter As IPreislisteService.PreislisteFilter) As IEnumerable(Of IPreisliste) Implements IPreislisteService.GetPreislisteList
            Return Repository.GetPreislisteList(filter)
        End Function

        ''' <summary>
        ''' Gibt die maximale Stringlänge einer festen Eigenschaft zurück. Die Eigenschaft muss hierzu in der Implementierung 
        ''' <see cref="PreislisteRepositoryBase.GetKHKPreislistenMaxLength" /> berücksichtigt sein. (Benutzerdefinierte Felder erfahren keine Berücksichtigung.)
        ''' </summary>
        ''' <param name="propertyName">Eigenschaftsname</param>
        ''' <returns>Maximale Stringlänge</returns>
        Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements IPreislisteService.GetMaxPropertyLength
            ' Returns Nothing for any name missing from the repository's length table, including
            ' every user-defined field.
            Return Repository.GetMaxPropertyLength(propertyName)
        End Function

        ''' Gibt die Benutzerfeld-Schemainformationen zurück. Der Key des Dictionary gibt den Feldnamen an.
        Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IPreislisteService.GetUserfieldDefinition
            ' The dictionary comes from the repository unchanged.
            Return Repository.GetUserFieldDefinition
        End Function
#End Region

    End Class

End Namespace
