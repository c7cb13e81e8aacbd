' Declares the service for Sachkonten: create one from a prefix, fetch by key or through
' SachkontoFilter, save and delete singly or in batches, and read the mask, user-field definitions
' and maximum property lengths. SachkontoFilter is the largest filter here. Each of its LIKE or
' value lists has a companion IsExclude flag, three nullable switches cover DATEV automation,
' favourites and the active state, and a dictionary holds user-field values. Both forms of
' GetSachkonten are Obsolete and point callers to GetSachkontoList.
Namespace Rewe
Public Interface ISachkontoService
    Function GetNewSachkonto(ByVal saKtoPraefix As String) As Entities.ISachkonto
    Function GetSachkonto(ByVal saKto As String) As Entities.ISachkonto
    Function GetSachkontoList(ByVal filter As SachkontoFilter) As IEnumerable(Of Entities.ISachkonto)
    <Obsolete("Funktion wird entfernt. Bitte statttdessen die GetSachkontoList(filter As SachkontoFilter) verwenden.")>
    Function GetSachkonten() As IEnumerable(Of Entities.ISachkonto)
    <Obsolete("Funktion wird entfernt. Bitte statttdessen die GetSachkontoList(filter As SachkontoFilter) verwenden.")>
    Function GetSachkonten(ByVal saKto As IEnumerable(Of String)) As IEnumerable(Of Entities.ISachkonto)
    Sub Save(ByVal sachkonto As Entities.ISachkonto)
    ''' <summary>
    ''' Batch Save and Delete report back through ResultInfo(Of ISachkonto), while the single-item
    ''' overloads are Subs and return nothing.
    ''' </summary>
    Function Save(ByVal sachkonten As IEnumerable(Of Entities.ISachkonto)) As ResultInfo(Of Entities.ISachkonto)
    Sub Delete(ByVal sachkonto As Entities.ISachkonto)
    Function Delete(ByVal sachkonten As IEnumerable(Of Entities.ISachkonto)) As ResultInfo(Of Entities.ISachkonto)
    Function GetSachkontoMask() As IMask
    Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
    ''' <summary>
    ''' Returns Int32?, so Nothing is a possible answer for a property name as well as a length.
    ''' </summary>
    Function GetMaxPropertyLength(ByVal propertyName As String) As Int32?

    ''' <summary>
    ''' Every list starts as an empty instance and has a public setter, and every exclusion flag
    ''' starts False. The nullable switches start as Nothing, except IsAktiv, which the constructor
    ''' sets.
    ''' </summary>
    Class SachkontoFilter
        Private _SaKtoIdLikeList As List(Of String) = New List(Of String)
        Public Property SaKtoIdLikeList() As List(Of String)
            Get
                Return _SaKtoIdLikeList
            End Get
            Set(value As List(Of String))
                _SaKtoIdLikeList = value
            End Set
        End Property

        ''' <summary>
        ''' Companion flag to SaKtoIdLikeList. The same list-and-flag pairing repeats for
        ''' Bezeichnung, Steuerklasse, Kontenart and DatevKto, and the filter only stores both
        ''' halves for the service to read.
        ''' </summary>
        Private _IsExcludeSaKtoIdLikeList As Boolean = False
        Public Property IsExcludeSaKtoIdLikeList() As Boolean
            Get
                Return _IsExcludeSaKtoIdLikeList
            End Get
            Set(value As Boolean)
                _IsExcludeSaKtoIdLikeList = value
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

        Private _SteuerklasseList As List(Of Entities.Steuerklasse) = New List(Of Entities.Steuerklasse)
        Public Property SteuerklasseList() As List(Of Entities.Steuerklasse)
            Get
                Return _SteuerklasseList
            End Get
            Set(value As List(Of Entities.Steuerklasse))
                _SteuerklasseList = value
            End Set
        End Property

        Private _IsExcludeSteuerklasseList As Boolean = False
        Public Property IsExcludeSteuerklasseList() As Boolean
            Get
                Return _IsExcludeSteuerklasseList
            End Get
            Set(value As Boolean)
                _IsExcludeSteuerklasseList = value
            End Set
        End Property

        Private _KontenartList As List(Of Entities.Kontenarten) = New List(Of Entities.Kontenarten)
        Public Property KontenartList() As List(Of Entities.Kontenarten)
            Get
                Return _KontenartList
            End Get
            Set(value As List(Of Entities.Kontenarten))
                _KontenartList = value
            End Set
        End Property

        Private _IsExcludeKontenartList As Boolean = False
        Public Property IsExcludeKontenartList() As Boolean
            Get
                Return _IsExcludeKontenartList
            End Get
            Set(value As Boolean)
                _IsExcludeKontenartList = value
            End Set
        End Property

        Private _DatevKtoLikeList As List(Of String) = New List(Of String)
        Public Property DatevKtoLikeList() As List(Of String)
            Get
                Return _DatevKtoLikeList
            End Get
            Set(value As List(Of String))
                _DatevKtoLikeList = value
            End Set
        End Property

        Private _IsExcludeDatevKtoLikeList As Boolean = False
        Public Property IsExcludeDatevKtoLikeList() As Boolean
            Get
                Return _IsExcludeDatevKtoLikeList
            End Get
            Set(value As Boolean)
                _IsExcludeDatevKtoLikeList = value
            End Set
        End Property

        ''' <summary>
        ''' Has no initializer and is not touched by the constructor, so it stays Nothing until a
        ''' caller sets it; the same holds for IsFavorit.
        ''' </summary>
        Private _IsDatevAutomatik As Boolean?
        Public Property IsDatevAutomatik() As Boolean?
            Get
                Return _IsDatevAutomatik
            End Get
            Set(value As Boolean?)
                _IsDatevAutomatik = value
            End Set
        End Property

        Private _IsFavorit As Boolean?
        Public Property IsFavorit() As Boolean?
            Get
                Return _IsFavorit
            End Get
            Set(value As Boolean?)
                _IsFavorit = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor always reassigns this from onlyAktiv, whose default is also True, so New
        ''' SachkontoFilter() ends up with IsAktiv = True.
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
        ''' Passing Nothing explicitly overrides the Optional default, so GetFilterAlle().IsAktiv is
        ''' Nothing, while New SachkontoFilter().IsAktiv is True.
        ''' </summary>
        Public Shared Function GetFilterAlle() As SachkontoFilter
            Return New SachkontoFilter(Nothing)
        End Function

        Public Shared Function GetFilterNurAktive() As SachkontoFilter
            Return New SachkontoFilter(True)
        End Function

        Public Shared Function GetFilterNurInaktive() As SachkontoFilter
            Return New SachkontoFilter(False)
        End Function

        ''' <summary>
        ''' Only IsAktiv is assigned here; every other criterion keeps the value from its field
        ''' initializer.
        ''' </summary>
        Public Sub New(Optional onlyAktiv As Boolean? = True)
            IsAktiv = onlyAktiv
        End Sub
    End Class
End Interface
End Namespace
