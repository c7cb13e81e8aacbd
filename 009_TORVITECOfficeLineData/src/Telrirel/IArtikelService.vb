' Declares the article lookup contract and the filter objects a caller fills in before querying
' it. A caller builds an ArtikelgruppeFilter or ArtikelFilter, adds values to its lists and sets
' the matching exclude flags, then passes it to GetArtikelgruppeList or GetArtikelList. Groups
' returned by the first call are of the type that ArtikelFilter.ArtikelgruppeList holds.
' GetUserfieldDefinition returns definitions under string keys, and UserfieldValueList has the
' dictionary type that WhereClauseHelper.GetUserFieldClause takes, whose keys must appear in such
' definitions.
Imports TORVITEC.OfficeLine.Data.Telrirel.Entities

Namespace Telrirel

    Public Interface IArtikelService

        Function GetArtikelgruppeList(filter As ArtikelgruppeFilter) As IEnumerable(Of IArtikelgruppe)

        ''' <summary>
        ''' Takes only an article number and returns a sequence, whereas the overload below also
        ''' takes an auspraegungId and returns a single IArtikel.
        ''' </summary>
        Function GetArtikel(artikelnummer As String) As IEnumerable(Of IArtikel)

        Function GetArtikel(artikelnummer As String, auspraegungId As Integer) As IArtikel

        Function GetArtikelList(filter As ArtikelFilter) As IEnumerable(Of IArtikel)

        Function GetMask() As IMask

        Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)

        Function GetPropertyMaxLength(propertyName As String) As Integer?

        ''' <summary>
        ''' Each string list is paired with an IsExclude flag; the lists are read-only properties
        ''' created empty, so callers add to them rather than replace them, and every flag starts as
        ''' False.
        ''' </summary>
        Class ArtikelgruppeFilter
            Public ReadOnly Property HauptartikelgruppeList As New List(Of String)
            Public Property IsExcludeHauptartikelgruppeList As Boolean = False
            Public ReadOnly Property VaterartikelgruppeList As New List(Of String)
            Public Property IsExcludeVaterartikelgruppeList As Boolean = False
            Public ReadOnly Property ArtikelgruppeList As New List(Of String)
            Public Property IsExcludeArtikelgruppeList As Boolean = False

            Public ReadOnly Property BezeichnungLikeList As New List(Of String)
            Public Property IsExcludeBezeichnungLikeList As Boolean = False
        End Class

        Class ArtikelFilter
            ''' <summary>
            ''' The three factories differ only in the value handed to the constructor for IsAktiv:
            ''' Nothing, True or False.
            ''' </summary>
            Public Shared Function GetFilterAlle() As ArtikelFilter
                Return New ArtikelFilter(Nothing)
            End Function

            Public Shared Function GetFilterNurAktive() As ArtikelFilter
                Return New ArtikelFilter(True)
            End Function

            Public Shared Function GetFilterNurInaktive() As ArtikelFilter
                Return New ArtikelFilter(False)
            End Function

            ''' <summary>
            ''' Overwrites the True from IsAktiv's initializer, so New ArtikelFilter() keeps True
            ''' while an explicit Nothing leaves IsAktiv empty.
            ''' </summary>
            Sub New(Optional onlyAktiv As Boolean? = True)
                Me.IsAktiv = onlyAktiv
            End Sub

            Public ReadOnly Property ArtikelnummerLikeList As New List(Of String)

            Public Property IsExcludeArtikelnummerLikeList As Boolean = False

            ''' <summary>Wird automatisch gemappt durch Parsen der Artikelnummer. Kann nicht von außen gefüllt werden.</summary>
            Friend Property AuspraegungId As Integer?
            Public ReadOnly Property MatchcodeLikeList As New List(Of String)

            Public Property IsExcludeMatchcodeLikeList As Boolean = False

            Public ReadOnly Property BezeichnungLikeList As New List(Of String)

            Public Property IsExcludeBezeichnungLikeList As Boolean = False
            ''' <summary>
            ''' Holds group objects rather than group keys, unlike the string lists of
            ''' ArtikelgruppeFilter; IsIncludeChildArtikelgruppen sits next to it as a separate
            ''' flag.
            ''' </summary>
            Public ReadOnly Property ArtikelgruppeList As New List(Of IArtikelgruppe)

            Public Property IsIncludeChildArtikelgruppen As Boolean = False
            Public Property IsExcludeArtikelgruppeList As Boolean = False

            Public ReadOnly Property EANList As New List(Of String)

            Public Property IsExcludeEANList As Boolean = False
            Public ReadOnly Property HauptlieferantList As New List(Of String)

            Public Property IsExcludeHauptlieferantList As Boolean = False

            Public ReadOnly Property HerstellerLikeList As New List(Of String)

            Public Property IsExcludeHerstellerLikeList As Boolean = False

            Public ReadOnly Property HerstellerArtikelnummerLikeList As New List(Of String)

            Public Property IsExcludeHerstellerArtikelnummerLikeList As Boolean = False

            Public ReadOnly Property MengeneinheitBasisList As New List(Of String)

            Public Property IsExcludeMengeneinheitBasisList As Boolean = False

            Public Property IsAktiv As Boolean? = True

            Public Property IsFavorit As Boolean?

            Public Property IsVorlage As Boolean?

            ''' <summary>
            ''' Unlike the list properties this one is settable; keys are user field names and each
            ''' list holds the values for that field.
            ''' </summary>
            Public Property UserfieldValueList As New Dictionary(Of String, List(Of Object))

        End Class

    End Interface

End Namespace
