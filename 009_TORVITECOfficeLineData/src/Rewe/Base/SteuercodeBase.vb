' Abstract tax-code entity whose setters record changes through the base class's SetValue. Before
' storing, string setters pass the value through Truncate with the maximum length looked up from
' the repository. The repository, held as an ISqlMatchingHelper, also supplies column names and
' SQL values when the entity is persisted. After construction the entity has no recorded changes
' but is flagged as new.
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Rewe.Base
Public MustInherit Class SteuercodeBase
   Inherits EntityWithErrorCollectionBase
   Implements ISteuercode

#Region "Variablen"

   ''' <summary>
   ''' Set only in the constructor; it is the sole primary key value.
   ''' </summary>
   Private _steuercodeId As Short
   Private _land As String
   Private _bezeichnung As String
   Private _steuertyp As Short?
   Private _steuerberechnung As Short?
   Private _steuerattribut As Short?
   Private _steuersatz As Decimal?
   Private _gueltigAb As Date?
   Private _altBuchenAuf As Short?
   Private _altBuchenVariante As Short?
   Private _uVaUStUmsatz As String
   Private _uVaUStSteuer As String
   Private _uVaVStUmsatz As String
   Private _uVaVStSteuer As String
   Private _lieferschwelle As Boolean
   Private _zM As Short
   Private _sonderfunktion As Short?
   Private _sortierung As Short?
   Private _moss As Short

   ''' <summary>
   ''' Every string setter and both SQL overrides call this, so it must be assigned before any of
   ''' them run.
   ''' </summary>
   Protected _sqlHelper As ISqlMatchingHelper


#End Region ' Member

#Region "New"

   ''' <summary>
   ''' Order matters: the helper is set first because SetDefaultValues overrides may use setters
   ''' that need it, and the timestamp before SetDefaultValues because that method resets dirty
   ''' state with it.
   ''' </summary>
   Public Sub New(steuercodeId As Short, timestamp As Long, repository As SteuercodeRepositoryBase)
      _sqlHelper = repository
      _steuercodeId = steuercodeId
      MyBase.Timestamp = timestamp
      SetDefaultValues()
   End Sub

#End Region 'New

#Region "Properties"
   Public ReadOnly Property SteuercodeId As Short Implements ISteuercode.SteuercodeId
      Get
         Return _steuercodeId
      End Get
   End Property

   Public Property Land As String Implements ISteuercode.Land
      Get
         Return _land
      End Get
      Set(value As String)
         ' The maximum length for Land is read from the repository on every set; other string
         ' properties follow the same pattern with their own names.
         SetValue(NameOf(ISteuercode.Land), _land, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.Land))))
      End Set
   End Property

   Public Property Bezeichnung As String Implements ISteuercode.Bezeichnung
      Get
         Return _bezeichnung
      End Get
      Set(value As String)
         SetValue(NameOf(ISteuercode.Bezeichnung), _bezeichnung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.Bezeichnung))))
      End Set
   End Property

   Public Property Steuertyp As Short? Implements ISteuercode.Steuertyp
      Get
         Return _steuertyp
      End Get
      Set(value As Short?)
         ' Numeric, date and boolean setters pass the value to SetValue unchanged.
         SetValue(NameOf(ISteuercode.Steuertyp), _steuertyp, value)
      End Set
   End Property

   Public Property Steuerberechnung As Short? Implements ISteuercode.Steuerberechnung
      Get
         Return _steuerberechnung
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.Steuerberechnung), _steuerberechnung, value)
      End Set
   End Property

   Public Property Steuerattribut As Short? Implements ISteuercode.Steuerattribut
      Get
         Return _steuerattribut
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.Steuerattribut), _steuerattribut, value)
      End Set
   End Property

   Public Property Steuersatz As Decimal? Implements ISteuercode.Steuersatz
      Get
         Return _steuersatz
      End Get
      Set(value As Decimal?)
         SetValue(NameOf(ISteuercode.Steuersatz), _steuersatz, value)
      End Set
   End Property

   Public Property GueltigAb As Date? Implements ISteuercode.GueltigAb
      Get
         Return _gueltigAb
      End Get
      Set(value As Date?)
         SetValue(NameOf(ISteuercode.GueltigAb), _gueltigAb, value)
      End Set
   End Property

   Public Property AltBuchenAuf As Short? Implements ISteuercode.AltBuchenAuf
      Get
         Return _altBuchenAuf
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.AltBuchenAuf), _altBuchenAuf, value)
      End Set
   End Property

   Public Property AltBuchenVariante As Short? Implements ISteuercode.AltBuchenVariante
      Get
         Return _altBuchenVariante
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.AltBuchenVariante), _altBuchenVariante, value)
      End Set
   End Property

   Public Property UVaUStUmsatz As String Implements ISteuercode.UVaUStUmsatz
      Get
         Return _uVaUStUmsatz
      End Get
      Set(value As String)
         SetValue(NameOf(ISteuercode.UVaUStUmsatz), _uVaUStUmsatz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.UVaUStUmsatz))))
      End Set
   End Property

   Public Property UVaUStSteuer As String Implements ISteuercode.UVaUStSteuer
      Get
         Return _uVaUStSteuer
      End Get
      Set(value As String)
         SetValue(NameOf(ISteuercode.UVaUStSteuer), _uVaUStSteuer, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.UVaUStSteuer))))
      End Set
   End Property

   Public Property UVaVStUmsatz As String Implements ISteuercode.UVaVStUmsatz
      Get
         Return _uVaVStUmsatz
      End Get
      Set(value As String)
         SetValue(NameOf(ISteuercode.UVaVStUmsatz), _uVaVStUmsatz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.UVaVStUmsatz))))
      End Set
   End Property

   Public Property UVaVStSteuer As String Implements ISteuercode.UVaVStSteuer
      Get
         Return _uVaVStSteuer
      End Get
      Set(value As String)
         SetValue(NameOf(ISteuercode.UVaVStSteuer), _uVaVStSteuer, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ISteuercode.UVaVStSteuer))))
      End Set
   End Property

   Public Property Lieferschwelle As Boolean Implements ISteuercode.Lieferschwelle
      Get
         Return _lieferschwelle
      End Get
      Set(value As Boolean)
         SetValue(NameOf(ISteuercode.Lieferschwelle), _lieferschwelle, value)
      End Set
   End Property

   Public Property ZM As Short Implements ISteuercode.ZM
      Get
         Return _zM
      End Get
      Set(value As Short)
         SetValue(NameOf(ISteuercode.ZM), _zM, value)
      End Set
   End Property

   Public Property Sonderfunktion As Short? Implements ISteuercode.Sonderfunktion
      Get
         Return _sonderfunktion
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.Sonderfunktion), _sonderfunktion, value)
      End Set
   End Property

   Public Property Sortierung As Short? Implements ISteuercode.Sortierung
      Get
         Return _sortierung
      End Get
      Set(value As Short?)
         SetValue(NameOf(ISteuercode.Sortierung), _sortierung, value)
      End Set
   End Property

   Public Property Moss As Short Implements ISteuercode.Moss
      Get
         Return _moss
      End Get
      Set(value As Short)
         SetValue(NameOf(ISteuercode.Moss), _moss, value)
      End Set
   End Property

#End Region ' Properties

#Region "Methods"

   ''' <summary>
   ''' Runs from the constructor: it clears change tracking at the constructor's timestamp, then
   ''' marks the entity as new so it is not treated as an existing row.
   ''' </summary>
   Protected Overridable Sub SetDefaultValues()
      ResetDirty(Timestamp)
      IsNew = True
   End Sub

   ''' <summary>
   ''' Friend so code in this assembly can mark an entity clean under a new timestamp, for example
   ''' after loading or saving.
   ''' </summary>
   Friend Sub ResetDirty(newTimestamp As Long)
      MyBase.Timestamp = newTimestamp
      ResetDirtyFlag()
   End Sub

   ''' <summary>
   ''' A single-column key named Steuercode, whose value is SteuercodeId.
   ''' </summary>
   Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements IEntity.GetPrimaryKeyValues
      Return New Dictionary(Of String, Object) From {{"Steuercode", SteuercodeId}}
   End Function

   ''' <summary>
   ''' Uses the helper's mapped column name when it differs from the property name, otherwise the
   ''' property name itself.
   ''' </summary>
   Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
      Dim sqlName As String = _sqlHelper.GetSqlFieldName(prop.Name)
      If Not sqlName.Equals(prop.Name) Then
         Return sqlName
      End If
      Return prop.Name

   End Function

   ''' <summary>
   ''' Value conversion is left entirely to the repository's helper.
   ''' </summary>
   Protected Overrides Function GetSqlValue(prop As Reflection.PropertyInfo) As Object
      Return _sqlHelper.GetSqlValue(Me, prop)
   End Function
   ''' <summary>
   ''' The base class's fields are copied into a new list, so callers get their own collection.
   ''' </summary>
   Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetAllSqlFieldValues

      Dim result As New List(Of PropertyValue)
      result.AddRange(MyBase.GetAllSQlFields)

      Return result

   End Function

   ''' <summary>
   ''' Same as above, but limited to the fields the base class reports as changed.
   ''' </summary>
   Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements IEntity.GetChangedSqlFieldValues

      Dim result As New List(Of PropertyValue)
      result.AddRange(Me.GetChangedSqlFields)
      Return result

   End Function


#End Region ' Methods

End Class
End Namespace
