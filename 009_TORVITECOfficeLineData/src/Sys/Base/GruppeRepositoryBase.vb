' Base repository for KHKGruppen that builds the SELECT from a dummy entity's SQL fields plus a
' per-type WHERE clause, leaving execution, saving, deleting and timestamp reads to derived
' classes. The column-name and max-length tables are shared fields filled by the instance
' constructor, so the most recently constructed repository's tables serve every GruppeBase lookup.
' Loaded items are reset to a clean state before being returned.
Imports System.Text
Imports TORVITEC.Shared.Data
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports System.Collections.Generic

Namespace Sys.Base
Public MustInherit Class GruppeRepositoryBase
   Public Const TABLENAME As String = "KHKGruppen"

   Protected Friend Const PRIMARYKEY_TYP As String = "Typ"
   Protected Friend Const PRIMARYKEY_GRUPPE As String = "Gruppe"
   Protected Friend Const PRIMARYKEY_GRUPPEINT As String = "GruppeInt"
   Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"

   Protected Const TIMESTAMP As String = "Timestamp"

   ''' <summary>
   ''' Shared across instances and read by the shared lookups below, which need a repository to have
   ''' been constructed first.
   ''' </summary>
   Private Shared _sqlFieldNames As IReadOnlyDictionary(Of String, String)
   Private Shared _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

   Protected Friend MustOverride Function GetCurrentTimestamp(ByVal gruppe As GruppeBase) As Long
   Protected MustOverride Function GetDummyGruppe() As GruppeBase
   Protected Friend MustOverride Function GetCurrentMandantID() As Short

   Protected MustOverride Function GetGruppeList(ByVal selectQry As String) As IEnumerable(Of GruppeBase)

   Protected Friend MustOverride Function Save(ByVal gruppe As GruppeBase) As Boolean
   Protected Friend MustOverride Function IsDeleteAllowed(ByVal gruppe As GruppeBase, ByRef outMsg As String) As Boolean
   Protected Friend MustOverride Function Delete(ByVal gruppe As GruppeBase) As Boolean


   Protected Sub New()
      ' Overridable calls here run before a derived constructor body, so overrides must not depend
      ' on derived fields.
      _sqlFieldNames = GetKHKGruppenFieldNames()
      _sqlMaxLength = GetKHKGruppenMaxLength()
   End Sub


   ''' <summary>
   ''' Rereads the stored timestamp: equal means the timestamp was not the cause, 0 is reported as
   ''' deleted, anything else as modified. Example: entity 500, stored 512 gives the
   ''' already-modified message.
   ''' </summary>
   Protected Function GetExceptionForInvalidTimestamp(ByVal gruppe As GruppeBase) As System.Exception
      Dim retVal As System.Exception
      Dim currentTimestamp = GetCurrentTimestamp(gruppe)

      If currentTimestamp = gruppe.Timestamp Then
         retVal = New System.Exception(My.Resources.DummyErrorTimestamp)
      ElseIf currentTimestamp = 0 Then
         retVal = New System.Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
      Else
         retVal = New System.Exception(My.Resources.ItemErrorSaveAlreadyModified)
      End If

      Return retVal
   End Function


   Friend Function GetGruppeList(ByVal typ As Integer) As IEnumerable(Of GruppeBase)
      Dim retVal As IEnumerable(Of GruppeBase)
      Dim sb As New StringBuilder

      sb.AppendLine(GetSelectQry)
      sb.AppendLine("WHERE")
      sb.AppendLine(GetWhereClause(typ))

      retVal = GetGruppeList(sb.ToString)

      ' Marks each loaded entity clean and copies its Gruppe into GruppeLoaded, keeping the
      ' timestamp it was read with.
      For Each item In retVal
         item.ResetDirty(item.Timestamp)
      Next

      Return retVal
   End Function


   Private Function GetSelectQry() As String
      Dim fieldValues = GetDummyGruppe.GetAllSqlFieldValues
      Dim sb As New StringBuilder

      sb.AppendLine("SELECT")
      For Each item In fieldValues
         ' Every column gets a trailing comma; the Timestamp column appended last closes the list.
         sb.AppendLine("   " & item.SqlFieldName & ", ")
      Next
      ' Converted to bigint so it reads into the entity's Long Timestamp.
      sb.AppendLine("   " & "CONVERT(bigint, " & TIMESTAMP & ") AS " & TIMESTAMP)
      sb.AppendLine("FROM " & TABLENAME)

      Return sb.ToString
   End Function


   Private Function GetWhereClause(ByVal typ As Integer) As String
      Dim sb As New StringBuilder

      ' typ is an Integer formatted straight into the text; the trailing AND joins the Mandant
      ' condition.
      sb.AppendLine(String.Format("   {0} = {1} AND ", PRIMARYKEY_TYP, typ))

      Select Case typ
         ' The type numbers listed here are read with Mandant 0; any unlisted type falls to Case
         ' Else and gets the current Mandant id.
         Case GruppenTyp.Sprachen, 3, GruppenTyp.Anreden, 5, GruppenTyp.Laenderkennzeichen, 31,
              GruppenTyp.Buchungskreise, 10001, 10002, 10009, 10010, 10011, 10021,
              10031, 10044, 10045, 10046,
              40002, 40020, 40021, 40022, 40023, 40024, 40025, 40050
            sb.AppendLine(String.Format("   {0} = {1}", PRIMARYKEY_MANDANT, 0))
         Case Else
            sb.AppendLine(String.Format("   {0} = {1}", PRIMARYKEY_MANDANT, GetCurrentMandantID()))
      End Select

      Return sb.ToString
   End Function


   ''' <summary>
   ''' Properties without an entry, such as Memo, get Nothing from the lookups.
   ''' </summary>
   Protected Overridable Function GetKHKGruppenMaxLength() As IReadOnlyDictionary(Of String, Integer)
      Dim retVal As New Dictionary(Of String, Integer)

      retVal.Add(PRIMARYKEY_GRUPPE, 10)
      retVal.Add(NameOf(GruppeBase.Bezeichnung), 50)
      retVal.Add(NameOf(GruppeBase.Tag), 50)

      Return retVal
   End Function


   Protected Overridable Function GetKHKGruppenFieldNames() As IReadOnlyDictionary(Of String, String)
      Dim retVal As New Dictionary(Of String, String)

      ' Only MandantId is renamed; every other property name is used as its own column name.
      retVal.Add(NameOf(GruppeBase.MandantId), PRIMARYKEY_MANDANT)

      Return retVal
   End Function


   Protected Friend Function GetMaxPropertyLength(ByVal propertyName As String) As Integer?
      Return GetMaxLenghtForProperty(propertyName)
   End Function

   Protected Friend Shared Function GetMaxLenghtForProperty(ByVal propertyName As String) As Integer?
      Dim retVal As Integer?

      If _sqlMaxLength.ContainsKey(propertyName) Then
         retVal = _sqlMaxLength(propertyName)
      End If

      Return retVal
   End Function

   Protected Friend Shared Function GetSqlFieldName(ByVal propertyName As String) As String
      If _sqlFieldNames.ContainsKey(propertyName) Then Return _sqlFieldNames(propertyName)
      Return propertyName
   End Function

End Class
End Namespace
