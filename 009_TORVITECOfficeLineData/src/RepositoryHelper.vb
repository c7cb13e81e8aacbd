''' <summary>
''' What the repositories of the company database share: their SQL runs on the importer's connection,
''' values go in as parameters (@p0, @p1, ...), entities are filled from the rows they read, and
''' written by their primary key with the Timestamp check.
''' </summary>
Public Class RepositoryHelper

    Public Sub New(ByVal connection As Core.Data.MsSql.MsSqlConnection, ByVal mandantId As Short)
        Me.Connection = connection
        Me.MandantId = mandantId
    End Sub

    Public ReadOnly Property Connection As Core.Data.MsSql.MsSqlConnection
    Public ReadOnly Property MandantId As Short

    Private Function GetParameters(ByVal values As IEnumerable(Of Object)) As List(Of SqlClient.SqlParameter)
        Return values.Select(Function(v, i) Connection.CreateDataParameter("@p" & i, v)).ToList
    End Function

    Public Function GetDataTable(ByVal sql As String, ParamArray values() As Object) As DataTable
        Return Connection.GetDataTable(sql, GetParameters(values))
    End Function

    Public Function ExecuteNonQuery(ByVal sql As String, ParamArray values() As Object) As Integer
        Return Connection.ExecuteNonQuery(sql, GetParameters(values))
    End Function

    ''' <summary>
    ''' The first value of the first row, or Nothing when there is none.
    ''' </summary>
    Public Function GetValue(ByVal sql As String, ParamArray values() As Object) As Object
        Dim table = GetDataTable(sql, values)
        If table.Rows.Count = 0 OrElse table.Rows(0).IsNull(0) Then Return Nothing
        Return table.Rows(0)(0)
    End Function

    Public Function Exists(ByVal sql As String, ParamArray values() As Object) As Boolean
        Return GetDataTable(sql, values).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Sets each property of the entity with a setter whose column the row holds, except those named.
    ''' </summary>
    Public Shared Sub Fill(ByVal entity As Object, ByVal row As DataRow, ByVal fields As IEnumerable(Of [Shared].Data.PropertyValue), ParamArray except() As String)
        For Each field In fields
            If except.Contains(field.PropertyName) OrElse Not row.Table.Columns.Contains(field.SqlFieldName) Then Continue For
            Dim prop = entity.GetType.GetProperty(field.PropertyName)
            Dim setter = prop?.GetSetMethod(True)
            If setter Is Nothing Then Continue For
            setter.Invoke(entity, {ToPropertyType(row(field.SqlFieldName), prop.PropertyType)})
        Next
    End Sub

    Public Shared Function ToPropertyType(ByVal value As Object, ByVal type As Type) As Object
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
        Dim target = If(Nullable.GetUnderlyingType(type), type)
        If target.IsEnum Then Return [Enum].ToObject(target, Convert.ToInt64(value))
        If target Is GetType(Boolean) Then Return Convert.ToInt64(value) <> 0
        Return Convert.ChangeType(value, target, Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function GetWhere(ByVal key As IReadOnlyDictionary(Of String, Object), ByVal values As List(Of Object)) As String
        Return String.Join(" AND ", key.Select(Function(k)
                                                   values.Add(k.Value)
                                                   Return $"{k.Key} = @p{values.Count - 1}"
                                               End Function))
    End Function

    Public Function Insert(ByVal table As String, ByVal fields As IEnumerable(Of [Shared].Data.PropertyValue)) As Integer
        Dim values = fields.Select(Function(f) f.SqlValue).ToArray
        Dim names = String.Join(", ", fields.Select(Function(f) f.SqlFieldName))
        Dim parameters = String.Join(", ", values.Select(Function(v, i) "@p" & i))
        Return ExecuteNonQuery($"INSERT INTO {table} ({names}) VALUES ({parameters})", values)
    End Function

    ''' <summary>
    ''' Writes the fields into the row of the key whose Timestamp is still the given one; False when
    ''' no such row exists (deleted or changed by someone else).
    ''' </summary>
    Public Function Update(ByVal table As String, ByVal fields As IEnumerable(Of [Shared].Data.PropertyValue), ByVal key As IReadOnlyDictionary(Of String, Object), ByVal timestamp As Long) As Boolean
        Dim values As New List(Of Object)
        Dim assignments = String.Join(", ", fields.Select(Function(f)
                                                              values.Add(f.SqlValue)
                                                              Return $"{f.SqlFieldName} = @p{values.Count - 1}"
                                                          End Function))
        If values.Count = 0 Then assignments = String.Join(", ", key.Keys.Select(Function(k) $"{k} = {k}"))
        Dim where = GetWhere(key, values)
        values.Add(timestamp)
        Return ExecuteNonQuery($"UPDATE {table} SET {assignments} WHERE {where} AND CONVERT(bigint, Timestamp) = @p{values.Count - 1}", values.ToArray) = 1
    End Function

    Public Function Delete(ByVal table As String, ByVal key As IReadOnlyDictionary(Of String, Object)) As Boolean
        Dim values As New List(Of Object)
        Return ExecuteNonQuery($"DELETE FROM {table} WHERE {GetWhere(key, values)}", values.ToArray) > 0
    End Function

    ''' <summary>
    ''' The Timestamp of the row of the key, 0 when there is no such row.
    ''' </summary>
    Public Function GetTimestamp(ByVal table As String, ByVal key As IReadOnlyDictionary(Of String, Object)) As Long
        Dim values As New List(Of Object)
        Return CLng(If(GetValue($"SELECT CONVERT(bigint, Timestamp) FROM {table} WHERE {GetWhere(key, values)}", values.ToArray), 0L))
    End Function

End Class
