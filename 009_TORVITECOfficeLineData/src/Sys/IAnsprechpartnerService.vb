Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data

Namespace Sys
    ''' <summary>
    ''' Service Methoden zur Verwaltung von <see cref="Entities.IAnsprechpartner"/>
    ''' </summary>
    ''' <seealso cref="TORVITEC.OfficeLine.Data.Sys.Entities.IAnsprechpartner"/>
    Public Interface IAnsprechpartnerService


        ''' <remarks>
        ''' Bitte verwende dies um eine neue AnsprechpartnerInfos zu erzeugen.
        ''' Die Funktion weist bereits alle wichtigen benötigten Eigenschaften zu und vermeidet Fehler.
        ''' Der Konstruktur ist new entitities vorbehalten.
        ''' </remarks>
        Function GetNewAnsprechpartner(adresseId As Integer) As IAnsprechpartner

        ''' <summary>
        ''' Gibt die AnsprechpartnerInfos für die angegebene ID zurück
        ''' </summary>
        ''' <param name="id"></param>
        ''' <returns></returns>
        Function GetAnsprechpartner(id As Integer) As IAnsprechpartner

        ''' <summary>
        ''' Gibt alle Ansprechpartner zurück.
        ''' </summary> 
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerList() As IEnumerable(Of IAnsprechpartner)
        ''' <summary>
        ''' Gibt alle Ansprechpartner zu den angeg. IDs zurück.
        ''' </summary> 
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerList(ansprechpartnerIdList As IEnumerable(Of Integer)) As IEnumerable(Of IAnsprechpartner)

        ''' <summary>
        ''' Gibt alle Ansprechpartner zur angeg. Adresse zurück.
        ''' </summary> 
        ''' <param name="adresseId">ID der Adresse für die die Ansprechpartner gesucht werden</param>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForAdresse(adresseId As Integer) As IEnumerable(Of IAnsprechpartner)
        ''' <summary>
        ''' AnsprechpartnerFilter.AdresseIdList takes the same Integer IDs as this overload.
        ''' </summary>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForAdresse(adresseIdList As IEnumerable(Of Integer)) As IEnumerable(Of IAnsprechpartner)
        ''' <summary>
        ''' Gibt alle Ansprechpartner zur angeg. Adresse zurück.
        ''' </summary> 
        ''' <param name="adresse">Adresse für die die Ansprechpartner gesucht werden</param>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForAdresse(adresse As IAdresse) As IEnumerable(Of IAnsprechpartner)
        ''' <summary>
        ''' Obsolete only warns at compile time, so existing callers still build.
        ''' </summary>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForAdresse(adresseList As IEnumerable(Of IAdresse)) As IEnumerable(Of IAnsprechpartner)

        ''' <summary>
        ''' Gibt alle Ansprechpartner zur angeg. Adresse zurück.
        ''' </summary> 
        ''' <param name="kto">Adresskonto für die die Ansprechpartner gesucht werden</param>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForKto(kto As String) As IEnumerable(Of IAnsprechpartner)
        ''' <summary>
        ''' AnsprechpartnerFilter.KtoList takes the same account strings as this overload.
        ''' </summary>
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForKto(ktoList As IEnumerable(Of String)) As IEnumerable(Of IAnsprechpartner)
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForKto(kto As IKontokorrentShared) As IEnumerable(Of IAnsprechpartner)
        <Obsolete("GetAnsprechpartnerList(filter) verwenden.")>
        Function GetAnsprechpartnerListForKto(ktoList As IEnumerable(Of IKontokorrentShared)) As IEnumerable(Of IAnsprechpartner)

        ''' <summary>
        ''' AnsprechpartnerFilter has no IsAktiv, no constructor and no factory methods, so unlike
        ''' AdresseFilter there is no active-only default. A new instance starts with every list
        ''' empty and every IsExcluded flag False.
        ''' </summary>
        Function GetAnsprechpartnerList(filter As AnsprechpartnerFilter) As IEnumerable(Of IAnsprechpartner)

        ''' <summary>
        ''' Speichert eine Ansprechpartnerinfos
        ''' </summary>
        ''' <param name="ansprechpartner"></param>
        Sub Save(ansprechpartner As IAnsprechpartner)

        ''' <summary>
        ''' This is the batch counterpart of Save(IAnsprechpartner). The single Sub reports nothing,
        ''' while this overload returns its outcome as a ResultInfo(Of IAnsprechpartner).
        ''' </summary>
        Function Save(ansprechpartner As IEnumerable(Of IAnsprechpartner)) As ResultInfo(Of IAnsprechpartner)

        ''' <summary>
        ''' Löscht den angegeben Ansprechpartner
        ''' </summary>
        ''' <param name="ansprechpartner">Zu löschender Ansprechpartner</param>
        Sub Delete(ansprechpartner As IAnsprechpartner)
        ''' <summary>
        ''' Löscht den angegeben Ansprechpartner
        ''' </summary>
        ''' <param name="ansprechpartner">Zu löschende Ansprechpartner</param>
        Function Delete(ansprechpartner As IEnumerable(Of IAnsprechpartner)) As ResultInfo(Of IAnsprechpartner)


        ''' <summary>
        ''' It has the same shape as IAdresseService.GetUserfieldDefinition, and callers cannot
        ''' alter the read-only dictionary.
        ''' </summary>
        Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
        ''' <summary>
        ''' Callers must handle Nothing rather than assume a limit exists for every property name.
        ''' </summary>
        Function GetMaxPropertyLength(propertyName As String) As Integer?

#Region "AnsprechpartnerFilter"
        ''' <summary>
        ''' All lists and the dictionary are created by field initializers, so every property can be
        ''' used right after New AnsprechpartnerFilter().
        ''' </summary>
        Class AnsprechpartnerFilter

            Private _IdList As New List(Of Integer)
            ''' <summary>
            ''' There is no setter, so fill the returned list in place. It cannot be swapped out or
            ''' set to Nothing.
            ''' </summary>
            Public ReadOnly Property IdList As List(Of Integer)
                Get
                    Return _IdList
                End Get
            End Property
            Public Property IsExcludedIdList As Boolean = False

            Private _AdresseIdList As New List(Of Integer)
            Public ReadOnly Property AdresseIdList As List(Of Integer)
                Get
                    Return _AdresseIdList
                End Get
            End Property
            Public Property IsExcludedAdresseIdList As Boolean = False

            Private _KtoList As New List(Of String)
            Public ReadOnly Property KtoList As List(Of String)
                Get
                    Return _KtoList
                End Get
            End Property
            Public Property IsExcludedKtoList As Boolean = False

            Private _MatchcodeLikeList As New List(Of String)
            Public ReadOnly Property MatchcodeLikeList As List(Of String)
                Get
                    Return _MatchcodeLikeList
                End Get
            End Property
            Public Property IsExcludedMatchcodeLikeList As Boolean = False

            ''' <summary>
            ''' GruppeIdList holds Strings, whereas IdList and AdresseIdList hold Integers, so group
            ''' IDs are passed as text.
            ''' </summary>
            Private _GruppeIdList As New List(Of String)
            Public ReadOnly Property GruppeIdList As List(Of String)
                Get
                    Return _GruppeIdList
                End Get
            End Property
            Public Property IsExcludedGruppeIdList As Boolean = False

            Private _EmailLikeList As New List(Of String)
            Public ReadOnly Property EmailLikeList As List(Of String)
                Get
                    Return _EmailLikeList
                End Get
            End Property
            Public Property IsExcludedEmailLikeList As Boolean = False

            ''' <summary>
            ''' This dictionary is initialized inline but has a setter, so unlike the list
            ''' properties it can be replaced as a whole.
            ''' </summary>
            Public Property UserfieldValueList As New Dictionary(Of String, List(Of Object))

        End Class
#End Region

    End Interface
End Namespace
