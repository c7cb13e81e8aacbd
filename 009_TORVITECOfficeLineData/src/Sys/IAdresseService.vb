Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data

Namespace Sys
    ''' <summary>
    ''' Service Methoden zur Verwaltung von <see cref="Entities.IAdresse"/>
    ''' </summary>
    ''' <seealso cref="TORVITEC.OfficeLine.Data.Sys.Entities.IAdresse"/>
    Public Interface IAdresseService


        ''' <summary>
        ''' Gibt eine neue Adresse zurück. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Bitte verwende dies um eine neue Adresse zu erzeugen.
        ''' Die Funktion weist bereits alle wichtigen benötigten Eigenschaften zu und vermeidet Fehler.
        ''' Der Konstruktur ist new entitities vorbehalten.
        ''' </remarks>
        Function GetNewAdresse() As IAdresse

        ''' <summary>
        ''' Gibt eine neue Adresse zurück. 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Bitte verwende dies um eine neue Adresse zu erzeugen.
        ''' Die Funktion weist bereits alle wichtigen benötigten Eigenschaften zu und vermeidet Fehler.
        ''' Der Konstruktur ist new entitities vorbehalten.
        ''' </remarks>
        Function GetNewAdresse(kategorie As Adresskategorie) As IAdresse

        ''' <summary>
        ''' Gibt die Adresseinfos für die angegebene ID zurück
        ''' </summary>
        ''' <param name="adresseId"></param>
        ''' <returns></returns>
        Function GetAdresse(adresseId As Integer) As IAdresse
        ''' <summary>
        ''' Gibt die Adresseinfos für den angegebene Kto zurück. 
        ''' </summary>
        ''' <param name="ktoId">Kontonummer für die die Adresse abgefragt wird</param>
        ''' <returns></returns>
        Function GetAdresse(ktoId As String) As IAdresse

        ''' <summary>
        ''' Gibt die Adresseinfos für den angegebene Kto zurück. 
        ''' </summary>
        ''' <param name="kto">Kontonummer und Typ für die die Adresse abgefragt wird</param>
        ''' <returns></returns>
        Function GetAdresse(kto As IKontokorrentShared) As IAdresse

        ''' <summary>
        ''' Obsolete only raises a compiler warning, so existing callers still build. To replace
        ''' this call, use GetAdresseList(AdresseFilter.GetFilterAll()), not New AdresseFilter(),
        ''' which is active-only by default.
        ''' </summary>
        <Obsolete("Funktion wird entfernt. Bitte stattdessen die GetAdresseList(filter AS AdresseFilter) verwenden.")>
        Function GetAdresseList() As IEnumerable(Of IAdresse)
        ''' <summary>
        ''' The filter's IdList takes the same Integer IDs. Add them to that existing list, because
        ''' the property cannot be assigned.
        ''' </summary>
        <Obsolete("Funktion wird entfernt. Bitte stattdessen die GetAdresseList(filter AS AdresseFilter) verwenden.")>
        Function GetAdresseList(adressenIDs As IEnumerable(Of Integer)) As IEnumerable(Of IAdresse)

        ''' <summary>
        ''' Gibt eine Liste aller Adressen zurück die dem Filter entsprechen.
        ''' </summary>
        ''' <param name="filter">Ein Filter. Kann auch in der Inhaltliste leer bleiben um einfach nur die Aktiven zu bekommen.</param>
        ''' <returns></returns>
        ''' <remarks>Sollen alle Adressen abgerufen werden muss hier ein Initialisierter Filter verwendet werden. <see cref="AdresseFilter.GetFilterAll"/></remarks>
        Function GetAdresseList(filter As AdresseFilter) As IEnumerable(Of IAdresse)

        ''' <summary>
        ''' Speichert einen Adresseinfos
        ''' </summary>
        ''' <param name="adresse"></param>
        Sub Save(adresse As IAdresse)
        ''' <summary>
        ''' Speichert eine Liste von Adressen
        ''' </summary>
        ''' <param name="adresseList">Die zu speichernden Adressen</param>
        ''' <returns>ResultInfos die angeben ob Speichern erfolgreich war.</returns>
        ''' <remarks>Wird eine Adressen mit DR-Fehler nicht gespeichert. Weitere Fehler wie zB. Eingabefehler-> siehe ResultInfos</remarks>
        Function Save(adresseList As IEnumerable(Of IAdresse)) As ResultInfo(Of IAdresse)


        ''' <summary>
        ''' Löscht die angegebene Adresse
        ''' </summary>
        ''' <param name="adresse">Zu löschende Adresse</param>
        Sub Delete(adresse As IAdresse)
        ''' <summary>
        ''' Löscht die angegebene Adressen
        ''' </summary>
        ''' <param name="adresseList">Zu löschende Adressen</param>
        ''' <returns>ResultInfos die angeben ob Speichern erfolgreich war.</returns>
        ''' <remarks>Wird eine Adressen mit DR-Fehler nicht gelöscht. Weitere Fehler wie zB. Eingabefehler-> siehe ResultInfos</remarks>
        Function Delete(adresseList As IEnumerable(Of IAdresse)) As ResultInfo(Of IAdresse)

        ''' <summary>
        ''' The result is an IReadOnlyDictionary, so callers cannot add or remove definitions
        ''' through it.
        ''' </summary>
        Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
        ''' <summary>
        ''' The result is nullable, so callers must handle Nothing instead of assuming every
        ''' property name has a length.
        ''' </summary>
        Function GetMaxPropertyLength(propertyName As String) As Integer?

        ''' <summary>
        ''' Filter Klasse zur Eingrenzung der Adressenabfrage
        ''' </summary>
        Class AdresseFilter
            Private _IdList As New List(Of Integer)
            ''' <summary>
            ''' The property has no setter but returns the live list, so callers fill the filter
            ''' with IdList.Add. The list exists from construction and is never Nothing.
            ''' </summary>
            Public ReadOnly Property IdList As List(Of Integer)
                Get
                    Return _IdList
                End Get
            End Property
            ''' <summary>
            ''' Each list has its own IsExcluded flag. All of them are False by default and each is
            ''' set independently of the others.
            ''' </summary>
            Public Property IsExcludedIdList As Boolean = False

            Private _MatchcodeLikeList As New List(Of String)
            Public ReadOnly Property MatchcodeLikeList As List(Of String)
                Get
                    Return _MatchcodeLikeList
                End Get
            End Property
            Public Property IsExcludedMatchcodeLikeList As Boolean = False

            Private _KtoIdList As New List(Of String)
            Public ReadOnly Property KtoIdList As List(Of String)
                Get
                    Return _KtoIdList
                End Get
            End Property
            Public Property IsExcludedKtoIdList As Boolean = False

            Private _NameLikeList As New List(Of String)
            Public ReadOnly Property NameLikeList As List(Of String)
                Get
                    Return _NameLikeList
                End Get
            End Property
            Public Property IsExcludedNameLikeList As Boolean = False

            Private _LieferStrasseLikeList As New List(Of String)
            Public ReadOnly Property LieferStrasseLikeList As List(Of String)
                Get
                    Return _LieferStrasseLikeList
                End Get
            End Property
            Public Property IsExcludedLieferStrasseLikeList As Boolean = False
            Private _LieferPlzLikeList As New List(Of String)
            Public ReadOnly Property LieferPlzLikeList As List(Of String)
                Get
                    Return _LieferPlzLikeList
                End Get
            End Property
            Public Property IsExcludedLieferPlzLikeList As Boolean = False
            Private _LieferOrtLikeList As New List(Of String)
            Public ReadOnly Property LieferOrtLikeList As List(Of String)
                Get
                    Return _LieferOrtLikeList
                End Get
            End Property
            Public Property IsExcludedLieferOrtLikeList As Boolean = False

            Public Property IsAktiv As Boolean?
            ''' <summary>
            ''' This dictionary is created empty in the constructor. Unlike the ID and text lists,
            ''' it has a public setter, so a caller can replace the whole dictionary.
            ''' </summary>
            Public Property UserfieldValueList As Dictionary(Of String, List(Of Object))

            ''' <summary>
            ''' Nothing must be passed explicitly here. The constructor's optional parameter
            ''' defaults to True, so a plain New AdresseFilter() would return active addresses only,
            ''' not all of them.
            ''' </summary>
            Public Shared Function GetFilterAll() As AdresseFilter
                Return New AdresseFilter(Nothing)
            End Function
            Public Shared Function GetFilterAktivOnly() As AdresseFilter
                Return New AdresseFilter(True)
            End Function
            Public Shared Function GetFilterInaktivOnly() As AdresseFilter
                Return New AdresseFilter(False)
            End Function

            ''' <summary>
            ''' IsAktiv has three states. GetFilterAktivOnly passes True, GetFilterInaktivOnly
            ''' passes False and GetFilterAll passes Nothing. Because the default is True, New
            ''' AdresseFilter() is the same as GetFilterAktivOnly().
            ''' </summary>
            Public Sub New(Optional onlyAktiv As Boolean? = True)
                UserfieldValueList = New Dictionary(Of String, List(Of Object))
                IsAktiv = onlyAktiv
            End Sub
        End Class

    End Interface
End Namespace
