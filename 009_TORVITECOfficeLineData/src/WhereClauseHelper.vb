' Builds fragments of a SQL WHERE clause as plain strings from filter values. Each fragment starts
' with indentation and, by default, ends with AND, so callers can concatenate several fragments
' and must deal with the last AND themselves. GetUserFieldClause turns a dictionary of user field
' values into one parenthesised OR group per field. For that it reuses GetLikeClause for text
' values and GetInClause for typed literals, and adds IS NULL when a value is Nothing. GetInClause
' expects its values already written as SQL literals.
Imports TORVITEC.Shared.Data.Extensions

Friend Class WhereClauseHelper

    Public Shared Function GetInClause(sqlFieldName As String, commaSeparatedSqlValues As String, isExcluded As Boolean, Optional includeLastAnd As Boolean = True) As String
        Dim sql = New Text.StringBuilder
        ' The values are inserted verbatim, e.g. field X with "1,3", not excluded, gives "   X IN
        ' (1,3) AND ". An empty string would yield an empty IN list, so callers here only pass
        ' non-empty values.
        sql.Append("   " & sqlFieldName & If(Not isExcluded, " IN ", " NOT IN ") & " (" & commaSeparatedSqlValues & ") " & If(includeLastAnd, "AND ", ""))
        Return sql.ToString
    End Function

    Public Shared Function GetLikeClause(sqlFieldName As String, valueList As IEnumerable(Of String), isExcluded As Boolean, Optional includeLastAnd As Boolean = True) As String
        ' ToArray copies the values, so rewriting wildcards below leaves the caller's list
        ' untouched; a Nothing element fails at Replace.
        Dim valueArray = valueList.ToArray

        For index = 0 To valueArray.Count - 1
            ' Turns the * wildcard into SQL's %, e.g. "Ab*" becomes "Ab%".
            valueArray(index) = valueArray(index).Replace("*", "%")
        Next

        ' One value gives a bare LIKE or NOT LIKE; several give an OR group in parentheses; an
        ' empty list gives an empty string, so no condition is added.
        If valueArray.Count = 1 Then
            Dim sql As New Text.StringBuilder
            sql.Append("   " & sqlFieldName & If(Not isExcluded, " LIKE ", " NOT LIKE ") & valueArray(0).ToSqlString() & If(includeLastAnd, " AND ", ""))
            Return sql.ToString
        ElseIf valueArray.Count > 1 Then
            Dim subSql As New Text.StringBuilder
            ' For exclusion NOT negates the whole group, so a row is dropped if it matches any
            ' pattern: {"A*","B"} becomes NOT ( X LIKE A% OR X LIKE B ), each value rendered by
            ' ToSqlString.
            subSql.AppendLine("   " & If(isExcluded, "NOT (", "("))
            For index = 0 To valueArray.Count - 1
                ' OR follows every pattern except the last, so the group closes without a dangling
                ' OR.
                subSql.AppendLine("       " & sqlFieldName & " LIKE " & valueArray(index).ToSqlString() & If(index <> valueArray.Count - 1, " OR ", ""))
            Next
            subSql.Append("   ) " & If(includeLastAnd, "AND", String.Empty))
            Return subSql.ToString
        Else
            Return String.Empty
        End If
    End Function

    Public Shared Function GetKHKBooleanClause(sqlFieldName As String, value As Boolean) As String
        Dim sql = New Text.StringBuilder
        ' True tests for any nonzero value rather than equality with one number, and the trailing
        ' AND is always appended.
        sql.Append("   " & sqlFieldName & If(value, " <> 0", " = 0") & " AND ")
        Return sql.ToString
    End Function

    Public Shared Function GetUserFieldClause(userfieldDefinitionList As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition), userfieldValueList As Dictionary(Of String, List(Of Object))) As String
        Dim subSql As New Text.StringBuilder
        ' Keys are walked by position; every key must exist in userfieldDefinitionList or the
        ' lookup below throws, because the definition's Typ decides how the values are written.
        For index = 0 To userfieldValueList.Keys.Count - 1
            Dim uf = userfieldValueList.Keys(index)
            Dim includeLastAnd = Not index = userfieldValueList.Keys.Count - 1

            subSql.AppendLine(GetUserFieldClause(uf, userfieldDefinitionList(uf).Typ, userfieldValueList(uf), includeLastAnd))
        Next

        Return subSql.ToString
    End Function

    ''' <summary>
    ''' Produces one group per field, e.g. Int32 values {1, Nothing, 3} give ( X IS NULL OR X IN
    ''' (1,3) ) AND. Only one fieldType applies per call, so typed literals and text patterns never
    ''' both occur, which is why no OR joins the LIKE part to the IN part. A type matched by no Case
    ''' adds nothing, and an empty valueList returns an empty string.
    ''' </summary>
    Private Shared Function GetUserFieldClause(fieldName As String,
                               fieldType As [Shared].Data.UserFieldType,
                               valueList As IEnumerable(Of Object),
                               includeLastAnd As Boolean) As String

        Dim commaSeparatedSqlValues As String = String.Empty
        Dim isContainsNull As Boolean = False
        Dim stringValueList As List(Of String) = Nothing

        For Each valueObj In valueList
            Select Case fieldType
                Case [Shared].Data.UserFieldType.Boolean
                    Dim valueTyped = CType(valueObj, Boolean?)

                    If valueTyped IsNot Nothing Then
                        ' Checking the accumulated text keeps a comma from being put before the
                        ' first literal.
                        If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                            commaSeparatedSqlValues &= ","
                        End If

                        ' Boolean values are converted by ToKHKBoolean and then CInt into an
                        ' integer literal.
                        commaSeparatedSqlValues &= CInt(valueTyped.ToKHKBoolean)
                    Else
                        isContainsNull = True
                    End If

                Case [Shared].Data.UserFieldType.Int16, [Shared].Data.UserFieldType.Int32
                    Dim valueTyped = CType(valueObj, Integer?)

                    If valueTyped IsNot Nothing Then
                        If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                            commaSeparatedSqlValues &= ","
                        End If

                        commaSeparatedSqlValues &= valueTyped
                    Else
                        isContainsNull = True
                    End If

                Case [Shared].Data.UserFieldType.Date

                    Dim valueTyped = CType(valueObj, Date?)

                    If valueTyped IsNot Nothing Then
                        If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                            commaSeparatedSqlValues &= ","
                        End If

                        ' Quoted with the fixed pattern yyyyMMdd HH:mm:ss in invariant culture, so
                        ' the literal does not depend on the machine's date settings.
                        commaSeparatedSqlValues &= "'" & valueTyped.Value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                    Else
                        isContainsNull = True
                    End If
                Case [Shared].Data.UserFieldType.Money

                    Dim valueTyped = CType(valueObj, Decimal?)

                    If valueTyped IsNot Nothing Then
                        If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                            commaSeparatedSqlValues &= ","
                        End If

                        ' Decimal.ToString uses the current culture, so a comma separator is
                        ' swapped for a dot: 12,5 becomes 12.5.
                        commaSeparatedSqlValues &= valueTyped.ToString.Replace(","c, "."c)
                    Else
                        isContainsNull = True
                    End If
                Case [Shared].Data.UserFieldType.Text

                    ' Text values are collected for one LIKE group instead of an IN list, so *
                    ' wildcards work.
                    If stringValueList Is Nothing Then
                        stringValueList = New List(Of String)
                    End If

                    Dim valueTyped = CType(valueObj, String)

                    If valueTyped IsNot Nothing Then
                        stringValueList.Add(valueTyped)
                    Else
                        isContainsNull = True
                    End If
            End Select
        Next

        ' A group is only emitted when at least one value, including Nothing, was collected.
        If isContainsNull OrElse commaSeparatedSqlValues <> "" OrElse stringValueList?.Count > 0 Then
            Dim subSql As New Text.StringBuilder
            subSql.Append("(")

            If stringValueList?.Count > 0 Then
                subSql.AppendLine(WhereClauseHelper.GetLikeClause(fieldName, stringValueList, False, False))

                If isContainsNull Then
                    subSql.Append(" OR ")
                End If
            End If

            If isContainsNull Then
                subSql.Append(fieldName & " IS NULL")

                If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                    subSql.Append(" OR ")
                End If
            End If

            If Not String.IsNullOrWhiteSpace(commaSeparatedSqlValues) Then
                subSql.AppendLine(WhereClauseHelper.GetInClause(fieldName, commaSeparatedSqlValues, False, False))
            End If

            ' Always closes with AND, so the caller has to handle the final connector.
            subSql.AppendLine(" ) AND ")

            Return subSql.ToString
        Else
            Return String.Empty
        End If


    End Function

End Class
