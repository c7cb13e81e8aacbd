' Declares the service for sales representatives: create one from initials, fetch one by number or
' many through VertreterFilter, save and delete singly or in batches, and read the mask,
' user-field definitions and maximum property lengths. The parameterless GetVertreter is Obsolete,
' and its message directs callers to GetVertreterList with IsAktiv set to True. VertreterFilter
' keeps its three lists read-only and fillable in place, pairs each with an IsExcluded flag, and
' adds a nullable active switch plus a user-field dictionary.
Namespace Telrirel
Public Interface IVertreterService
    Function GetNewVertreter(ByVal vertreterInitial As String) As Entities.IVertreter
    <Obsolete("Funktion wird entfernt. Bitte stattdessen die GetVertreterList(filter With .IsAktiv = True) verwenden.")>
    Function GetVertreter() As IEnumerable(Of Entities.IVertreter)
    ''' <summary>
    ''' This overload takes one number and returns a single entity rather than a sequence.
    ''' </summary>
    Function GetVertreter(ByVal vertreterNummerId As String) As Entities.IVertreter
    Function GetVertreterList(ByVal filter As VertreterFilter) As IEnumerable(Of Entities.IVertreter)
    Sub Save(ByVal vertreter As Entities.IVertreter)
    ''' <summary>
    ''' The batch forms return ResultInfo(Of IVertreter), while the single-item Save and Delete
    ''' return nothing.
    ''' </summary>
    Function Save(ByVal vertreterList As IEnumerable(Of Entities.IVertreter)) As ResultInfo(Of Entities.IVertreter)
    Sub Delete(ByVal vertreter As Entities.IVertreter)
    Function Delete(ByVal vertreterList As IEnumerable(Of Entities.IVertreter)) As ResultInfo(Of Entities.IVertreter)

    Function GetMask() As IMask
    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
    Function GetMaxPropertyLength(ByVal propertyName As String) As Int32?

    ''' <summary>
    ''' Unlike KstKtrFilter and SachkontoFilter, the lists here have no setters, so callers can only
    ''' add to the instances created with the filter.
    ''' </summary>
    Class VertreterFilter
        Private _VertreternummerLikeList As List(Of String) = New List(Of String)
        Public ReadOnly Property VertreternummerLikeList() As List(Of String)
            Get
                Return _VertreternummerLikeList
            End Get
        End Property

        Private _IsExcludedVertreternummerLikeList As Boolean = False
        Public Property IsExcludedVertreternummerLikeList() As Boolean
            Get
                Return _IsExcludedVertreternummerLikeList
            End Get
            Set(value As Boolean)
                _IsExcludedVertreternummerLikeList = value
            End Set
        End Property

        Private _MatchcodeLikeList As List(Of String) = New List(Of String)
        Public ReadOnly Property MatchcodeLikeList() As List(Of String)
            Get
                Return _MatchcodeLikeList
            End Get
        End Property

        Private _IsExcludedMatchcodeLikeList As Boolean = False
        Public Property IsExcludedMatchcodeLikeList() As Boolean
            Get
                Return _IsExcludedMatchcodeLikeList
            End Get
            Set(value As Boolean)
                _IsExcludedMatchcodeLikeList = value
            End Set
        End Property

        Private _ProvisionsgruppeList As List(Of String) = New List(Of String)
        Public ReadOnly Property ProvisionsgruppeList() As List(Of String)
            Get
                Return _ProvisionsgruppeList
            End Get
        End Property

        Private _IsExcludedProvisionsgruppeList As Boolean = False
        Public Property IsExcludedProvisionsgruppeList() As Boolean
            Get
                Return _IsExcludedProvisionsgruppeList
            End Get
            Set(value As Boolean)
                _IsExcludedProvisionsgruppeList = value
            End Set
        End Property

        ''' <summary>
        ''' Has no initializer, but the constructor always assigns it, with True as the Optional
        ''' default, so New VertreterFilter() gives IsAktiv = True.
        ''' </summary>
        Private _IsAktiv As Boolean?
        Public Property IsAktiv() As Boolean?
            Get
                Return _IsAktiv
            End Get
            Set(value As Boolean?)
                _IsAktiv = value
            End Set
        End Property

        ''' <summary>
        ''' This is the only collection in the filter with a setter, so the whole dictionary can be
        ''' replaced, while the three lists can only be filled.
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
        ''' GetFilterAll passes Nothing explicitly, overriding the Optional default, so the active
        ''' state is left unset; GetFilterAktivOnly passes True and GetFilterInaktivOnly passes
        ''' False.
        ''' </summary>
        Public Shared Function GetFilterAll() As VertreterFilter
            Return New VertreterFilter(Nothing)
        End Function

        Public Shared Function GetFilterAktivOnly() As VertreterFilter
            Return New VertreterFilter(True)
        End Function

        Public Shared Function GetFilterInaktivOnly() As VertreterFilter
            Return New VertreterFilter(False)
        End Function

        Public Sub New(Optional onlyAktiv As Boolean? = True)
            IsAktiv = onlyAktiv
        End Sub
    End Class

End Interface
End Namespace
