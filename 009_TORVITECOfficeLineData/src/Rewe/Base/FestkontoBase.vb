' Represents one KHKFestkonten row, keyed by type, Mandant, Steuercode and GueltigAb. These key
' values are fixed in the constructor and are read-only afterwards. The repository passed to the
' constructor is kept as an ISqlMatchingHelper, and the entity asks it for column names, values
' and maximum string lengths, so the string setters shorten input before SetValue records the
' change. The constructor ends with SetDefaultValues, which clears the dirty state and marks the
' entity as new. The repository calls ResetDirty again on every row it loads, so entities read
' from the database start with no changed fields.
Imports TORVITEC.Shared.Data

Namespace Rewe.Base
''' <summary>
''' Festkonto class
''' </summary>
Public MustInherit Class FestkontoBase
  Inherits EntityWithErrorCollectionBase
  Implements Entities.IFestkonto

#Region "KHKFestkonten"
  Private _typ As Entities.FestkontoTyp
  Private _steuercodeId As Short
  Private _gueltigAb As Date
  Private _mandantId As Short
  Private _bezeichnung As String
  Private _kto As String
  Private _ktoTyp As Short?
  Private _status As Short?
#End Region


  ''' <summary>
  ''' Shared with the repository that created the entity; the Bezeichnung and Kto setters need it,
  ''' so it must be set before either setter runs.
  ''' </summary>
  Protected _sqlHelper As ISqlMatchingHelper

  Protected Sub New(ByVal mandantId As Short, ByVal typ As Entities.FestkontoTyp, ByVal steuercodeId As Short, ByVal gueltigAb As Date,
                    ByVal timestamp As Long,
                    ByVal repository As FestkontoRepositioryBase)
    ' Assigned first so that an override of SetDefaultValues that sets Bezeichnung or Kto can
    ' already reach the helper.
    _sqlHelper = repository

    _typ = typ
    _steuercodeId = steuercodeId
    _gueltigAb = gueltigAb
    _mandantId = mandantId
    Me.Timestamp = timestamp

    SetDefaultValues()
  End Sub

#Region "Primary Key"
  ''' <summary>
  ''' Typ, primary key
  ''' </summary>
  Public ReadOnly Property Typ As Entities.FestkontoTyp Implements Entities.IFestkonto.Typ
    Get
      Return _typ
    End Get
  End Property
  ''' <summary>
  ''' MandantID, primary key
  ''' </summary>
  Public ReadOnly Property MandantID As Short Implements Entities.IFestkonto.MandantID
    Get
      Return _mandantId
    End Get
  End Property
  ''' <summary>
  ''' Steuercode, primary key
  ''' </summary>
  Public ReadOnly Property Steuercode As Short Implements Entities.IFestkonto.Steuercode
    Get
      Return _steuercodeId
    End Get
  End Property
  ''' <summary>
  ''' GueltigAb, primary key
  ''' </summary>
  Public ReadOnly Property GueltigAb As Date Implements Entities.IFestkonto.GueltigAb
    Get
      Return _gueltigAb
    End Get
  End Property
#End Region

#Region "Properties"
  ''' <summary>
  ''' Bezeichnung
  ''' </summary>
  Public Property Bezeichnung As String Implements Entities.IFestkonto.Bezeichnung
    Get
      Return _bezeichnung
    End Get
    Set(value As String)
      ' The value is passed through Truncate with the column length reported by the helper, which
      ' the base repository sets to 40 for Bezeichnung.
      SetValue("Bezeichnung", _bezeichnung, Extensions.StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Bezeichnung")))
    End Set
  End Property
  ''' <summary>
  ''' Konto 
  ''' </summary>
  Public Property Kto As String Implements Entities.IFestkonto.Kto
    Get
      Return _kto
    End Get
    Set(value As String)
      ' Same handling as Bezeichnung, using the helper's length for Kto, which is 20 by default.
      SetValue("Kto", _kto, Extensions.StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Kto")))
    End Set
  End Property
  ''' <summary>
  ''' KontoType
  ''' </summary>
  Public Property KtoTyp As Short? Implements Entities.IFestkonto.KtoTyp
    Get
      Return _ktoTyp
    End Get
    Set(value As Short?)
      SetValue("KtoTyp", _ktoTyp, value)
    End Set
  End Property
  ''' <summary>
  ''' Status
  ''' </summary>
  Public Property Status As Short? Implements Entities.IFestkonto.Status
    Get
      Return _status
    End Get
    Set(value As Short?)
      SetValue("Status", _status, value)
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Overridable hook that runs at the end of the constructor; an override should keep the base
  ''' call so the entity starts clean and flagged IsNew.
  ''' </summary>
  Protected Overridable Sub SetDefaultValues()
    ResetDirty(Me.Timestamp)
    Me.IsNew = True
  End Sub

  ''' <summary>
  ''' The timestamp is stored before the dirty flag is cleared; the repository passes each loaded
  ''' row's own timestamp, so the row's values stay unchanged and only its change tracking is
  ''' cleared.
  ''' </summary>
  Friend Sub ResetDirty(ByVal newTimestamp As Long)
    Me.Timestamp = newTimestamp
    ResetDirtyFlag()
  End Sub

  ''' <summary>
  ''' GetPrimaryKeyValues
  ''' </summary>
  Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
    ' Keys are column names, not property names: MandantID appears under "Mandant", which matches
    ' the repository's PRIMARYKEY_MANDANT.
    Return New Dictionary(Of String, Object) From {
       {"Typ", Typ},
       {"Steuercode", Steuercode},
       {"GueltigAb", GueltigAb},
       {"Mandant", MandantID}
      }
  End Function


#Region "Repository - GetSqlFields"
  ''' <summary>
  ''' Both branches return the same value: the helper already returns the property name itself when
  ''' no mapping exists. For example, MandantID maps to "Mandant" and Typ maps to "Typ".
  ''' </summary>
  Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
    Dim sqlColumnName As String = _sqlHelper.GetSqlFieldName(prop.Name)
    If Not sqlColumnName.Equals(prop.Name) Then Return sqlColumnName
    Return prop.Name
  End Function

  Protected Overrides Function GetSqlValue(prop As Reflection.PropertyInfo) As Object
    ' Delegates to the repository, whose default reads the property value by reflection without
    ' converting it.
    Return _sqlHelper.GetSqlValue(Me, prop)
  End Function

  Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue) Implements Entities.IFestkonto.GetAllSqlFieldValues
    Dim lst As New List(Of PropertyValue)

    ' Copies the base class result into a new list, so each caller receives a list of its own.
    lst.AddRange(GetAllSQlFields())

    Return lst
  End Function

  Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue) Implements Entities.IFestkonto.GetChangedSqlFieldValues
    Dim lst As New List(Of PropertyValue)

    ' Holds only the fields the base class reports as changed since the last ResetDirtyFlag call.
    lst.AddRange(GetChangedSqlFields())

    Return lst
  End Function

#End Region
End Class
End Namespace
