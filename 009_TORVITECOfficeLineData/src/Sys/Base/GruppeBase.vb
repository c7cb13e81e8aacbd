' Base entity for one KHKGruppen row, keyed by type, group key, integer key and Mandant. String
' setters cut values to lengths from GruppeRepositoryBase's shared table before SetValue records
' the change, so a repository must exist before any setter runs. GruppeLoaded holds the key as
' last read or saved, and ResetDirty copies the current Gruppe into it while clearing dirty state.
Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class GruppeBase
   Inherits EntityWithErrorCollectionBase
   Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe

	Private _typ As TORVITEC.OfficeLine.Data.Sys.Entities.GruppenTyp
	Private _mandantId As Short
	Private _gruppeInt As Integer
	Private _gruppe As String
	''' <summary>
	''' Stored key value; differs from _gruppe after a rename until ResetDirty copies it over, and
	''' is what GetPrimaryKeyValues reports.
	''' </summary>
	Private _gruppeLoaded As String
	Private _bezeichnung As String
	Private _tag As String
	Private _memo As String
   ''' <summary>
   ''' Points at the repository's shared length table, which yields Nothing for names it does not
   ''' list, such as Memo.
   ''' </summary>
   Private _getMaxLength As Delegators.GetMaxLength

   Protected Sub New(ByVal typ As TORVITEC.OfficeLine.Data.Sys.Entities.GruppenTyp, ByVal gruppe As String, ByVal gruppeInt As Integer, ByVal mandantID As Short, ByVal timestamp As Long)
		_mandantId = mandantID
		_typ = typ
      _gruppeInt = gruppeInt
      _gruppeLoaded = gruppe
      _gruppe = gruppe
      Me.Timestamp = timestamp
      _getMaxLength = AddressOf GruppeRepositoryBase.GetMaxLenghtForProperty
      SetDefaultValues()
   End Sub

	Public ReadOnly Property Typ As TORVITEC.OfficeLine.Data.Sys.Entities.GruppenTyp Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Typ
		Get
			Return _typ
		End Get
	End Property

	Public ReadOnly Property MandantId As System.Int16 Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.MandantId
		Get
			Return _mandantId
		End Get
	End Property

	Public ReadOnly Property GruppeInt As System.Int32 Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.GruppeInt
		Get
			Return _gruppeInt
		End Get
	End Property

	Public ReadOnly Property GruppeLoaded As System.String
      Get
         Return _gruppeLoaded
      End Get
   End Property

	Public Property Gruppe As System.String Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Gruppe
		Get
			Return _gruppe
		End Get
		Set
         ' Example: the repository table gives Gruppe the limit 10, so a 12-character value
         ' reaches Truncate with 10 before SetValue.
         SetValue(NameOf(Me.Gruppe), _gruppe, value.Truncate(_getMaxLength.Invoke(NameOf(Me.Gruppe))))
      End Set
	End Property

	Public Property Bezeichnung As System.String Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Bezeichnung
		Get
			Return _bezeichnung
		End Get
		Set
         SetValue(NameOf(Me.Bezeichnung), _bezeichnung, value.Truncate(_getMaxLength.Invoke(NameOf(Me.Bezeichnung))))
      End Set
	End Property

	Public Property Tag As System.String Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Tag
		Get
			Return _tag
		End Get
		Set
         SetValue(NameOf(Me.Tag), _tag, value.Truncate(_getMaxLength.Invoke(NameOf(Me.Tag))))
      End Set
	End Property

	Public Property Memo As System.String Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Memo
		Get
			Return _memo
		End Get
		Set
         SetValue(NameOf(Me.Memo), _memo, value.Truncate(_getMaxLength.Invoke(NameOf(Me.Memo))))
      End Set
	End Property

   ''' <summary>
   ''' Runs from the constructor, so an override executes before a derived constructor body and must
   ''' not rely on its fields; the base version keeps the timestamp, clears dirty state and marks
   ''' the entity new.
   ''' </summary>
   Protected Overridable Sub SetDefaultValues()
      ResetDirty(Timestamp)
      Me.IsNew = True
   End Sub

   ''' <summary>
   ''' Called after load and after a successful save; syncing _gruppeLoaded here makes a rename part
   ''' of the key only once it is persisted.
   ''' </summary>
   Friend Sub ResetDirty(ByVal newTimestamp As Long)
      Me.Timestamp = newTimestamp
      _gruppeLoaded = _gruppe
      ResetDirtyFlag()
   End Sub

   ''' <summary>
   ''' Starts from an empty error collection so errors from an earlier attempt do not count; True
   ''' exactly when no errors remain afterwards.
   ''' </summary>
   Public Overridable Function Validate() As Boolean Implements TORVITEC.OfficeLine.Data.Sys.Entities.IGruppe.Validate
      ClearErrors()
      If Errors.Count <> 0 Then Return False
      Return True
   End Function

   Public Function GetPrimaryKeyValues() As System.Collections.Generic.IReadOnlyDictionary(Of System.String, Object)
      Dim retVal As New Dictionary(Of String, Object)
      ' GruppeLoaded, not Gruppe, so the key still finds the stored row: loaded "A", renamed to
      ' "B", the key holds "A" until ResetDirty.
      retVal.Add(GruppeRepositoryBase.PRIMARYKEY_TYP, Typ)
      retVal.Add(GruppeRepositoryBase.PRIMARYKEY_GRUPPE, GruppeLoaded)
      retVal.Add(GruppeRepositoryBase.PRIMARYKEY_GRUPPEINT, GruppeInt)
      retVal.Add(GruppeRepositoryBase.PRIMARYKEY_MANDANT, MandantId)
      Return retVal
   End Function

   Protected Overrides Function GetSqlColumnName(ByVal prop As PropertyInfo) As String
      ' Example: MandantId maps to the column Mandant; unmapped names come back unchanged.
      Dim tmp = GruppeRepositoryBase.GetSqlFieldName(prop.Name)
      If Not (tmp.Equals(prop.Name)) Then Return tmp
      Return prop.Name
   End Function

   Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim retVal As New List(Of PropertyValue)
      retVal.AddRange(MyBase.GetAllSQlFields)
      Return retVal
   End Function

   Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim retVal As New List(Of PropertyValue)
      retVal.AddRange(Me.GetChangedSqlFields)
      Return retVal
   End Function

   Protected Overrides Function GetIgnoredFieldList() As System.Collections.Generic.List(Of System.String)
      Dim retVal = MyBase.GetIgnoredFieldList
      ' The loaded key copy has no column of its own, so it is kept out of the SQL field set.
      retVal.Add(NameOf(GruppeLoaded))
      Return retVal
   End Function
End Class
End Namespace
