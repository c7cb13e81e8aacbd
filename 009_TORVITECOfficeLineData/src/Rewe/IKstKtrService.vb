' Defines the service contract for cost centres and cost units: create one from a prefix, fetch
' one by key or many by filter, save and delete singly or in batches, and read masks, user-field
' definitions and maximum property lengths. Both filtered list queries share KstKtrFilter, whose
' LIKE lists each have a companion IsExclude flag. The parameterless and key-list overloads are
' marked Obsolete, so new callers should build a filter instead.
Namespace Rewe
Public Interface IKstKtrService
    Function GetNewKostenstelle(ByVal kstPraefix As String) As Entities.IKstKtr
    Function GetNewKostentraeger(ByVal ktrPraefix As String) As Entities.IKstKtr
    Function GetKostenstelle(ByVal kstStelle As String) As Entities.IKstKtr
    Function GetKostentraeger(ByVal kstTraeger As String) As Entities.IKstKtr
    Function GetKostenstelleList(ByVal filter As KstKtrFilter) As IEnumerable(Of Entities.IKstKtr)
    Function GetKostentraegerList(ByVal filter As KstKtrFilter) As IEnumerable(Of Entities.IKstKtr)
    <Obsolete("Funktion wird entfernt. Bitte statttdessen die GetKostenstelleList(filter As KstKtrFilter) verwenden.")>
    Function GetKostenstelleList() As IEnumerable(Of Entities.IKstKtr)
    <Obsolete("Funktion wird entfernt. Bitte statttdessen die GetKostenstelleList(filter As KstKtrFilter) verwenden.")>
    Function GetKostenstelleList(ByVal kstStellen As IEnumerable(Of String)) As IEnumerable(Of Entities.IKstKtr)
    <Obsolete("Bitte statttdessen die GetKostenstelleList(filter As KstKtrFilter) verwenden.")>
    Function GetKostentraegerList() As IEnumerable(Of Entities.IKstKtr)
    <Obsolete("Bitte statttdessen die GetKostenstelleList(filter As KstKtrFilter) verwenden.")>
    Function GetKostentraegerList(ByVal kstTraeger As IEnumerable(Of String)) As IEnumerable(Of Entities.IKstKtr)
    Sub Save(ByVal kstKtr As Entities.IKstKtr)
    ''' <summary>
    ''' The batch overloads return a ResultInfo typed to IKstKtr, while the single-item Save and
    ''' Delete are Subs and return nothing.
    ''' </summary>
    Function Save(ByVal kstKtrs As IEnumerable(Of Entities.IKstKtr)) As ResultInfo(Of Entities.IKstKtr)
    Sub Delete(ByVal kstKtr As Entities.IKstKtr)
    Function Delete(ByVal kstKtrs As IEnumerable(Of Entities.IKstKtr)) As ResultInfo(Of Entities.IKstKtr)
    Function GetKostenstelleMask() As IMask
    Function GetKostentraegerMask() As IMask
    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
    ''' <summary>
    ''' The return type is nullable, so Nothing is a possible answer for a property name as well as
    ''' a length.
    ''' </summary>
    Function GetMaxPropertyLength(ByVal propertyName As String) As Int32?

    ''' <summary>
    ''' Criteria object passed to GetKostenstelleList and GetKostentraegerList; every list here has
    ''' a public setter, so callers can replace a list as well as fill it in place.
    ''' </summary>
    Class KstKtrFilter
        Private _IdLikeList As List(Of String) = New List(Of String)
        Public Property IdLikeList() As List(Of String)
            Get
                Return _IdLikeList
            End Get
            Set(value As List(Of String))
                _IdLikeList = value
            End Set
        End Property

        ''' <summary>
        ''' Paired with IdLikeList and False by default; the filter only stores the flag, and the
        ''' service receiving the filter decides how it is applied.
        ''' </summary>
        Private _IsExcludeIdLikeList As Boolean = False
        Public Property IsExcludeIdLikeList() As Boolean
            Get
                Return _IsExcludeIdLikeList
            End Get
            Set(value As Boolean)
                _IsExcludeIdLikeList = value
            End Set
        End Property

        Private _BezeichnungLikeList As List(Of String) = New List(Of String)
        Public Property BezeichnungLikeList() As List(Of String)
            Get
                Return _BezeichnungLikeList
            End Get
            Set(value As List(Of String))
                _BezeichnungLikeList = value
            End Set
        End Property

        Private _IsExcludeBezeichnungLikeList As Boolean = False
        Public Property IsExcludeBezeichnungLikeList() As Boolean
            Get
                Return _IsExcludeBezeichnungLikeList
            End Get
            Set(value As Boolean)
                _IsExcludeBezeichnungLikeList = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable and Nothing by default, so this criterion can be left unset as well as set to
        ''' True or False.
        ''' </summary>
        Private _IsVerdichtung As Boolean? = Nothing
        Public Property IsVerdichtung() As Boolean?
            Get
                Return _IsVerdichtung
            End Get
            Set(value As Boolean?)
                _IsVerdichtung = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor always reassigns IsAktiv, so this True initializer never survives; the
        ''' effective value is whatever aktivFilter was passed.
        ''' </summary>
        Private _IsAktiv As Boolean? = True
        Public Property IsAktiv() As Boolean?
            Get
                Return _IsAktiv
            End Get
            Set(value As Boolean?)
                _IsAktiv = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty dictionary of string keys, each mapping to a list of Object values;
        ''' it can be filled in place or replaced through the setter.
        ''' </summary>
        Private _UserfieldValueList As Dictionary(Of String, List(Of Object)) = New Dictionary(Of String, List(Of Object))
        Public Property UserfieldValueList() As Dictionary(Of String, List(Of Object))
            Get
                Return _UserfieldValueList
            End Get
            Set(value As Dictionary(Of String, List(Of Object)))
                _UserfieldValueList = value
            End Set
        End Property

        ''' <summary>
        ''' The three factories map to the three states of IsAktiv: Nothing for GetFilterAlle, True
        ''' for GetFilterNurAktive and False for GetFilterNurInaktive, and every other criterion
        ''' keeps its empty or False default.
        ''' </summary>
        Public Shared Function GetFilterAlle() As KstKtrFilter
            Return New KstKtrFilter(Nothing)
        End Function

        Public Shared Function GetFilterNurAktive() As KstKtrFilter
            Return New KstKtrFilter(True)
        End Function

        Public Shared Function GetFilterNurInaktive() As KstKtrFilter
            Return New KstKtrFilter(False)
        End Function

        ''' <summary>
        ''' The argument has no Optional default, so each caller chooses the IsAktiv state
        ''' explicitly; passing Nothing leaves it unset.
        ''' </summary>
        Public Sub New(ByVal aktivFilter As Boolean?)
            IsAktiv = aktivFilter
        End Sub
    End Class
End Interface
End Namespace
