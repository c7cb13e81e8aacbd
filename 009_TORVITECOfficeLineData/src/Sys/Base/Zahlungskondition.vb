' Maps payment-condition rows of the KHKZahlungskonditionen table to editable entities and exposes
' them through a service. ZahlungskonditionRepositoryBase builds a SELECT from the column list of
' a dummy entity and lets a derived class run it. It then marks every loaded ZahlungskonditionBase
' as unchanged. The repository is also the ISqlMatchingHelper that each entity asks for column
' names, maximum string lengths and the SQL form of values. Day counts are stored in the table as
' "1;n" text but held in the entities as Short. Zkd is a separate set of terms that can be linked
' to one loaded condition and unlinks itself as soon as a copied value is changed.
Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base

  ''' <summary>
  ''' Tracks changes through SetValue; the two string setters pass their input through Truncate with
  ''' the column length the repository reports for that property.
  ''' </summary>
  Public MustInherit Class ZahlungskonditionBase
    Inherits EntityWithErrorCollectionBase
    Implements IZahlungskondition

#Region "Private fields"

    Private _zahlungskondId As String
    Private _bezeichnung As String
    ''' <summary>
    ''' Day counts are kept as plain numbers here; they become "1;n" text only when the repository
    ''' produces SQL values.
    ''' </summary>
    Private _nettobedingung As Short
    Private _skontobedingung1 As Short
    Private _skontobedingung2 As Short
    Private _skontoprozent1 As Decimal
    Private _skontoprozent2 As Decimal

    ''' <summary>
    ''' List that both SetInkassoart overloads check against; it is supplied by the caller of the
    ''' constructor.
    ''' </summary>
    Private _validInkassoarten As IEnumerable(Of IInkassoart)
    ''' <summary>
    ''' The repository passed to the constructor, used for column names, maximum lengths and SQL
    ''' values.
    ''' </summary>
    Private _sqlHelper As ISqlMatchingHelper

#End Region

#Region "Konstruktoren"

    Protected Sub New(zahlungskondId As String, validInkassoarten As IEnumerable(Of IInkassoart), timestamp As Long,
                           repository As ZahlungskonditionRepositoryBase)
      ' Must be assigned first, because the ZahlungskondId setter on the next line already asks
      ' the helper for the maximum length.
      _sqlHelper = repository
      Me.ZahlungskondId = zahlungskondId
      _validInkassoarten = validInkassoarten
      Me.Timestamp = timestamp
      ' Runs after the timestamp is stored, so the ResetDirty call inside it keeps this timestamp
      ' and the entity starts unchanged but flagged as new.
      SetDefaultValues()
    End Sub

#End Region

#Region "Properties"


    Public Property ZahlungskondId As String Implements IZahlungskondition.ZahlungskondId
      Get
        Return _zahlungskondId
      End Get
      Private Set(value As String)
        SetValue(Of String)(NameOf(ZahlungskondId), _zahlungskondId, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(ZahlungskondId))))
      End Set
    End Property

    Public Property Bezeichnung As String Implements IZahlungskondition.Bezeichnung
      Get
        Return _bezeichnung
      End Get
      Set(value As String)
        SetValue(Of String)(NameOf(Bezeichnung), _bezeichnung, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Bezeichnung))))
      End Set
    End Property

    Public Property Nettobedingung As Short Implements IZahlungskondition.Nettobedingung
      Get
        Return _nettobedingung
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Nettobedingung), _nettobedingung, value)
      End Set
    End Property

    Public Property Skontobedingung1 As Short Implements IZahlungskondition.Skontobedingung1
      Get
        Return _skontobedingung1
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Skontobedingung1), _skontobedingung1, value)
      End Set
    End Property

    Public Property Skontobedingung2 As Short Implements IZahlungskondition.Skontobedingung2
      Get
        Return _skontobedingung2
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Skontobedingung2), _skontobedingung2, value)
      End Set
    End Property

    Public Property Skontoprozent1 As Decimal Implements IZahlungskondition.Skontoprozent1
      Get
        Return _skontoprozent1
      End Get
      Set(value As Decimal)
        SetValue(Of Decimal)(NameOf(Skontoprozent1), _skontoprozent1, value)
      End Set
    End Property

    Public Property Skontoprozent2 As Decimal Implements IZahlungskondition.Skontoprozent2
      Get
        Return _skontoprozent2
      End Get
      Set(value As Decimal)
        SetValue(Of Decimal)(NameOf(Skontoprozent2), _skontoprozent2, value)
      End Set
    End Property

    ''' <summary>
    ''' Supplied by derived classes; SetInkassoart overwrites the values of this object and never
    ''' replaces the object itself.
    ''' </summary>
    Public MustOverride ReadOnly Property Inkassoart As InkassoartBase
    Private ReadOnly Property IZahlungskondition_Inkassoart As IInkassoart Implements IZahlungskondition.Inkassoart
      Get
        Return Inkassoart
      End Get
    End Property

    ''' <summary>
    ''' Reads as empty when no Inkassoart object exists. Writing goes through the string lookup,
    ''' whose False result for an unknown ID is discarded, so such a value leaves the Inkassoart
    ''' unchanged.
    ''' </summary>
    Public Property InkassoartId As String
      Get
        Return If(Inkassoart IsNot Nothing, Inkassoart.InkassoartId, String.Empty)
      End Get
      Set(value As String)
        SetInkassoart(value)
      End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Clears the Inkassoart and then resets the dirty state, so the cleared values do not count as
    ''' a change.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
      SetInkassoart(String.Empty)
      ResetDirty(Timestamp)
      IsNew = True
    End Sub

    ''' <summary>
    ''' Used by the repository after loading, so the values just read count as unchanged and the
    ''' entity keeps the row's timestamp.
    ''' </summary>
    Friend Sub ResetDirty(newTimestamp As Long)
      Timestamp = newTimestamp
      ResetDirtyFlag()
    End Sub

    ''' <summary>
    ''' Resets the nested Inkassoart together with this entity, reusing the Inkassoart's own
    ''' timestamp.
    ''' </summary>
    Protected Overrides Sub ResetDirtyFlagOfSubEntities()
      If (Inkassoart IsNot Nothing) Then Inkassoart.ResetDirty(Inkassoart.Timestamp)
    End Sub

    ''' <summary>
    ''' Accepts the object only when a list entry has the same ID, ignoring case, and the same value
    ''' in all five usage flags. The values are then copied from the argument, not from the list
    ''' entry. Nothing clears the values, and a missing match returns False without touching them.
    ''' </summary>
    Public Function SetInkassoart(inkassoart As IInkassoart) As Boolean
      If inkassoart Is Nothing Then
        Me.Inkassoart.SetInkassoartValues(Nothing)
        Return True
      End If

      Dim validInkassoart = _validInkassoarten.Where(Function(item) _
        item.InkassoartId.ToUpper = inkassoart.InkassoartId.ToUpper AndAlso
        item.IsZahlungsverkehr = inkassoart.IsZahlungsverkehr AndAlso
        item.IsMahnwesen = inkassoart.IsMahnwesen AndAlso
        item.IsKreditkarte = inkassoart.IsKreditkarte AndAlso
        item.IsWeb = inkassoart.IsWeb AndAlso
        item.IsDruck = inkassoart.IsDruck).FirstOrDefault

      If validInkassoart IsNot Nothing Then
        Me.Inkassoart.SetInkassoartValues(inkassoart)
        Return True
      End If

      Return False
    End Function


    ''' <summary>
    ''' Matches by ID alone, ignoring case, and copies the list entry's values, so "ue" takes over a
    ''' stored entry "UE". Blank or Nothing clears the values, and the null check lets this run even
    ''' when no Inkassoart object exists yet.
    ''' </summary>
    Public Function SetInkassoart(inkassoartID As String) As Boolean
      If String.IsNullOrWhiteSpace(inkassoartID) Then
        If Me.Inkassoart IsNot Nothing Then Me.Inkassoart.SetInkassoartValues(Nothing)
        Return True
      End If
      Dim validInkassoart = _validInkassoarten.Where(Function(item) _
        item.InkassoartId.ToUpper = inkassoartID.ToUpper).FirstOrDefault
      If validInkassoart IsNot Nothing Then
        Inkassoart.SetInkassoartValues(validInkassoart)
        Return True
      End If

      Return False
    End Function

    ''' <summary>
    ''' Keyed by the SQL column name "Zahlungskond", not by the property name.
    ''' </summary>
    Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object)
      Dim primkeys = New Dictionary(Of String, Object) From
                     {
                       {ZahlungskonditionRepositoryBase.PRIMARYKEY_ID, ZahlungskondId}
                     }
      Return primkeys
    End Function

    ''' <summary>
    ''' Both branches return the helper's answer: the mapped column for ZahlungskondId
    ''' ("Zahlungskond") and InkassoartId ("Inkassoart"), otherwise the property name itself.
    ''' </summary>
    Protected Overrides Function GetSqlColumnName(prop As PropertyInfo) As String
      Dim fieldName = _sqlHelper.GetSqlFieldName(prop.Name)
      If Not fieldName.Equals(prop.Name) Then
        Return fieldName
      Else
        Return prop.Name
      End If
    End Function

    ''' <summary>
    ''' Copies the base field list into a new List; the repository reads this on a dummy entity to
    ''' build its column list.
    ''' </summary>
    Public Overloads Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim result As New List(Of PropertyValue)
      result.AddRange(GetAllSQlFields())

      Return result
    End Function

    Public Overloads Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim result As New List(Of PropertyValue)
      result.AddRange(GetChangedSqlFields())

      Return result
    End Function

    ''' <summary>
    ''' Delegates to the repository, so day counts leave as text: a Nettobedingung of 30 becomes
    ''' "1;30".
    ''' </summary>
    Protected Overrides Function GetSqlValue(prop As PropertyInfo) As Object
      Return _sqlHelper.GetSqlValue(Me, prop)
    End Function

#End Region


  End Class

  ''' <summary>
  ''' Every call is handed on to the repository that a derived class provides.
  ''' </summary>
  Public MustInherit Class ZahlungskonditionServiceBase
    Implements IZahlungskonditionService

#Region "Private fields"

    Protected MustOverride ReadOnly Property ZkdRepository As ZahlungskonditionRepositoryBase

#End Region

#Region "Konstruktoren"

    Protected Sub New()

    End Sub

#End Region

#Region "Methoden"

    Function GetZahlungskonditionen() As IEnumerable(Of IZahlungskondition) _
      Implements IZahlungskonditionService.GetZahlungskonditionen
      Return ZkdRepository.GetZahlungskonditionen
    End Function

    Public Function GetInkassoarten() As IEnumerable(Of IInkassoart) _
      Implements IZahlungskonditionService.GetInkassoarten
      ' Inkassoarten come from the repository's nested Inkassoart repository, not from the
      ' payment-condition table.
      Return ZkdRepository.InkassoartRepository.GetInkassoarten
    End Function

#End Region

  End Class

  Public MustInherit Class ZahlungskonditionRepositoryBase
    Implements ISqlMatchingHelper

#Region "Private fields"

    ''' <summary>
    ''' Filled on the first GetZahlungskonditionen call and reused by later calls.
    ''' </summary>
    Protected _inkassoarten As IEnumerable(Of InkassoartBase)

    Public MustOverride ReadOnly Property InkassoartRepository As InkassoartRepositoryBase
    Public Const TABLENAME As String = "KHKZahlungskonditionen"

    Protected Friend Const PRIMARYKEY_ID As String = "Zahlungskond"
    Protected Const TIMESTAMP As String = "Timestamp"

    ''' <summary>
    ''' Property name to column name and property name to maximum length, both built once in the
    ''' constructor by overridable methods.
    ''' </summary>
    Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
    Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region

#Region "Abstract Methods/Properties"

    ''' <summary>
    ''' Reads the timestamp currently stored for the entity's row; GetExceptionForInvalidTimestamp
    ''' treats 0 as a row that no longer exists.
    ''' </summary>
    Protected Friend MustOverride Function GetCurrentTimestamp([zkd] As ZahlungskonditionBase) As Long
    Protected MustOverride Function GetDummyZahlungskondition() As ZahlungskonditionBase

    Protected MustOverride Function GetZahlungskonditionList(
      selectQry As String) As IEnumerable(Of ZahlungskonditionBase)

#End Region

#Region "Konstruktoren"

    Protected Sub New()
      _sqlFieldNames = GetKHKZahlungskonditionenFieldNames()
      _sqlMaxLength = GetKHKZahlungskonditionenMaxLength()
    End Sub

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Builds the error for a failed save but does not throw it. An unchanged stored timestamp
    ''' gives the DummyErrorTimestamp text, 0 gives the already-deleted text, and any other value
    ''' gives the already-modified text.
    ''' </summary>
    Protected Function GetExceptionForInvalidTimestamp(zkd As ZahlungskonditionBase) As Exception
      Dim newTimestamp = GetCurrentTimestamp(zkd)
      Dim errMsg As String

      If newTimestamp = zkd.Timestamp Then
        errMsg = My.Resources.DummyErrorTimestamp
      ElseIf newTimestamp = 0 Then
        errMsg = My.Resources.ItemErrorSaveAlreadyDeleted
      Else
        errMsg = My.Resources.ItemErrorSaveAlreadyModified
      End If

      Return New Exception(errMsg)
    End Function

    Protected Friend Function GetZahlungskonditionen() As IEnumerable(Of ZahlungskonditionBase)
      If _inkassoarten Is Nothing Then _inkassoarten = InkassoartRepository.GetInkassoarten

      Dim result As IEnumerable(Of ZahlungskonditionBase)
      Dim sql As New Text.StringBuilder
      sql.Append(GetSelectQry)

      result = GetZahlungskonditionList(sql.ToString)

      sql = Nothing

      ' Clears the dirty state on each item, keeping its own timestamp, so property assignments
      ' made while filling the items do not count as edits.
      For Each item In result
        item.ResetDirty(item.Timestamp)
      Next

      Return result

    End Function

    ''' <summary>
    ''' Each column of a dummy entity is followed by a comma, and the timestamp column is appended
    ''' last so it closes the list. The timestamp is converted to bigint so it can be read as Long.
    ''' </summary>
    Private Function GetSelectQry() As String
      Dim fields As IEnumerable(Of PropertyValue) = GetDummyZahlungskondition().GetAllSqlFieldValues
      Dim sql As New System.Text.StringBuilder

      sql.AppendLine("SELECT")
      For Each f In fields
        sql.AppendLine("   " & f.SqlFieldName & ", ")
      Next
      sql.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
      sql.AppendLine("FROM " & TABLENAME)
      Return sql.ToString
    End Function

    ''' <summary>
    ''' Reads stored "x;n" text as n days: "1;30" gives 30. Blank text gives 0, and so does text
    ''' that does not split into exactly two parts, such as "30" or "1;2;3".
    ''' </summary>
    Protected Friend Shared Function GetZahlungsfristToTage(sageZahlungsfrist As String) As Short
      If String.IsNullOrWhiteSpace(sageZahlungsfrist) Then Return 0
      Dim res = sageZahlungsfrist.Split(";"c)
      If res.Count <> 2 Then Return 0

      Return res(1).ToInt16
    End Function

    ''' <summary>
    ''' Inverse of GetZahlungsfristToTage: 14 gives "1;14", and Nothing gives an empty string.
    ''' </summary>
    Protected Friend Shared Function GetTageToZahlungsfrist(tage As Short?) As String
      If tage Is Nothing OrElse Not tage.HasValue Then Return String.Empty

      Return "1;" & tage.Value
    End Function

    ''' <summary>
    ''' Lengths for the setters' truncation; GetMaxPropertyLength returns Nothing for any property
    ''' not listed here.
    ''' </summary>
    Protected Overridable Function GetKHKZahlungskonditionenMaxLength() As IReadOnlyDictionary(Of String, Integer)
      Return New Dictionary(Of String, Integer) From
             {
               {NameOf(Zahlungskondition.ZahlungskondId), 10},
               {NameOf(Zahlungskondition.Bezeichnung), 50},
               {NameOf(Zahlungskondition.Inkassoart), 10}
             }
    End Function

    ''' <summary>
    ''' Only properties whose column name differs from the property name are listed; GetSqlFieldName
    ''' returns every other name unchanged.
    ''' </summary>
    Protected Overridable Function GetKHKZahlungskonditionenFieldNames() As IReadOnlyDictionary(Of String, String)
      Dim map As New Dictionary(Of String, String)

      With map
        .Add(NameOf(ZahlungskonditionBase.ZahlungskondId), ZahlungskonditionRepositoryBase.PRIMARYKEY_ID)
        .Add(NameOf(ZahlungskonditionBase.InkassoartId), "Inkassoart")

      End With

      Return map
    End Function

    Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer?
      If _sqlMaxLength.ContainsKey(propertyName) Then
        Return _sqlMaxLength(propertyName)
      End If
      Return Nothing
    End Function

    ''' <summary>
    ''' Explicit interface member that routes the entities' helper calls to the Protected Friend
    ''' method.
    ''' </summary>
    Private Function ISqlMatchingHelper_GetSqlMaxLength(propertyName As String) As Integer? _
      Implements ISqlMatchingHelper.GetSqlMaxLength
      Return GetMaxPropertyLength(propertyName)
    End Function

    Protected Friend Function GetSqlFieldName(propertyName As String) As String
      If _sqlFieldNames.ContainsKey(propertyName) Then
        Return _sqlFieldNames(propertyName)
      End If
      Return propertyName
    End Function

    Private Function ISqlMatchingHelper_GetSqlFieldName(propertyName As String) As String _
      Implements ISqlMatchingHelper.GetSqlFieldName
      Return GetSqlFieldName(propertyName)
    End Function

    ''' <summary>
    ''' Turns the three day-count properties into "1;n" text, for example a Skontobedingung1 of 10
    ''' gives "1;10", the same form GetTageToZahlungsfrist writes. Every other property is returned
    ''' exactly as reflection reads it.
    ''' </summary>
    Protected Function GetSqlValue(entity As Object, prop As PropertyInfo) As Object
      Dim propName = prop.Name
      Select Case propName
        Case NameOf(Zahlungskondition.Nettobedingung),
             NameOf(Zahlungskondition.Skontobedingung1),
             NameOf(Zahlungskondition.Skontobedingung2)
          Dim tageWert = ConversionHelper.ToInt16(prop.GetValue(entity))
          Return "1;" & tageWert.ToString
        Case Else
          Return prop.GetValue(entity)

      End Select
    End Function

    Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As PropertyInfo) As Object _
      Implements ISqlMatchingHelper.GetSqlValue
      Return GetSqlValue(entity, prop)
    End Function

#End Region

  End Class

  ''' <summary>
  ''' Holds a set of payment terms that may be linked to one of the valid conditions. Linking copies
  ''' that condition's values. Afterwards, changing a copied value or the Inkassoart to something
  ''' different unlinks it, and Bezeichnung then reads "individuell" while the edited values stay.
  ''' </summary>
  Public Class Zkd
    Inherits TORVITEC.Shared.Data.EntityBase
    Implements IZkd
    Implements IDisposable

#Region "Private fields"

    Private _zahlungskondId As String
    Private _inkassoartId As String
    Private _nettobedingung As Short
    Private _skontobedingung1 As Short
    Private _skontobedingung2 As Short
    Private _skontoprozent1 As Decimal
    Private _skontoprozent2 As Decimal
    ''' <summary>
    ''' The linked condition, or Nothing when the terms are individual.
    ''' </summary>
    Private _curZkd As IZahlungskondition
    Private _curInkassoart As IInkassoart

    Private _validZahlungskonditionen As IEnumerable(Of IZahlungskondition)
    Private _validInkassoarten As IEnumerable(Of IInkassoart)

    ''' <summary>
    ''' Answers column names and SQL values for GetSqlColumnName and GetSqlValue.
    ''' </summary>
    Protected _sqlHelper As ISqlMatchingHelper

#End Region

#Region "Konstruktoren"

    Protected Friend Sub New(validZahlungskonditionen As IEnumerable(Of IZahlungskondition),
                             validInkassoarten As IEnumerable(Of IInkassoart),
                             repository As ISqlMatchingHelper)
      ' The lists must be assigned before SetDefaultValues, because it already looks up an
      ' Inkassoart.
      _validZahlungskonditionen = validZahlungskonditionen
      _validInkassoarten = validInkassoarten
      _sqlHelper = repository
      SetDefaultValues()
    End Sub

#End Region

#Region "Properties"

    Public Property ZahlungskondId As String Implements IZkd.ZahlungskondId
      Get
        Return _zahlungskondId
      End Get
      Private Set(value As String)
        SetValue(Of String)(NameOf(ZahlungskondId), _zahlungskondId, value)
      End Set
    End Property

    ''' <summary>
    ''' Derived from the linked condition rather than stored, and listed in GetIgnoredFieldList.
    ''' </summary>
    Public ReadOnly Property Bezeichnung As String Implements IZkd.Bezeichnung
      Get
        If _curZkd IsNot Nothing Then Return _curZkd.Bezeichnung
        Return "individuell"
      End Get
    End Property

    Public Property InkassoartId As String _
      Implements IZkd.InkassoartId
      Get
        Return _inkassoartId
      End Get
      Private Set(value As String)
        SetValue(Of String)(NameOf(InkassoartId), _inkassoartId, value)
      End Set
    End Property

    Public ReadOnly Property Inkassoart As IInkassoart Implements IZkd.Inkassoart
      Get
        Return _curInkassoart
      End Get
    End Property

    Public Property Nettobedingung As Short Implements IZkd.Nettobedingung
      Get
        Return _nettobedingung
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Nettobedingung), _nettobedingung, value)
        ' Example: linked to a condition with 30 days and then set to 45, this calls SetZKD with
        ' an empty ID. If no condition has an empty ID, the lookup yields Nothing, so the link and
        ' ZahlungskondId are cleared while 45 is kept.
        If _curZkd IsNot Nothing AndAlso _curZkd.Nettobedingung <> value Then SetZKD(String.Empty)
      End Set
    End Property

    Public Property Skontobedingung1 As Short Implements IZkd.Skontobedingung1
      Get
        Return _skontobedingung1
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Skontobedingung1), _skontobedingung1, value)
        If _curZkd IsNot Nothing AndAlso _curZkd.Skontobedingung1 <> value Then SetZKD(String.Empty)
      End Set
    End Property

    Public Property Skontobedingung2 As Short Implements IZkd.Skontobedingung2
      Get
        Return _skontobedingung2
      End Get
      Set(value As Short)
        SetValue(Of Short)(NameOf(Skontobedingung2), _skontobedingung2, value)
        If _curZkd IsNot Nothing AndAlso _curZkd.Skontobedingung2 <> value Then SetZKD(String.Empty)
      End Set
    End Property

    Public Property Skontoprozent1 As Decimal Implements IZkd.Skontoprozent1
      Get
        Return _skontoprozent1
      End Get
      Set(value As Decimal)
        SetValue(Of Decimal)(NameOf(Skontoprozent1), _skontoprozent1, value)
        If _curZkd IsNot Nothing AndAlso _curZkd.Skontoprozent1 <> value Then SetZKD(String.Empty)
      End Set
    End Property

    Public Property Skontoprozent2 As Decimal Implements IZkd.Skontoprozent2
      Get
        Return _skontoprozent2
      End Get
      Set(value As Decimal)
        SetValue(Of Decimal)(NameOf(Skontoprozent2), _skontoprozent2, value)
        If _curZkd IsNot Nothing AndAlso _curZkd.Skontoprozent2 <> value Then SetZKD(String.Empty)
      End Set
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' _curZkd is still Nothing here, so clearing the Inkassoart cannot trigger an unlink; the
    ''' dirty reset then makes these defaults the unchanged starting state.
    ''' </summary>
    Protected Overridable Sub SetDefaultValues()
      Timestamp = 0
      SetInkassoart(String.Empty)
      ResetDirtyFlag()

      IsNew = True
    End Sub

    Friend Sub ResetDirty()
      ResetDirtyFlag()
    End Sub


    ''' <summary>
    ''' Nothing is treated as an empty ID. The match is exact and case-sensitive, and an unknown ID
    ''' unlinks rather than raising an error.
    ''' </summary>
    Public Sub SetZKD(zahlungskondID As String) Implements IZkd.SetZKD
      If zahlungskondID Is Nothing Then zahlungskondID = String.Empty

      Dim foundZkd = _validZahlungskonditionen.Where(Function(item) _
        item.ZahlungskondId = zahlungskondID).FirstOrDefault

      SetZKD(foundZkd)

    End Sub

    ''' <summary>
    ''' _curZkd is set before the values are copied, so each setter compares equal values and does
    ''' not unlink again. Passing Nothing clears only the link and the ID, and leaves the values as
    ''' they were.
    ''' </summary>
    Public Sub SetZKD(zkd As IZahlungskondition) Implements IZkd.SetZKD

      _curZkd = zkd

      Me.ZahlungskondId = If(_curZkd IsNot Nothing, _curZkd.ZahlungskondId, String.Empty)
      If _curZkd IsNot Nothing Then
        Me.Nettobedingung = _curZkd.Nettobedingung
        Me.Skontobedingung1 = _curZkd.Skontobedingung1
        Me.Skontobedingung2 = _curZkd.Skontobedingung2
        Me.Skontoprozent1 = _curZkd.Skontoprozent1
        Me.Skontoprozent2 = _curZkd.Skontoprozent2
        SetInkassoart(_curZkd.Inkassoart)
      End If

    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match; an unknown or empty ID leaves no Inkassoart and an empty
    ''' InkassoartId.
    ''' </summary>
    Public Sub SetInkassoart(inkassoartID As String) Implements IZkd.SetInkassoart
      If inkassoartID Is Nothing Then inkassoartID = String.Empty

      Dim foundInkassoart = _validInkassoarten.Where(Function(item) _
        item.InkassoartId = inkassoartID).FirstOrDefault

      SetInkassoart(foundInkassoart)

    End Sub

    Public Sub SetInkassoart(inkassoart As IInkassoart) Implements IZkd.SetInkassoart
      _curInkassoart = inkassoart
      Me.InkassoartId = If(_curInkassoart IsNot Nothing, _curInkassoart.InkassoartId, String.Empty)
      ' Unlinks when the chosen Inkassoart differs from the linked condition's; inside SetZKD the
      ' IDs are equal, so no unlink happens there.
      If _curZkd IsNot Nothing AndAlso _curZkd.Inkassoart.InkassoartId <> Me.InkassoartId Then SetZKD(String.Empty)
    End Sub

    ''' <summary>
    ''' Same mapping rule as in ZahlungskonditionBase, here through whichever helper was passed to
    ''' the constructor.
    ''' </summary>
    Protected Overrides Function GetSqlColumnName(prop As System.Reflection.PropertyInfo) As String
      Dim fieldName = _sqlHelper.GetSqlFieldName(prop.Name)
      If Not fieldName.Equals(prop.Name) Then
        Return fieldName
      Else
        Return prop.Name
      End If
    End Function

    Protected Overrides Function GetSqlValue(prop As System.Reflection.PropertyInfo) As Object
      Return _sqlHelper.GetSqlValue(Me, prop)
    End Function

    Friend Shadows Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim result As New List(Of PropertyValue)
      result.AddRange(GetAllSQlFields())
      Return result
    End Function

    ''' <summary>
    ''' Returns all fields once anything is dirty and an empty list otherwise, so a change to a
    ''' single value yields the whole set.
    ''' </summary>
    Friend Shadows Function GetChangedSqlFieldValues() As IEnumerable(Of PropertyValue)
      Dim result As New List(Of PropertyValue)
      If IsBaseDirty Then
        result.AddRange(GetAllSQlFields())
      End If

      Return result
    End Function

    ''' <summary>
    ''' Adds the Inkassoart object and the derived Bezeichnung to the base list; InkassoartId
    ''' remains the member that carries the collection type.
    ''' </summary>
    Protected Overrides Function GetIgnoredFieldList() As List(Of String)
      Dim list = MyBase.GetIgnoredFieldList()
      list.Add(NameOf(Inkassoart))
      list.Add(NameOf(Bezeichnung))

      Return list
    End Function

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' Drops the references to both lookup lists; SetZKD and SetInkassoart query these lists, so
      ' they depend on being called before Dispose.
      If Not disposedValue Then
        _validInkassoarten = Nothing
        _validZahlungskonditionen = Nothing
      End If
      disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
    End Sub
#End Region


  End Class


End Namespace
