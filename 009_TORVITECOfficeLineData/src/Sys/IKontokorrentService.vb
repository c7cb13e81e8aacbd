' Defines the account service for debtor and creditor master records. It can create a new record,
' read one by account id, query lists through a KontokorrentFilter, and save or delete records one
' at a time or in batches. It also returns user-field definitions, number masks and column length
' limits. The filter is a nested class, so callers write IKontokorrentService.KontokorrentFilter.
' Its list properties are filled in place, and each list has a matching IsExcluded flag.
Imports TORVITEC.OfficeLine.Data.Sys.Entities

Namespace Sys
Public Interface IKontokorrentService
    Function GetNewDebitor(debitorInitial As String, adresseId As Integer) As IKontokorrentDebitor
    Function GetNewKreditor(kreditorInitial As String, adresseId As Integer) As IKontokorrentKreditor

    Function GetKto(ktoId As String) As IKontokorrentShared
    Function GetDebitor(ktoId As String) As IKontokorrentDebitor
    Function GetKreditor(ktoId As String) As IKontokorrentKreditor

    Function GetKtoList(filter As KontokorrentFilter) As IEnumerable(Of IKontokorrentShared)
    Function GetDebitorList(filter As KontokorrentFilter) As IEnumerable(Of IKontokorrentDebitor)
    Function GetKreditorList(filter As KontokorrentFilter) As IEnumerable(Of IKontokorrentKreditor)

    ''' <summary>
    ''' Save and Delete come in pairs: the single-item forms return nothing, while the list forms
    ''' return a ResultInfo for the whole batch.
    ''' </summary>
    Sub Save(kto As IKontokorrentShared)
    Function Save(ktoList As IEnumerable(Of IKontokorrentShared)) As ResultInfo(Of IKontokorrentShared)
    Sub Delete(kto As IKontokorrentShared)
    Function Delete(ktoList As IEnumerable(Of IKontokorrentShared)) As ResultInfo(Of IKontokorrentShared)

    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, TORVITEC.Shared.Data.IUserFieldDefinition)
    Function GetDebitorMask() As IMask
    Function GetKreditorMask() As IMask

    ''' <summary>
    ''' Its signature matches the GetMaxLength delegate, so it can be passed as one with AddressOf.
    ''' </summary>
    Function GetMaxPropertyLength(propertyName As String) As Integer?

    Function IsKtoBebucht(kto As IKontokorrentShared) As Boolean

    ''' <summary>Filterstruktur zur Selektion von Personendaten.</summary>
    Class KontokorrentFilter

        ''' <summary>
        ''' The three factories produce the three states of IsAktiv: GetFilterAll leaves it Nothing,
        ''' GetFilterAktivOnly sets True, and GetFilterInaktivOnly sets False.
        ''' </summary>
        Public Shared Function GetFilterAll() As KontokorrentFilter
            Return New KontokorrentFilter(False)
        End Function
        Public Shared Function GetFilterAktivOnly() As KontokorrentFilter
            Return New KontokorrentFilter(True)
        End Function
        Public Shared Function GetFilterInaktivOnly() As KontokorrentFilter
            Return New KontokorrentFilter(False) With {.IsAktiv = False}
        End Function

        ''' <summary>
        ''' Calling New with no argument yields an active-only filter, not an unrestricted one; only
        ''' New(False) leaves IsAktiv at Nothing.
        ''' </summary>
        Sub New(Optional onlyAktiv As Boolean = True)
            If onlyAktiv Then IsAktiv = True
        End Sub

        ''' <summary>
        ''' These lists are read-only auto-properties, so each filter instance owns its lists and
        ''' callers add entries rather than replacing the list.
        ''' </summary>
        Public ReadOnly Property KtoIdLikeList As New List(Of String)
        Public Property IsExcludedKtoIdLikeList As Boolean = False

        Public ReadOnly Property MatchcodeLikeList As New List(Of String)
        Public Property IsExcludedMatchcodeLikeList As Boolean = False

        Public ReadOnly Property AdresseIdList As New List(Of Integer)
        Public Property IsExcludedAdresseIdList As Boolean = False

        Public ReadOnly Property NameLikeList As New List(Of String)
        Public Property IsExcludedNameLikeList As Boolean = False

        Public ReadOnly Property LieferStrasseLikeList As New List(Of String)
        Public Property IsExcludedLieferStrasseLikeList As Boolean = False

        Public ReadOnly Property LieferPlzLikeList As New List(Of String)
        Public Property IsExcludedLieferPlzLikeList As Boolean = False

        Public ReadOnly Property LieferOrtLikeList As New List(Of String)
        Public Property IsExcludedLieferOrtLikeList As Boolean = False

        Public ReadOnly Property ZahlungskondIdLikeList As New List(Of String)
        Public Property IsExcludedZahlungskondIdLikeList As Boolean = False

        Public Property KtoTyp As KtoTyp?

        Public Property IsAktiv As Boolean?

        Public Property LetzterUmsatzAb As Date?

        ''' <summary>
        ''' Unlike the lists above, this dictionary property is writable, so a caller may replace it
        ''' as well as fill it.
        ''' </summary>
        Public Property UserfieldValueList As New Dictionary(Of String, List(Of Object))

    End Class
End Interface
End Namespace
