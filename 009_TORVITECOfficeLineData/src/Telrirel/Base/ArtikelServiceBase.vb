' Forms the article service facade: every IArtikelService call is passed to the repository that a
' subclass provides through Repository, and the service keeps no state of its own. The lookups by
' article number build a filter from GetFilterAlle and let the repository produce the SQL.
Namespace Telrirel.Base

    Public MustInherit Class ArtikelServiceBase
        Implements Telrirel.IArtikelService


#Region "declarations"

        Protected MustOverride ReadOnly Property Repository As ArtikelRepositoryBase    '' as long as we only have ArtikelRespository as repository, we do not need an Interface


#End Region

#Region "Constructor"

        Protected Sub New()

        End Sub

#End Region

#Region "implementation of interface IArtikelService"

        Public Function GetMask() As IMask Implements Telrirel.IArtikelService.GetMask
            Return Repository.GetMask
        End Function


        Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition) Implements IArtikelService.GetUserfieldDefinition
            Return Repository.GetUserFieldDefinition()
        End Function

        Public Function GetPropertyMaxLength(propertyName As String) As Integer? Implements IArtikelService.GetPropertyMaxLength
            Return Repository.GetMaxPropertyLength(propertyName)
        End Function


        ''' <summary>
        ''' The number goes into the LIKE list rather than an exact match, so one call can return
        ''' every variant of the article, or several articles if the number contains pattern
        ''' characters.
        ''' </summary>
        Public Function GetArtikel(artikelnummer As String) As IEnumerable(Of Telrirel.Entities.IArtikel) Implements Telrirel.IArtikelService.GetArtikel
            Dim filter As IArtikelService.ArtikelFilter = IArtikelService.ArtikelFilter.GetFilterAlle
            filter.ArtikelnummerLikeList.Add(artikelnummer)
            Return Repository.GetArtikelList(filter)
        End Function

        ''' <summary>
        ''' Adding the AuspraegungId narrows the result to one variant. FirstOrDefault returns
        ''' Nothing when no variant matches.
        ''' </summary>
        Public Function GetArtikel(artikelnummer As String, auspraegungId As Integer) As Telrirel.Entities.IArtikel Implements Telrirel.IArtikelService.GetArtikel
            Dim filter As IArtikelService.ArtikelFilter = IArtikelService.ArtikelFilter.GetFilterAlle
            filter.ArtikelnummerLikeList.Add(artikelnummer)
            filter.AuspraegungId = auspraegungId
            Return Repository.GetArtikelList(filter).FirstOrDefault
        End Function

        Public Function GetArtikelList(filter As IArtikelService.ArtikelFilter) As IEnumerable(Of Telrirel.Entities.IArtikel) Implements IArtikelService.GetArtikelList
            Return Repository.GetArtikelList(filter)
        End Function


        Public Function GetArtikelgruppeList(filter As IArtikelService.ArtikelgruppeFilter) As IEnumerable(Of Telrirel.Entities.IArtikelgruppe) Implements Telrirel.IArtikelService.GetArtikelgruppeList
            Return Repository.GetArtikelgruppeList(filter)
        End Function


#End Region

    End Class

End Namespace
