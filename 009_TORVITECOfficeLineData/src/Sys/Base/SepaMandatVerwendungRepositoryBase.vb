' Base repository for KHKSepaLsMandatVerwendung that builds a SELECT from its property-to-column
' table, filters by mandate IDs and the current Mandant, and orders by mandate then usage Id.
' Running the query and reading timestamps and the Mandant are left to derived classes. Its lookup
' tables are instance fields, and it acts as the ISqlMatchingHelper that entities use for columns
' and lengths.
Imports System.Text
Imports TORVITEC.Shared.Data
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class SepaMandatVerwendungRepositoryBase
   Implements ISqlMatchingHelper

   Public Const TABLENAME As String = "KHKSepaLsMandatVerwendung"

	Protected Friend Const PRIMARYKEY_ID As String = "ID"
	Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
	Protected Const TIMESTAMP As String = "Timestamp"

   ''' <summary>
   ''' Per-instance tables, filled once in the constructor and only read afterwards.
   ''' </summary>
   Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
   Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

	Protected Friend MustOverride Function GetCurrentTimestamp(ByVal mandatVerwendung As SepaMandatVerwendungBase) As Long
	Protected Friend MustOverride Function GetCurrentMandantID() As Short

	Protected MustOverride Function GetSepaMandatVerwendungList(ByVal selectQry As String) As IEnumerable(Of SepaMandatVerwendungBase)


   Protected Sub New()
      ' Overridable calls here run before a derived constructor body, so overrides must not depend
      ' on derived fields.
      _sqlFieldNames = GetKHKSepaLsMandatVerwendungFieldNames()
      _sqlMaxLength = GetKHKSepaLsMandatVerwendungMaxLength()
   End Sub


   ''' <summary>
   ''' Equal timestamps mean the timestamp was not the cause; a stored 0 is reported as deleted, any
   ''' other value as modified.
   ''' </summary>
   Protected Function GetExceptionForInvalidTimestamp(ByVal mandatVerwendung As SepaMandatVerwendungBase) As System.Exception
      Dim retVal As System.Exception
      Dim currentTimestamp = GetCurrentTimestamp(mandatVerwendung)

      If currentTimestamp = mandatVerwendung.Timestamp Then
         retVal = New System.Exception(My.Resources.DummyErrorTimestamp)
      ElseIf currentTimestamp = 0 Then
         retVal = New System.Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
      Else
         retVal = New System.Exception(My.Resources.ItemErrorSaveAlreadyModified)
      End If

      Return retVal
   End Function

   Public Function GetSepaMandatVerwendungList(ByVal sepaMandatIdList As IEnumerable(Of Integer)) As IEnumerable(Of SepaMandatVerwendungBase)
      Dim retVal As IEnumerable(Of SepaMandatVerwendungBase)
      Dim sb As New StringBuilder

      ' GetSelectQry already ends with a line break, so Append is enough before WHERE.
      sb.Append(GetSelectQry)
      sb.AppendLine("WHERE")
      sb.AppendLine(GetWhereClause(sepaMandatIdList))
      sb.AppendLine("ORDER BY")
      ' Resolves to ORDER BY MandatId, ID.
      sb.AppendLine("   " & GetSqlFieldName(NameOf(SepaMandatVerwendung.SepaMandatId)) & ",")
      sb.AppendLine("   " & GetSqlFieldName(NameOf(SepaMandatVerwendung.Id)))

      retVal = GetSepaMandatVerwendungList(sb.ToString)

      Return retVal
   End Function


   Private Function GetSelectQry() As String
      Dim sb As New StringBuilder
      sb.AppendLine("SELECT")
      ' Columns come from the field-name table, so adding a property there adds it to the SELECT;
      ' Timestamp is last and closes the comma list.
      For Each prop In _sqlFieldNames.Keys
         sb.AppendLine("   " & _sqlFieldNames(prop) & ", ")
      Next
      sb.AppendLine("   " & "CONVERT(bigint, Timestamp) AS Timestamp")
      sb.AppendLine("FROM " & TABLENAME)
      Return sb.ToString
   End Function


   Private Function GetWhereClause(ByVal sepaMandatIdList As IEnumerable(Of Integer)) As String
      Dim sb As New StringBuilder

      ' With an empty list no IN condition is written and every row of the current Mandant is
      ' returned.
      If sepaMandatIdList.Count > 0 Then
         sb.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(NameOf(SepaMandatVerwendung.SepaMandatId)), sepaMandatIdList.ToSqlString, False, True))
      End If

      sb.AppendLine(String.Format("   {0} = {1}", PRIMARYKEY_MANDANT, GetCurrentMandantID))

      Return sb.ToString
   End Function

   ''' <summary>
   ''' Empty by default, so every length lookup yields Nothing until a derived repository adds
   ''' entries.
   ''' </summary>
   Protected Overridable Function GetKHKSepaLsMandatVerwendungMaxLength() As IReadOnlyDictionary(Of String, Integer)
      Return New Dictionary(Of String, Integer)
   End Function

   ''' <summary>
   ''' Id, MandantId and SepaMandatId are stored under different column names; the other three keep
   ''' their property names.
   ''' </summary>
   Protected Overridable Function GetKHKSepaLsMandatVerwendungFieldNames() As IReadOnlyDictionary(Of String, String)
      Dim retVal As New Dictionary(Of String, String)

		retVal.Add(NameOf(SepaMandatVerwendung.Id), PRIMARYKEY_ID)
		retVal.Add(NameOf(SepaMandatVerwendung.MandantId), PRIMARYKEY_MANDANT)
		retVal.Add(NameOf(SepaMandatVerwendung.SepaMandatId), "MandatId")
		retVal.Add(NameOf(SepaMandatVerwendung.LastschriftDatum), "LastschriftDatum")
		retVal.Add(NameOf(SepaMandatVerwendung.LastschriftBetrag), "LastschriftBetrag")
		retVal.Add(NameOf(SepaMandatVerwendung.Verwendungszweck), "Verwendungszweck")

      Return retVal
   End Function

   Protected Friend Function GetMaxPropertyLength(ByVal propertyName As String) As Integer?
      If _sqlMaxLength.ContainsKey(propertyName) Then
         Return _sqlMaxLength(propertyName)
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Interface members delegate to the Protected Friend lookups so entities and the repository get
   ''' the same answers.
   ''' </summary>
   Private Function ISqlMatchingHelper_GetSqlMaxLength(ByVal propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
      Return GetMaxPropertyLength(propertyName)
   End Function

   Protected Friend Function GetSqlFieldName(ByVal propertyName As String) As String
      If _sqlFieldNames.ContainsKey(propertyName) Then
         Return _sqlFieldNames(propertyName)
      End If
      Return propertyName
   End Function

   Private Function ISqlMatchingHelper_GetSqlFieldName(ByVal propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
      Return GetSqlFieldName(propertyName)
   End Function

   ''' <summary>
   ''' Returns the property value read by reflection, without conversion.
   ''' </summary>
   Private Function ISqlMatchingHelper_GetSqlValue(ByVal entity As Object, ByVal prop As System.Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
		Return prop.GetValue(entity)
   End Function
End Class
End Namespace
