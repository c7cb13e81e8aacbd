' Base entity for a KHKSepaLsMandatVerwendung row, keyed by Id and Mandant and linked to a mandate
' by SepaMandatId. The repository passed to the constructor serves as its ISqlMatchingHelper for
' column names and maximum lengths, so each instance uses its own repository's tables. Date,
' amount and purpose text can be set only by derived classes, through SetValue for change
' tracking.
Imports System.Collections.Generic
Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class SepaMandatVerwendungBase
   Inherits EntityBase
   Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung

	Private _id As System.Int32
	Private _mandantId As System.Int16
	Private _sepaMandatId As System.Int32
	Private _lastschriftDatum As System.DateTime
	Private _lastschriftBetrag As System.Decimal
	Private _verwendungszweck As System.String
	''' <summary>
	''' Assigned in the constructor before SetDefaultValues; Verwendungszweck's setter and
	''' GetSqlColumnName both depend on it.
	''' </summary>
	Protected _sqlHelper As ISqlMatchingHelper


	Protected Sub New(ByVal id As Integer, ByVal sepaMandatId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As SepaMandatVerwendungRepositoryBase)
		_id = id
		_mandantId = mandantId
		_sepaMandatId = sepaMandatId
		Me.Timestamp = timestamp

		_sqlHelper = repository

		SetDefaultValues()
	End Sub


	Public ReadOnly Property Id As System.Int32 Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.Id
		Get
			Return _id
		End Get
	End Property

	Public ReadOnly Property MandantId As System.Int16 Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.MandantId
		Get
			Return _mandantId
		End Get
	End Property

	Public ReadOnly Property SepaMandatId As System.Int32 Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.SepaMandatId
		Get
			Return _sepaMandatId
		End Get
	End Property

	Public Property LastschriftDatum As System.DateTime Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.LastschriftDatum
		Get
			Return _lastschriftDatum
		End Get
		Protected Set
         ' Protected setter: derived classes fill loaded values; outside callers can only read.
         SetValue(NameOf(Me.LastschriftDatum), _lastschriftDatum, value)
      End Set
	End Property

	Public Property LastschriftBetrag As System.Decimal Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.LastschriftBetrag
		Get
			Return _lastschriftBetrag
		End Get
		Protected Set
         SetValue(NameOf(Me.LastschriftBetrag), _lastschriftBetrag, value)
      End Set
	End Property

	Public Property Verwendungszweck As System.String Implements TORVITEC.OfficeLine.Data.Sys.Entities.ISepaMandatVerwendung.Verwendungszweck
		Get
			Return _verwendungszweck
		End Get
		Protected Set
         ' The base repository's length table is empty, so this limit is Nothing unless a derived
         ' repository adds Verwendungszweck.
         SetValue(NameOf(Me.Verwendungszweck), _verwendungszweck, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Verwendungszweck))))
      End Set
	End Property


   ''' <summary>
   ''' Called from the constructor, so an override runs before a derived constructor body; keeps the
   ''' timestamp, clears dirty state, marks the entity new.
   ''' </summary>
   Protected Overridable Sub SetDefaultValues()
      ResetDirty(Timestamp)
      Me.IsNew = True
   End Sub

   ''' <summary>
   ''' No loaded key to sync, since Id and Mandant are read-only.
   ''' </summary>
   Friend Sub ResetDirty(ByVal newTimestamp As Long)
      Me.Timestamp = newTimestamp
      ResetDirtyFlag()
   End Sub

   Public Function GetPrimaryKeyValues() As System.Collections.Generic.IReadOnlyDictionary(Of System.String, Object)
      Dim retVal As New Dictionary(Of String, Object)
      retVal.Add(SepaMandatVerwendungRepositoryBase.PRIMARYKEY_ID, Id)
      retVal.Add(SepaMandatVerwendungRepositoryBase.PRIMARYKEY_MANDANT, MandantId)
      Return retVal
   End Function


   Protected Overrides Function GetSqlColumnName(ByVal prop As PropertyInfo) As String
      ' Example: SepaMandatId maps to MandatId and Id to ID; unmapped names come back unchanged.
      Dim tmp = _sqlHelper.GetSqlFieldName(prop.Name)
      If Not (tmp.Equals(prop.Name)) Then Return tmp
      Return prop.Name
   End Function


   Public Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)
      Return New List(Of PropertyValue)(Me.GetAllSqlFields)
   End Function

   Public Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim retVal As New List(Of PropertyValue)
      retVal.AddRange(Me.GetChangedSqlFields)
      Return retVal
   End Function
End Class
End Namespace
