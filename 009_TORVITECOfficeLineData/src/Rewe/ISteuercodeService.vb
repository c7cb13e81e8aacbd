' Declares the tax-code lookup: GetSteuercodes returns codes without criteria, and
' GetSteuercodeList takes a SteuercodeFilter. The filter's three lists are read-only references,
' created empty, that callers fill in place. Each list is paired with an IsExcluded flag that
' starts False, and the filter has no constructor arguments or factory methods.
Namespace Rewe
Public Interface ISteuercodeService
    Function GetSteuercodes() As IEnumerable(Of Entities.ISteuercode)

    Function GetSteuercodeList(ByVal filter As SteuercodeFilter) As IEnumerable(Of Entities.ISteuercode)

    Class SteuercodeFilter
        ''' <summary>
        ''' Holds Int32 ids, while FestkontoFilter keeps tax-code ids as Short, so moving ids from
        ''' here into that filter needs a narrowing conversion.
        ''' </summary>
        Private _SteuercodeIdList As List(Of Int32) = New List(Of Int32)
        Public ReadOnly Property SteuercodeIdList() As List(Of Int32)
            Get
                Return _SteuercodeIdList
            End Get
        End Property

        Private _IsExcludedSteuercodeIdList As Boolean = False
        Public Property IsExcludedSteuercodeIdList() As Boolean
            Get
                Return _IsExcludedSteuercodeIdList
            End Get
            Set(value As Boolean)
                _IsExcludedSteuercodeIdList = value
            End Set
        End Property

        Private _LandList As List(Of String) = New List(Of String)
        Public ReadOnly Property LandList() As List(Of String)
            Get
                Return _LandList
            End Get
        End Property

        Private _IsExcludedLandList As Boolean = False
        Public Property IsExcludedLandList() As Boolean
            Get
                Return _IsExcludedLandList
            End Get
            Set(value As Boolean)
                _IsExcludedLandList = value
            End Set
        End Property

        Private _BezeichnungLikeList As List(Of String) = New List(Of String)
        Public ReadOnly Property BezeichnungLikeList() As List(Of String)
            Get
                Return _BezeichnungLikeList
            End Get
        End Property

        Private _IsExcludedBezeichnungLikeList As Boolean = False
        Public Property IsExcludedBezeichnungLikeList() As Boolean
            Get
                Return _IsExcludedBezeichnungLikeList
            End Get
            Set(value As Boolean)
                _IsExcludedBezeichnungLikeList = value
            End Set
        End Property
    End Class
End Interface
End Namespace
