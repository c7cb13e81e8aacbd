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

    ''' <summary>
    ''' The entities the query reads, each made from its row and then filled from it (except the properties named).
    ''' </summary>
    Public Function GetEntities(Of T As [Shared].Data.IEntity)(ByVal sql As String, ByVal create As Func(Of DataRow, T), ParamArray except() As String) As List(Of T)
        Dim retVal As New List(Of T)
        For Each row As DataRow In GetDataTable(sql).Rows
            Dim entity = create(row)
            Fill(entity, row, entity.GetAllSqlFieldValues, except)
            retVal.Add(entity)
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Inserts a new entity or writes the changed fields of a loaded one; when its Timestamp is no longer
    ''' the row's, throws the exception the repository gives for that. A loaded entity's row is that of
    ''' the key given, else of its primary key.
    ''' </summary>
    Public Function Save(ByVal table As String, ByVal entity As [Shared].Data.EntityBase, ByVal getTimestampException As Func(Of Exception), Optional ByVal key As IReadOnlyDictionary(Of String, Object) = Nothing) As Boolean
        Dim item As [Shared].Data.IEntity = entity
        If item.IsNew Then
            Insert(table, item.GetAllSqlFieldValues)
        ElseIf Not Update(table, item.GetChangedSqlFieldValues, If(key, item.GetPrimaryKeyValues), entity.Timestamp) Then
            Throw getTimestampException()
        End If
        Return True
    End Function

    Private ReadOnly _reservedNumbers As New Dictionary(Of String, HashSet(Of String))

    ''' <summary>
    ''' The next number of the mask from the initial above the given numbers and those reserved under the
    ''' key, reserved there until released (so two new entities never get the same); Nothing when there is none.
    ''' </summary>
    Public Function ReserveNextNumber(ByVal key As String, ByVal mask As Mask, ByVal initial As String, ByVal numbers As IEnumerable(Of String)) As String
        If Not _reservedNumbers.ContainsKey(key) Then _reservedNumbers(key) = New HashSet(Of String)
        Dim number = mask.GetNextNumber(initial, numbers.Concat(_reservedNumbers(key)))
        If number IsNot Nothing Then _reservedNumbers(key).Add(number)
        Return number
    End Function

    Public Sub ReleaseNumber(ByVal key As String, ByVal number As String)
        If _reservedNumbers.ContainsKey(key) Then _reservedNumbers(key).Remove(number)
    End Sub

    Private ReadOnly _lastIds As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' The next ID of the company in the table (column ID), above those handed out before, so new
    ''' entities that are not saved yet never get the same.
    ''' </summary>
    Public Function ReserveNextId(ByVal table As String) As Integer
        Dim last = CInt(If(GetValue($"SELECT MAX(ID) FROM {table} WHERE Mandant = @p0", MandantId), 0))
        If _lastIds.ContainsKey(table) Then last = Math.Max(last, _lastIds(table))
        _lastIds(table) = last + 1
        Return last + 1
    End Function

End Class

''' <summary>
''' The user fields of a company table: extra columns of the table, described in KHKUserfelder and
''' read once per repository.
''' </summary>
Public Class UserFieldTable

    Private ReadOnly _helper As RepositoryHelper
    Private ReadOnly _table As String
    Private _definition As Dictionary(Of String, [Shared].Data.UserFieldDefinitionBase)

    Public Sub New(ByVal helper As RepositoryHelper, ByVal table As String)
        _helper = helper
        _table = table
    End Sub

    Private ReadOnly Property Definition As Dictionary(Of String, [Shared].Data.UserFieldDefinitionBase)
        Get
            If _definition Is Nothing Then
                _definition = _helper.GetDataTable("SELECT Feldname, Typ, Vorgabe, IstNullable, Groesse, Beschreibung, Auswahlliste FROM KHKUserfelder WHERE Tabelle = @p0", _table).
                    Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Feldname")), Function(r) CType(New UserFieldDefinition(r), [Shared].Data.UserFieldDefinitionBase))
            End If
            Return _definition
        End Get
    End Property

    Public Function GetDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
        Return Definition.ToDictionary(Function(d) d.Key, Function(d) CType(d.Value, [Shared].Data.IUserFieldDefinition))
    End Function

    ''' <summary>
    ''' A user field for each definition, holding its default value.
    ''' </summary>
    Public Function GetNewCollection() As [Shared].Data.UserFieldCollectionBase
        Return New UserFieldCollection(Definition)
    End Function

    ''' <summary>
    ''' Sets each user field from its column of the row.
    ''' </summary>
    Public Shared Sub Fill(ByVal userFields As [Shared].Data.UserFieldCollectionBase, ByVal row As DataRow)
        For Each field In userFields.Values
            field.Value = If(row.IsNull(field.Name), Nothing, row(field.Name))
        Next
    End Sub

    Private Class UserFieldDefinition
        Inherits [Shared].Data.UserFieldDefinitionBase

        Public Sub New(ByVal row As DataRow)
            MyBase.New(CStr(row("Feldname")), CType(CShort(row("Typ")), [Shared].Data.UserFieldType), If(row.IsNull("Vorgabe"), Nothing, row("Vorgabe")), row("Beschreibung").ToString,
                       False, CLng(row("IstNullable")) <> 0, CInt(row("Groesse")),
                       row("Auswahlliste").ToString.Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) New [Shared].Data.UserfieldDropDownValue(CType(CShort(row("Typ")), [Shared].Data.UserFieldType), v, v)), False)
        End Sub
    End Class

    Private Class UserField
        Inherits [Shared].Data.UserFieldBase

        Public Sub New(ByVal definition As [Shared].Data.UserFieldDefinitionBase)
            MyBase.New(definition.Name, definition.Typ, definition.DefaultValue, definition.IsNullable, definition.Size)
        End Sub
    End Class

    Private Class UserFieldCollection
        Inherits [Shared].Data.UserFieldCollectionBase

        Public Sub New(ByVal definition As Dictionary(Of String, [Shared].Data.UserFieldDefinitionBase))
            MyBase.New(definition.Values.ToDictionary(Function(d) d.Name, Function(d) CType(New UserField(d), [Shared].Data.IUserField)), definition)
        End Sub
    End Class

End Class
