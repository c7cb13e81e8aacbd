' Declares the lookup contract for fixed accounts: collective accounts by SammelkontoTyp, revenue
' and liability accounts by tax code and validity date, and a filtered list. FestkontoFilter
' carries the criteria for GetFestkontoList, with its date fixed at construction and two read-only
' lists that callers fill in place.
Namespace Rewe
Public Interface IFestkontoService
    Function GetSammelkonten(ByVal type As SammelkontoTyp) As IEnumerable(Of Entities.IFestkonto)
    Function GetErloeskonto(ByVal steuercode As Int16, ByVal gueltigkeit As DateTime) As Entities.IFestkonto
    ''' <summary>
    ''' Unlike the two-argument overload, passing a second code returns a String instead of an
    ''' IFestkonto entity.
    ''' </summary>
    Function GetErloeskonto(ByVal steuercode As Int16, ByVal erloescode As Int16, ByVal gueltigkeit As DateTime) As String
    Function GetVerbindlichkeitskonto(ByVal steuercode As Int16, ByVal gueltigkeit As DateTime) As Entities.IFestkonto
    Function GetVerbindlichkeitskonto(ByVal steuercode As Int16, ByVal wareneingangscode As Int16, ByVal gueltigkeit As DateTime) As String

    Function GetFestkontoList(ByVal filter As FestkontoFilter) As IEnumerable(Of Entities.IFestkonto)

    Class FestkontoFilter
        Private _TypList As List(Of Entities.FestkontoTyp) = New List(Of Entities.FestkontoTyp)
        Public ReadOnly Property TypList() As List(Of Entities.FestkontoTyp)
            Get
                Return _TypList
            End Get
        End Property

        Private _SteuercodeIdList As List(Of Short) = New List(Of Short)
        Public ReadOnly Property SteuercodeIdList() As List(Of Short)
            Get
                Return _SteuercodeIdList
            End Get
        End Property

        Private _Gueltigkeit As DateTime
        Public ReadOnly Property Gueltigkeit() As DateTime
            Get
                Return _Gueltigkeit
            End Get
        End Property

        ''' <summary>
        ''' The date has no setter, so a filter stays bound to the date given here.
        ''' </summary>
        Public Sub New(ByVal gueltigkeit As DateTime)
            _Gueltigkeit = gueltigkeit
        End Sub
    End Class
End Interface
End Namespace
