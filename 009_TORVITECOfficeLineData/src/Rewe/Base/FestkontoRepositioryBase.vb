' Builds and runs the SELECT on KHKFestkonten, and maps property names to column names and maximum
' lengths for the Festkonto entities, which hold the repository as their ISqlMatchingHelper.
' GetFestkontoList(filter) takes the column list from a dummy entity's fields, adds a WHERE clause
' built from the filter and an ORDER BY GueltigAb descending, and hands the text to the derived
' class's query method. It then resets the dirty state of every returned entity. Derived classes
' supply the current Mandant, the timestamp lookup, the dummy entity and the query execution.
' GetSachkonto fills the X placeholders of an account pattern with a numeric code.
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions
Imports TORVITEC.OfficeLine.Data.Rewe.Entities

Namespace Rewe.Base
''' <summary>
''' Basis Class for the FestkontoRepository
''' </summary>
Public MustInherit Class FestkontoRepositioryBase

  Implements ISqlMatchingHelper

  Public Const TABLENAME As String = "KHKFestkonten"

  Protected Friend Const PRIMARYKEY_ID_TYP As String = "Typ"
  Protected Friend Const PRIMARYKEY_ID_SC As String = "Steuercode"
  Protected Friend Const PRIMARYKEY_ID_AB As String = "GueltigAb"
  Protected Friend Const PRIMARYKEY_MANDANT As String = "Mandant"
  Protected Const TIMESTAMP As String = "Timestamp"


  ''' <summary>
  ''' Get the timestamp of the festkonto
  ''' </summary>
  Protected Friend MustOverride Function GetCurrentTimestamp(ByVal festkonto As FestkontoBase) As Long
  Protected MustOverride Function GetDummyFestkonto() As FestkontoBase
  Protected MustOverride Function GetCurrentMandantID() As Short
  Protected MustOverride Function GetFestkontoList(ByVal selectQry As String) As IEnumerable(Of FestkontoBase)


  Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
  Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)


  ''' <summary>
  ''' The lookup tables are filled by overridable methods called from this constructor; an override
  ''' in a derived class runs before the derived constructor body, so it cannot rely on fields that
  ''' body sets.
  ''' </summary>
  Protected Sub New()
    _sqlFieldNames = GetKHKFestkontenFieldNames()
    _sqlMaxLength = GetKHKFestkontenMaxLength()
  End Sub

  ''' <summary>
  ''' Get Exception base on the timestamp information
  ''' </summary>
  Protected Function GetExceptionForInvalidTimestamp(ByVal festkonto As FestkontoBase) As Exception
    ' The checks run in order. Equal timestamps give the DummyErrorTimestamp message, and this
    ' applies even when both are 0. A current timestamp of 0 is reported as an already deleted
    ' row, and any other value as a row modified elsewhere.
    Dim currentTimeStamp As Long = GetCurrentTimestamp(festkonto)

    If currentTimeStamp = festkonto.Timestamp Then
      Return New Exception(My.Resources.DummyErrorTimestamp)
    ElseIf currentTimeStamp = 0 Then
      Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
    End If

    Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
  End Function

  ''' <summary>
  ''' Get filtered festkonto list
  ''' </summary>
  Protected Friend Function GetFestkontoList(ByVal filter As IFestkontoService.FestkontoFilter) As IEnumerable(Of FestkontoBase)
    Dim sql As New Text.StringBuilder
    sql.Append(GetSelectQry)

    sql.AppendLine("WHERE")
    sql.AppendLine(GetWhereClause(filter))
    sql.AppendLine("ORDER BY")
    ' Newest GueltigAb first, so the first element is the latest entry valid at the filter date;
    ' the service's single-account lookups take element 0 and rely on this order.
    sql.AppendLine(String.Format("   {0} DESC", GetSqlFieldName(FestkontoRepositioryBase.PRIMARYKEY_ID_AB)))

    Dim liste As IEnumerable(Of FestkontoBase) = GetFestkontoList(sql.ToString)
    sql = Nothing

    ' RESET
    For Each festkonto As FestkontoBase In liste
      ' Each loaded entity is reset with its own timestamp, so none of them reports changed fields
      ' right after loading.
      festkonto.ResetDirty(festkonto.Timestamp)
    Next

    Return liste
  End Function

#Region "SELECT"
  Private Function GetSelectQry() As String
    ' The dummy entity supplies the column list; every field line ends with a comma because the
    ' Timestamp column is always appended last.
    Dim values As IEnumerable(Of PropertyValue) = GetDummyFestkonto.GetAllSqlFieldValues()

    Dim sql As New Text.StringBuilder
    sql.AppendLine("SELECT ")

    For Each x As PropertyValue In values
      sql.AppendLine("   " & x.SqlFieldName & ", ")
    Next

    ' The timestamp is converted to bigint and aliased back to Timestamp, so it can be read into
    ' the entity's Long timestamp.
    sql.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")

    sql.AppendLine("FROM " & TABLENAME)
    Return sql.ToString
  End Function
#End Region

#Region "WHERE"
  ''' <summary>
  ''' Get WHERE clause from the IFestkontoService.FestkontoFilter
  ''' </summary>
  ''' <param name="f">Filter provided to the repository</param>
  ''' <returns>WHERE statement as string</returns>
  Protected Overridable Function GetWhereClause(ByVal f As IFestkontoService.FestkontoFilter) As String
    Dim sql As New Text.StringBuilder

    ' An IN clause is added only when its list has entries, so an empty TypList or
    ' SteuercodeIdList leaves that key unrestricted.
    If f.TypList.Count > 0 Then
      Dim liste As New List(Of Short)
      For Each x As FestkontoTyp In f.TypList
        liste.Add(CType(x, Short))
      Next
      sql.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(FestkontoRepositioryBase.PRIMARYKEY_ID_TYP),
                                                   liste.ToSqlString, False, True))
    End If

    If f.SteuercodeIdList.Count > 0 Then
      sql.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName(FestkontoRepositioryBase.PRIMARYKEY_ID_SC),
                                                   f.SteuercodeIdList.ToSqlString, False, True))
    End If

    ' Keeps rows whose GueltigAb is on or before the filter date. The line ends with AND to join
    ' the Mandant condition that always follows. That condition uses the raw constant name, not a
    ' mapped field name.
    sql.AppendLine(String.Format("   {0} >= {1} AND ", f.Gueltigkeit.ToSqlString, GetSqlFieldName(FestkontoRepositioryBase.PRIMARYKEY_ID_AB)))
    sql.AppendLine(String.Format("   {0} = {1}", FestkontoRepositioryBase.PRIMARYKEY_MANDANT, GetCurrentMandantID))

    Return sql.ToString
  End Function
#End Region

#Region "Gets"
  ''' <summary>
  ''' festkonto must not be Nothing because ToUpper is called on it. The pattern is upper-cased, so
  ''' a lower-case "x" also counts as a placeholder.
  ''' </summary>
  Friend Function GetSachkonto(ByVal festkonto As String, ByVal code As Short) As String
    festkonto = festkonto.ToUpper

    ' Checks go from three placeholder characters down to one, so that "XXX" is matched before the
    ' shorter tests, which it would also pass. Replace substitutes every occurrence. For example,
    ' "8xxx" with code 5 becomes "8005", and "84XX" with code 7 becomes "8407". "84XX" with code
    ' 120 fits no branch, so it yields an empty string. A pattern without X is returned
    ' upper-cased and otherwise unchanged.
    If festkonto.Contains("XXX") AndAlso code < 1000 Then
      ' 3-STELLIG
      Return festkonto.Replace("XXX", code.ToString("000"))
    ElseIf festkonto.ToString.Contains("XX") AndAlso code < 100 Then
      ' 2-STELLIG
      Return festkonto.Replace("XX", code.ToString("00"))
    ElseIf festkonto.Contains("X") AndAlso code < 10 Then
      'EINSTELLIG
      Return festkonto.Replace("X", code.ToString("0"))
    ElseIf festkonto.Contains("X") Then
      ' NOTHING FITS
      Return String.Empty
    Else
      Return festkonto
    End If

  End Function
#End Region


#Region "Max. Length / SQL Field"
  ''' <summary>
  ''' Only these two properties have a length limit; GetMaxPropertyLength returns Nothing for any
  ''' other property, and the Festkonto setters pass that result to Truncate.
  ''' </summary>
  Protected Overridable Function GetKHKFestkontenMaxLength() As IReadOnlyDictionary(Of String, Integer)
    Dim dic As New Dictionary(Of String, Integer)

    dic.Add("Bezeichnung", 40)
    dic.Add("Kto", 20)

    Return dic
  End Function

  ''' <summary>
  ''' The primary key names map to themselves and only MandantID is renamed, to "Mandant"; a
  ''' property missing from this table passes through GetSqlFieldName unchanged.
  ''' </summary>
  Protected Overridable Function GetKHKFestkontenFieldNames() As IReadOnlyDictionary(Of String, String)
    Dim dic As New Dictionary(Of String, String)

    dic.Add(PRIMARYKEY_ID_TYP, PRIMARYKEY_ID_TYP)
    dic.Add(PRIMARYKEY_ID_SC, PRIMARYKEY_ID_SC)
    dic.Add(PRIMARYKEY_ID_AB, PRIMARYKEY_ID_AB)
    dic.Add(NameOf(FestkontoBase.MandantID), PRIMARYKEY_MANDANT)
    Return dic
  End Function


  Protected Friend Overridable Function GetMaxPropertyLength(ByVal propertyName As String) As Integer?
    If _sqlMaxLength.ContainsKey(propertyName) Then
      Return _sqlMaxLength(propertyName)
    End If
    Return Nothing
  End Function
  ''' <summary>
  ''' The explicit interface members forward to the overridable Protected Friend methods, so an
  ''' override in a derived repository also applies to lookups made by the entities.
  ''' </summary>
  Private Function ISqlMatchingHelper_GetSqlMaxLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
    Return GetMaxPropertyLength(propertyName)
  End Function

  Protected Friend Overridable Function GetSqlFieldName(ByVal propertyName As String) As String
    If _sqlFieldNames.ContainsKey(propertyName) Then
      Return _sqlFieldNames(propertyName)
    End If
    Return propertyName
  End Function

  Private Function ISqlMatchingHelper_GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
    Return GetSqlFieldName(propertyName)
  End Function

  ''' <summary>
  ''' The default returns the raw property value; a derived repository can override this to convert
  ''' values before they reach SQL.
  ''' </summary>
  Protected Friend Overridable Function GetSqlValue(entity As Object, ByVal prop As Reflection.PropertyInfo) As Object
    Return prop.GetValue(entity)
  End Function

  Private Function ISqlMatchingHelper_GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
    Return GetSqlValue(entity, prop)
  End Function
#End Region

End Class
End Namespace
