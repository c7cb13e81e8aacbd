Imports System.ComponentModel
Imports System.Reflection
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Rewe.Base
''' <summary>
''' Service over a repository supplied by the subclass. The single-item Save and Delete wrap the
''' batch versions and throw on failure. The batch versions report each item instead of stopping at
''' the first failure.
''' </summary>
Public MustInherit Class SachkontoServiceBase
   Implements ISachkontoService

#Region "Properties"

   Protected MustOverride ReadOnly Property Repository As SachkontoRepositoryBase

#End Region ' Properties

#Region "Methods"

   Public Function GetNewSachkonto(saKtoPraefix As String) As ISachkonto Implements ISachkontoService.GetNewSachkonto
      Dim newSaKto As SachkontoBase = GetDerivedNewSachkonto(saKtoPraefix)

      ' A derived number that is blank or already stored is rejected, so callers never receive an
      ' account whose number collides with an existing row at the time of the check.
      If String.IsNullOrWhiteSpace(newSaKto.SaKtoId) OrElse Repository.ExistsSaKto(newSaKto.SaKtoId) Then
         Throw New Exception(String.Format(My.Resources.SachkontoNummerNotDeterminedError, saKtoPraefix))
      End If
      Return newSaKto
   End Function

   Protected MustOverride Function GetDerivedNewSachkonto(saKtoPraefix As String) As SachkontoBase


   Public Function GetSachkonto(saKto As String) As ISachkonto Implements ISachkontoService.GetSachkonto

      Dim saKtos As IEnumerable(Of ISachkonto)
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      ' The id is passed as a LIKE criterion, so it can match several rows. Zero rows give Nothing
      ' and more than one throws, rather than one being picked.
      filter.SaKtoIdLikeList.Add(saKto)
      saKtos = GetSachkontoList(filter)

      Select Case saKtos.Count
         Case 0
            Return Nothing
         Case 1
            Return saKtos.ElementAtOrDefault(0)
         Case Else
            Throw New Exception(My.Resources.TooManyResults)
      End Select

   End Function

   Public Function GetSachkontoList(filter As ISachkontoService.SachkontoFilter) As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkontoList
      Return Repository.GetSachkontoList(filter)
   End Function


   Public Function GetSachkonten() As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkonten
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      Return GetSachkontoList(filter)

   End Function


   Public Function GetSachkonten(saKto As IEnumerable(Of String)) As IEnumerable(Of ISachkonto) Implements ISachkontoService.GetSachkonten
      Dim filter As ISachkontoService.SachkontoFilter = ISachkontoService.SachkontoFilter.GetFilterAlle
      filter.SaKtoIdLikeList.AddRange(saKto)
      Return GetSachkontoList(filter)
   End Function


   Public Sub Save(sachkonto As ISachkonto) Implements ISachkontoService.Save
      ' An unchanged item is counted as ignored, not failed, so saving a clean entity returns
      ' without error and without touching the repository.
      Dim result As ResultInfo(Of ISachkonto) = Save({sachkonto})
      If result.CountFailed > 0 Then
         Throw New Exception(result.FailedItems.Item(sachkonto))
      End If
   End Sub
   Public Function Save(sachkontoList As IEnumerable(Of ISachkonto)) As ResultInfo(Of ISachkonto) Implements ISachkontoService.Save
      Dim result As New ResultInfo(Of ISachkonto)
      Dim saKto As SachkontoBase

      ' Per item: a foreign type fails with its type name, a clean item is ignored, and a failed
      ' validation or save fails with the entity's error summary.
      For Each item As ISachkonto In sachkontoList
         If Not TypeOf item Is SachkontoBase Then
            result.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
         ElseIf item.IsDirty Then
            saKto = CType(item, SachkontoBase)
            If saKto.Validate Then
               If Repository.Save(saKto) Then
                  ' Only new accounts release their number from the repository cache, and only
                  ' after the save succeeded. IsNew is read here, before ResetDirty runs.
                  If saKto.IsNew Then Repository.ReleaseSaKtoNummerFromCache(saKto.SaKtoId)
                  ' The entity takes the timestamp now stored for its row, so the next save is
                  ' compared against this state and not the one it was loaded with.
                  saKto.ResetDirty(Repository.GetCurrentTimestamp(saKto))
                  result.AddSuccessfulItem(saKto)

               Else
                  result.AddFailedItem(saKto, saKto.GetErrorSummary)
               End If
            Else
               result.AddFailedItem(saKto, saKto.GetErrorSummary)
            End If
         Else
            result.AddIgnoredItem(item)
         End If
      Next

      Return result

   End Function


   Public Sub Delete(sachkonto As ISachkonto) Implements ISachkontoService.Delete
      Dim result As ResultInfo(Of ISachkonto) = Delete({sachkonto})
      If result.CountFailed > 0 Then
         Throw New Exception(result.FailedItems.Item(sachkonto))
      End If
      result = Nothing

   End Sub


   ''' <summary>
   ''' Unlike Save, there is no dirty check here. Every entity of the right type is attempted if
   ''' IsDeleteAllowed, and both failure paths report the entity's error summary.
   ''' </summary>
   Public Function Delete(sachkontoList As IEnumerable(Of ISachkonto)) As ResultInfo(Of ISachkonto) Implements ISachkontoService.Delete
      Dim result As New ResultInfo(Of ISachkonto)
      Dim saKto As SachkontoBase

      For Each item As ISachkonto In sachkontoList
         If Not TypeOf item Is SachkontoBase Then
            result.AddFailedItem(item, String.Format(My.Resources.UnknownType, item.GetType.ToString))
            Continue For
         End If
         saKto = CType(item, SachkontoBase)
         If saKto.IsDeleteAllowed Then
            If Repository.Delete(saKto) Then
               result.AddSuccessfulItem(saKto)
            Else
               result.AddFailedItem(saKto, saKto.GetErrorSummary)
            End If
         Else
            result.AddFailedItem(saKto, saKto.GetErrorSummary)
         End If
      Next

      Return result

   End Function


   Public Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISachkontoService.GetMaxPropertyLength
      Return Repository.GetMaxPropertyLength(propertyName)
   End Function

   Public Function GetSachkontoMask() As IMask Implements ISachkontoService.GetSachkontoMask
      Return Repository.GetMask
   End Function


   Public Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements ISachkontoService.GetUserfieldDefinition
      Return Repository.GetUserFieldDefinition
   End Function


#End Region ' Methods

End Class


''' <summary>
''' Maps ISachkonto properties to KHKSachkonten columns and length limits, and builds the SELECT and
''' WHERE text from a filter. Reading, writing and numbering are left to subclasses.
''' </summary>
Public MustInherit Class SachkontoRepositoryBase
   Implements ISqlMatchingHelper

#Region "Constants"

   Protected Const TABLENAME As String = "KHKSachkonten"
   Protected Friend Const PRIMARYKEY_ID As String = "SaKto"
   Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
   Protected Const TIMESTAMP As String = "Timestamp"

#End Region 'Constants

#Region "Variablen"

   Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
   Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region ' Member

#Region "Methods"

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

   Protected MustOverride Function GetSachkontoList(selectQry As String) As IEnumerable(Of SachkontoBase)
   Protected Friend MustOverride Function Save(saKto As SachkontoBase) As Boolean
   Protected Friend MustOverride Function Delete(saKto As SachkontoBase) As Boolean

   ''' <summary>
   ''' These overridable calls run from the base constructor, so an override executes before the
   ''' derived constructor body and must not rely on derived fields.
   ''' </summary>
   Protected Sub New()
      _sqlFieldNames = GetKHKSachkontenFieldNames()
      _sqlMaxLength = GetKHKSachkontenMaxLength()

   End Sub

#Region "Exceptiosn"

   ''' <summary>
   ''' Classifies a failed save by the timestamp now stored. Equal means no concurrent change. Zero
   ''' means the row no longer exists. Anything else means another change was saved in between.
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
   ''' The WHERE keyword is always emitted because GetWhereClause always ends with the Mandant
   ''' condition, even for an empty filter.
   ''' </summary>
   Protected Friend Function GetSachkontoList(filter As ISachkontoService.SachkontoFilter) As IEnumerable(Of SachkontoBase)
      Dim sachkontoList As IEnumerable(Of SachkontoBase)

      Dim bob As New Text.StringBuilder
      bob.Append(GetSelectQry)
      bob.AppendLine("WHERE")
      bob.AppendLine(GetWhereClause(filter))

      sachkontoList = GetSachkontoList(bob.ToString)
      bob = Nothing

      ' Loaded entities take their own timestamp and lose the dirty flag, so values set while
      ' loading are not treated as edits and Save ignores them until they change.
      For Each saKto As SachkontoBase In sachkontoList
         saKto.ResetDirty(saKto.Timestamp)
      Next

      Return sachkontoList

   End Function

#End Region 'Saenge lesen

#End Region ' Methods

#Region "Query helpers"

   Private Function GetSelectQry() As String

      ' Column names come from a dummy entity's SQL fields. Every line ends with a comma because
      ' the Timestamp column is always appended last.
      Dim fields As IEnumerable(Of PropertyValue) = GetDummySaKto.GetAllSqlFieldValues

      Dim bob As New Text.StringBuilder
      bob.AppendLine("SELECT ")
      For Each prop As PropertyValue In fields
         bob.AppendLine("   " & prop.SqlFieldName & ", ")
      Next
      ' Timestamp is converted so it reads as a 64-bit number matching the Long timestamp held by
      ' the entity.
      bob.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
      bob.AppendLine("FROM KHKSachkonten")

      Return bob.ToString
   End Function


   ''' <summary>
   ''' The Mandant condition is added last and unconditionally, so results stay within the current
   ''' Mandant. It carries no connective of its own, so it must remain the final line.
   ''' </summary>
   Protected Overridable Function GetWhereClause(f As ISachkontoService.SachkontoFilter) As String
      Dim bob As New Text.StringBuilder

      If f.SaKtoIdLikeList.Count > 0 Then
         bob.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.SaKtoId)), f.SaKtoIdLikeList, f.IsExcludeSaKtoIdLikeList, True))
      End If

      If f.BezeichnungLikeList.Count > 0 Then
         bob.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.Bezeichnung)), f.BezeichnungLikeList, f.IsExcludeBezeichnungLikeList, True))
      End If

      If f.SteuerklasseList.Count > 0 Then
         Dim steuerklasseValues As New List(Of Short)
         For Each nr As Steuerklasse In f.SteuerklasseList
            steuerklasseValues.Add(CShort(nr))
         Next
         ' Rows with a NULL tax class are compared as 0, so putting 0 in the list also matches
         ' accounts with no stored class.
         bob.AppendLine(WhereClauseHelper.GetInClause(String.Format("ISNULL({0}, {1})", GetSqlFieldName(NameOf(ISachkonto.Steuerklasse)), 0), steuerklasseValues.ToSqlString, f.IsExcludeSteuerklasseList, True))
      End If

      If f.KontenartList.Count > 0 Then
         Dim kontenArt As New List(Of String)
         For Each nr As Kontenarten In f.KontenartList
            ' Account types are compared by their SQL code, the same text GetSqlValue writes.
            kontenArt.Add(GetKontenartSqlValue(nr))
         Next
         bob.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(ISachkonto.Kontenart)), kontenArt.ToSqlString, f.IsExcludeKontenartList, True))
      End If

      If f.DatevKtoLikeList.Count > 0 Then
         bob.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName(NameOf(ISachkonto.DatevKto)), f.DatevKtoLikeList, f.IsExcludeDatevKtoLikeList, True))
      End If

      If f.IsDatevAutomatik.HasValue Then bob.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsDatevAutomatik)), f.IsDatevAutomatik.Value))
      If f.IsFavorit.HasValue Then bob.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsFavorit)), f.IsFavorit.Value))
      If f.IsAktiv.HasValue Then bob.AppendLine(WhereClauseHelper.GetKHKBooleanClause(GetSqlFieldName(NameOf(ISachkonto.IsAktiv)), f.IsAktiv.Value))

      If f.UserfieldValueList.Count > 0 Then
         bob.AppendLine(WhereClauseHelper.GetUserFieldClause(GetUserFieldDefinition, f.UserfieldValueList))
      End If

      bob.AppendLine("   " & GetSqlFieldName(NameOf(ISachkonto.MandantId)) & " = " & CInt(GetCurrentMandantID))

      Return bob.ToString
   End Function


   ''' <summary>
   ''' The SQL code is the Description attribute in upper case, e.g. Description "abc" gives "ABC".
   ''' A member without the attribute uses its enum name unchanged.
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
   ''' The stored value is upper-cased before comparison. Anything that matches no member's SQL code
   ''' becomes Undefined instead of throwing.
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
   ''' Properties not listed here have no limit: GetMaxPropertyLength returns Nothing for them.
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
   ''' Properties not listed here map to a column of the same name through the fallback in
   ''' GetSqlFieldName.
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
   ''' These interface members delegate to the repository's own lookups, so entities holding an
   ''' ISqlMatchingHelper see the same names, lengths and values.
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
   ''' Kontenart is written as its SQL code and an Undefined Steuerklasse as NULL. Every other
   ''' property is written as its raw value.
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
