' Abstract repository for ledger accounts in the KHKSachkonten table, which derived classes
' complete with the actual data access, user fields and current client. To read accounts, it
' builds a SELECT from the SQL fields of a dummy account, adds a WHERE clause composed from a
' filter, passes the text to the derived GetSachkontoList(String), and marks each result clean. It
' also acts as the ISqlMatchingHelper for entities, mapping property names to column names and
' maximum lengths and converting Kontenart and Steuerklasse values to their SQL form. Both lookup
' tables are built once in the constructor.
Imports System.ComponentModel
Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Rewe.Base
Public MustInherit Class SachkontoRepositoryBase
   Implements ISqlMatchingHelper

#Region "Constants"

   Protected Const TABLENAME As String = "KHKSachkonten"
   ''' <summary>
   ''' Key column names; the field-name map below pairs them with SaKtoId and MandantId.
   ''' </summary>
   Protected Friend Const PRIMARYKEY_ID As String = "SaKto"
   Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
   Protected Const TIMESTAMP As String = "Timestamp"

#End Region 'Constants

#Region "Variablen"

   ''' <summary>
   ''' Keyed by entity property name and filled only in the constructor, so later lookups never
   ''' rebuild them.
   ''' </summary>
   Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
   Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region ' Member

#Region "Methods"

   ''' <summary>
   ''' Database access, user field definitions and the current client are left to derived classes;
   ''' the query helpers below call several of them.
   ''' </summary>
   Protected Friend MustOverride Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)
   Protected Friend MustOverride Function GetNewUserFieldCollection() As UserFieldCollectionBase
   Protected Friend MustOverride Function GetMask() As IMask
   Protected Friend MustOverride Function IsSaKtoBebucht(saKto As SachkontoBase) As Boolean
   Protected Friend MustOverride Function GetCurrentTimestamp(saKto As SachkontoBase) As Long
   Public MustOverride Function GetNextSachkontoNummer(initial As String) As String
   Protected Friend MustOverride Sub ReleaseSaKtoNummerFromCache(saKtoNummer As String)
   Protected Friend MustOverride Function ExistsSaKto(saKtoNummer As String) As Boolean
   Protected MustOverride Function GetDummySaKto() As SachkontoBase
   Protected MustOverride Function GetCurrentMandantID() As Short

   ''' <summary>
   ''' Receives the complete SQL text built by the filter overload below.
   ''' </summary>
   Protected MustOverride Function GetSachkontoList(selectQry As String) As IEnumerable(Of SachkontoBase)
   Protected Friend MustOverride Function Save(saKto As SachkontoBase) As Boolean
   Protected Friend MustOverride Function Delete(saKto As SachkontoBase) As Boolean

   ''' <summary>
   ''' The two overridable builders run here, before any derived constructor body, so overrides must
   ''' not depend on state set there.
   ''' </summary>
   Protected Sub New()
      _sqlFieldNames = GetKHKSachkontenFieldNames()
      _sqlMaxLength = GetKHKSachkontenMaxLength()

   End Sub

#Region "Exceptiosn"

   ''' <summary>
   ''' Compares the stored timestamp with the entity's timestamp. For an entity at 1500: a stored
   ''' value of 1500 means the timestamp was not the cause, so the generic message is used. A value
   ''' of 0 is reported as already deleted. Any other value, such as 1720, is reported as modified
   ''' by someone else.
   ''' </summary>
   Protected Function GetExceptionForInvalidTimestamp(saKto As SachkontoBase) As Exception
      Dim currentTS As Long = GetCurrentTimestamp(saKto)

      If currentTS = saKto.Timestamp Then
         Return New Exception(My.Resources.DummyErrorTimestamp)
      ElseIf currentTS = 0 Then
         Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
      Else
         Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
      End If

   End Function

#End Region 'Exceptiosn

#Region "Saenge lesen"

   ''' <summary>
   ''' GetWhereClause always ends with the client condition, so the WHERE keyword is never followed
   ''' by an empty clause.
   ''' </summary>
   Protected Friend Function GetSachkontoList(filter As ISachkontoService.SachkontoFilter) As IEnumerable(Of SachkontoBase)
      Dim sachkontoList As IEnumerable(Of SachkontoBase)

      Dim sql As New Text.StringBuilder
      sql.Append(GetSelectQry)
      sql.AppendLine("WHERE")
      sql.AppendLine(GetWhereClause(filter))

      sachkontoList = GetSachkontoList(sql.ToString)
      sql = Nothing

      ' Each loaded account is reset with its own timestamp, so it starts unchanged and later
      ' saves can detect concurrent edits.
      For Each saKto As SachkontoBase In sachkontoList
         saKto.ResetDirty(saKto.Timestamp)
      Next

      Return sachkontoList

   End Function

#End Region 'Saenge lesen

#End Region ' Methods

#Region "Query helpers"

   ''' <summary>
   ''' Each field gets a trailing comma, and the converted Timestamp is always the last column, so
   ''' the list stays valid. CONVERT to bigint lets SQL Server's binary timestamp be read into a
   ''' Long.
   ''' </summary>
   Private Function GetSelectQry() As String

      Dim fields As IEnumerable(Of PropertyValue) = GetDummySaKto.GetAllSqlFieldValues

      Dim sql As New Text.StringBuilder
      sql.AppendLine("SELECT ")
      For Each prop As PropertyValue In fields
         sql.AppendLine("   " & prop.SqlFieldName & ", ")
      Next
      sql.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
      sql.AppendLine("FROM KHKSachkonten")

      Return sql.ToString
   End Function


   ''' <summary>
   ''' Each active filter part is appended as its own line. The current client's condition is added
   ''' unconditionally at the end, so results never include other clients.
   ''' </summary>
   Protected Overridable Function GetWhereClause(f As ISachkontoService.SachkontoFilter) As String
      Dim whereClause As New Text.StringBuilder

      If f.SaKtoIdLikeList.Count > 0 Then
         whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.SaKtoId)), f.SaKtoIdLikeList, f.IsExcludeSaKtoIdLikeList, True))
      End If

      If f.BezeichnungLikeList.Count > 0 Then
         whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.Bezeichnung)), f.BezeichnungLikeList, f.IsExcludeBezeichnungLikeList, True))
      End If

      If f.SteuerklasseList.Count > 0 Then
         Dim steuerklasseValues As New List(Of Short)
         For Each nr As Steuerklasse In f.SteuerklasseList
            steuerklasseValues.Add(CShort(nr))
         Next
         ' ISNULL maps a NULL column to 0, so rows without a tax class are compared as 0 against
         ' the requested values.
         whereClause.AppendLine(WhereClauseHelper.GetInClause(String.Format("ISNULL({0}, {1})", GetSqlFieldName(NameOf(ISachkonto.Steuerklasse)), 0), steuerklasseValues.ToSqlString, f.IsExcludeSteuerklasseList, True))
      End If

      If f.KontenartList.Count > 0 Then
         Dim kontenArt As New List(Of String)
         For Each nr As Kontenarten In f.KontenartList
            ' Uses the same description-based mapping as GetSqlValue, so filters match the stored
            ' text.
            kontenArt.Add(GetKontenartSqlValue(nr))
         Next
         whereClause.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(ISachkonto.Kontenart)), kontenArt.ToSqlString, f.IsExcludeKontenartList, True))
      End If

      If f.DatevKtoLikeList.Count > 0 Then
         whereClause.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.DatevKto)), f.DatevKtoLikeList, f.IsExcludeDatevKtoLikeList, True))
      End If

      If f.IsDatevAutomatik.HasValue Then whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsDatevAutomatik)), f.IsDatevAutomatik.Value))
      If f.IsFavorit.HasValue Then whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsFavorit)), f.IsFavorit.Value))
      If f.IsAktiv.HasValue Then whereClause.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsAktiv)), f.IsAktiv.Value))

      If f.UserfieldValueList.Count > 0 Then
         whereClause.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition, f.UserfieldValueList))
      End If

      whereClause.AppendLine("   " & GetSqlFieldName(NameOf(ISachkonto.MandantId)) & " = " & CInt(GetCurrentMandantID))

      Return whereClause.ToString
   End Function


   ''' <summary>
   ''' Uses the enum member's Description attribute in upper case, or the member name when no
   ''' attribute is present. For example, a member described as "x" is stored as "X".
   ''' </summary>
   Protected Overridable Function GetKontenartSqlValue(value As Kontenarten) As String
      Dim attrib As DescriptionAttribute = CType(value.GetType.GetField(value.ToString).GetCustomAttribute(GetType(DescriptionAttribute), False), DescriptionAttribute)
      If attrib IsNot Nothing Then
         Return attrib.Description.ToUpper
      Else
         Return value.ToString
      End If
   End Function
   ''' <summary>
   ''' Reverse of GetKontenartSqlValue: the input is uppercased and compared with each member's SQL
   ''' value, and the first match wins. Unmatched text yields Undefined; Nothing as input would fail
   ''' at ToUpper.
   ''' </summary>
   Protected Function GetKontenartFromSqlValue(sqlValue As String) As Kontenarten
      For Each id As String In [Enum].GetNames(GetType(Kontenarten))
         Dim kontenart As Object = [Enum].Parse(GetType(Kontenarten), id)
         If sqlValue.ToUpper = GetKontenartSqlValue(DirectCast(kontenart, Kontenarten)) Then
            Return DirectCast(kontenart, Kontenarten)
         End If
      Next
      Return Kontenarten.Undefined

   End Function


   ''' <summary>
   ''' Maximum lengths for string properties; properties not listed get Nothing from
   ''' GetMaxPropertyLength.
   ''' </summary>
   Protected Overridable Function GetKHKSachkontenMaxLength() As IReadOnlyDictionary(Of String, Integer)
      Return New Dictionary(Of String, Integer) From {{NameOf(ISachkonto.SaKtoId), 20},
                                          {NameOf(ISachkonto.Bezeichnung), 90},
                                          {NameOf(ISachkonto.WKz), 3},
                                          {NameOf(ISachkonto.Kostenstelle), 20},
                                          {NameOf(ISachkonto.Kostentraeger), 20},
                                          {NameOf(ISachkonto.Verdichtungskostenart), 20},
                                          {NameOf(ISachkonto.DatevKto), 8},
                                          {NameOf(ISachkonto.UVaKennziffer), 4},
                                          {NameOf(ISachkonto.GruppeId), 10}
                                          }
   End Function
   ''' <summary>
   ''' Only properties whose column name differs are listed; GetSqlFieldName falls back to the
   ''' property name for all others.
   ''' </summary>
   Protected Overridable Function GetKHKSachkontenFieldNames() As IReadOnlyDictionary(Of String, String)
      Return New Dictionary(Of String, String) From {
                                          {NameOf(ISachkonto.SaKtoId), PRIMARYKEY_ID},
                                          {NameOf(ISachkonto.MandantId), PRIMARYKEY_MANDANT},
                                          {NameOf(ISachkonto.GruppeId), "Gruppe"},
                                          {NameOf(ISachkonto.BebuchbarBis), "Bebuchbarkeit"},
                                          {NameOf(ISachkonto.TeilnahmeKostenrechnung), "Teilnahme"},
                                          {NameOf(ISachkonto.TeilnahmeKostenplanung), "Kostenplanung"},
                                          {NameOf(ISachkonto.IsKonsolidierung), "Konsolidierung"},
                                          {NameOf(ISachkonto.IsBudgetplanung), "Budgetplanung"},
                                          {NameOf(ISachkonto.IsAkz), "Akz"},
                                          {NameOf(ISachkonto.IsDatevAutomatik), "DatevAutomatik"},
                                          {NameOf(ISachkonto.IsFavorit), "Favorit"},
                                          {NameOf(ISachkonto.IsAktiv), "Aktiv"}
                                          }

   End Function
   Protected Friend Function GetMaxPropertyLength(propertyName As String) As Integer?

      If _sqlMaxLength.ContainsKey(propertyName) Then
         Return _sqlMaxLength.Item(propertyName)
      End If
      Return Nothing

   End Function

   ''' <summary>
   ''' The interface members are private and forward to the protected ones, so entities reach them
   ''' only through ISqlMatchingHelper.
   ''' </summary>
   Private Function GetSqlMaxLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
      Return GetMaxPropertyLength(propertyName)
   End Function

   Protected Friend Function GetSqlFieldName(propertyName As String) As String
      If _sqlFieldNames.ContainsKey(propertyName) Then
         Return _sqlFieldNames.Item(propertyName)
      End If

      Return propertyName

   End Function

   Private Function ISqlMatchingHelper_GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
      Return GetSqlFieldName(propertyName)
   End Function

   ''' <summary>
   ''' Kontenart becomes its SQL text, and an Undefined Steuerklasse becomes Nothing instead of an
   ''' enum value. All other properties pass through unchanged. The Steuerklasse branch casts to
   ''' SachkontoBase, so the entity must be one.
   ''' </summary>
   Protected Overridable Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object
      Select Case prop.Name
         Case NameOf(ISachkonto.Kontenart)
            Return GetKontenartSqlValue(CType(prop.GetValue(entity), Kontenarten))
         Case NameOf(ISachkonto.Steuerklasse)
            Dim saKto As SachkontoBase = CType(entity, SachkontoBase)
            If saKto.Steuerklasse = Rewe.Entities.Steuerklasse.Undefined Then
               Return Nothing
            Else
               Return saKto.Steuerklasse
            End If

         Case Else
            Return prop.GetValue(entity)
      End Select
   End Function

   Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
      Return GetSqlValue(entity, prop)
   End Function

#End Region ' Query helpers

End Class
End Namespace
