' Reads tax codes from the KHKSteuertabelle table and maps entity property names to SQL column
' names and maximum lengths through ISqlMatchingHelper. The SELECT list comes from the field list
' of a dummy entity, followed by the row timestamp converted to bigint. GetWhereClause then
' appends conditions built from the filter. A derived class runs the finished query and creates
' the entities. Each loaded entity has its dirty state reset, so it counts as unchanged. The file
' also declares SavedStatus, a value type that holds the counters and error messages of a save
' run.
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.Extensions

Namespace Rewe.Base

    Public MustInherit Class SteuercodeRepositoryBase
        Implements ISqlMatchingHelper

#Region " Fields "

        ''' <summary>
        ''' Table that both the SELECT and the derived repositories work on.
        ''' </summary>
        Public Const TABLENAME As String = "KHKSteuertabelle"
        ''' <summary>
        ''' Column name that the property SteuercodeId is mapped to in
        ''' GetKHKSteuertabelleFieldNames.
        ''' </summary>
        Protected Friend Const PRIMARYKEY_ID As String = "Steuercode"

        Protected Const TIMESTAMP As String = "Timestamp"

        ''' <summary>
        ''' Property name to column name. Properties with no entry fall back to their own name in
        ''' GetSqlFieldName.
        ''' </summary>
        Private _sqlFieldNames As IReadOnlyDictionary(Of String, String)
        ''' <summary>
        ''' Property name to maximum column length. Properties with no entry get Nothing from
        ''' GetMaxPropertyLength.
        ''' </summary>
        Private _sqlMaxLength As IReadOnlyDictionary(Of String, Integer)

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Both dictionaries are filled through overridable methods during base construction.
        ''' Overrides therefore run before a derived class's own constructor body and must not
        ''' depend on state set there.
        ''' </summary>
        Protected Sub New()
            _sqlFieldNames = GetKHKSteuertabelleFieldNames()
            _sqlMaxLength = GetKHKSteuertabelleMaxLength()
        End Sub


#End Region

#Region " Timestamp "

        Protected Friend MustOverride Function GetCurrentTimestamp(sc As SteuercodeBase) As Long

        ''' <summary>
        ''' Builds the error raised after a failed save by comparing the entity's timestamp with the
        ''' one currently stored. Equal values give the dummy timestamp error, 0 is reported as
        ''' already deleted, and any other value as already modified. For example, entity 100 and
        ''' database 105 gives the "modified" message.
        ''' </summary>
        Protected Function GetExceptionForInvalidTimestamp(sc As SteuercodeBase) As Exception
            Dim curTs = GetCurrentTimestamp(sc)
            If curTs = sc.Timestamp Then
                Return New Exception(My.Resources.DummyErrorTimestamp)
            ElseIf curTs = 0 Then
                Return New Exception(My.Resources.ItemErrorSaveAlreadyDeleted)
            Else
                Return New Exception(My.Resources.ItemErrorSaveAlreadyModified)
            End If
        End Function

#End Region

#Region " GetSteuercodeList "

        Protected MustOverride Function GetDummySteuercode() As SteuercodeBase

        ''' <summary>
        ''' Composes SELECT, WHERE and the filter clause, then passes the text to the derived
        ''' overload that runs it.
        ''' </summary>
        Protected Friend Function GetSteuercodeList(filter As ISteuercodeService.SteuercodeFilter) As IEnumerable(Of SteuercodeBase)
            Dim sql As New Text.StringBuilder
            sql.Append(GetSelectQry())
            ' The keyword is always safe to emit, because GetWhereClause always ends with the term
            ' 1 = 1.
            sql.AppendLine("WHERE")
            sql.AppendLine(GetWhereClause(filter))

            Dim itemList = GetSteuercodeList(sql.ToString)
            For Each s In itemList
                ' Calls ResetDirty with the item's own timestamp, so freshly loaded items start
                ' clean.
                s.ResetDirty(s.Timestamp)
            Next

            Return itemList
        End Function

        Private Function GetSelectQry() As String
            ' The column list follows the entity's SQL field values. Adding a mapped property to
            ' the entity therefore adds it to the query.
            Dim fieldList = GetDummySteuercode().GetAllSqlFieldValues

            Dim sql As New Text.StringBuilder
            sql.AppendLine("SELECT ")
            For Each field In fieldList
                ' Every field is followed by a comma. The Timestamp column below closes the list,
                ' so no trailing comma is left.
                sql.AppendLine("   " & field.SqlFieldName & ", ")

            Next
            ' Converting the SQL Server rowversion to bigint lets it be read into the Long
            ' Timestamp property.
            sql.AppendLine("   CONVERT(bigint, Timestamp) AS Timestamp")
            sql.AppendLine("FROM KHKSteuertabelle")
            Return sql.ToString
        End Function

        Protected MustOverride Function GetSteuercodeList(selectQry As String) As IEnumerable(Of SteuercodeBase)

        ''' <summary>
        ''' Each filter list that is not empty adds an IN or LIKE clause on its mapped column, with
        ''' its exclude flag. If every list is empty, only 1 = 1 remains, which matches all rows.
        ''' </summary>
        Protected Overridable Function GetWhereClause(f As ISteuercodeService.SteuercodeFilter) As String
            Dim sql As New Text.StringBuilder
            If f.SteuercodeIdList.Count > 0 Then
                ' GetSqlFieldName turns SteuercodeId into the column Steuercode. Land and
                ' Bezeichnung have no mapping and keep their own names.
                sql.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("SteuercodeId"), f.SteuercodeIdList.ToSqlString, f.IsExcludedSteuercodeIdList, True))
            End If
            If f.LandList.Count > 0 Then
                sql.AppendLine(WhereClauseHelper.GetInClause(GetSqlFieldName("Land"), f.LandList.ToSqlString, f.IsExcludedLandList, True))
            End If
            If f.BezeichnungLikeList.Count > 0 Then
                sql.AppendLine(WhereClauseHelper.GetLikeClause(GetSqlFieldName("Bezeichnung"), f.BezeichnungLikeList, f.IsExcludedBezeichnungLikeList, True))
            End If

            sql.AppendLine("   1 = 1")

            Return sql.ToString
        End Function

#End Region

#Region " ISqlMatchingHelper "

        ''' <summary>
        ''' Only these five properties get a length limit of 4. Every other property has no entry.
        ''' </summary>
        Protected Overridable Function GetKHKSteuertabelleMaxLength() As IReadOnlyDictionary(Of String, Integer)
            Return New Dictionary(Of String, Integer) From {
                {NameOf(SteuercodeBase.Land), 4},
                {NameOf(SteuercodeBase.UVaUStUmsatz), 4},
                {NameOf(SteuercodeBase.UVaUStSteuer), 4},
                {NameOf(SteuercodeBase.UVaVStUmsatz), 4},
                {NameOf(SteuercodeBase.UVaVStSteuer), 4}
               }
        End Function

        Protected Overridable Function GetKHKSteuertabelleFieldNames() As IReadOnlyDictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {NameOf(SteuercodeBase.SteuercodeId), PRIMARYKEY_ID}
            }
        End Function

        ''' <summary>
        ''' Returns the recorded length, or Nothing when the property has no limit entry.
        ''' </summary>
        Protected Friend Overridable Function GetMaxPropertyLength(propertyName As String) As Integer? Implements ISqlMatchingHelper.GetSqlMaxLength
            If _sqlMaxLength.ContainsKey(propertyName) Then
                Return _sqlMaxLength(propertyName)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Unmapped properties are assumed to have a column of the same name.
        ''' </summary>
        Protected Friend Overridable Function GetSqlFieldName(propertyName As String) As String Implements ISqlMatchingHelper.GetSqlFieldName
            If _sqlFieldNames.ContainsKey(propertyName) Then
                Return _sqlFieldNames(propertyName)
            End If
            Return propertyName
        End Function

        ''' <summary>
        ''' Reads the property value through reflection and passes it on without conversion.
        ''' </summary>
        Protected Friend Overridable Function GetSqlValue(entity As Object, prop As Reflection.PropertyInfo) As Object Implements ISqlMatchingHelper.GetSqlValue
            Return prop.GetValue(entity)
        End Function

#End Region
    End Class
End Namespace

Namespace Rewe
    ''' <summary>
    ''' Summary of a save run for one session: total, saved and failed counts plus error texts.
    ''' Being a structure, Errors stays Nothing until a list is assigned.
    ''' </summary>
    Public Structure SavedStatus

        Public Property SitzungID As Integer
        Public Property SitzungBezeichnung As String

        Public Property CountBuchungenTotal As Integer
        Public Property CountBuchungenSuccessfullySaved As Integer
        Public Property CountBuchungenErrorSaved As Integer

        Public Property Errors As List(Of String)

    End Structure
End Namespace
