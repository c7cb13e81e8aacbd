Namespace Extensions

    ''' <summary>
    ''' String helpers for column lengths and SQL literals.
    ''' </summary>
    Public Module StringExtensions

        ''' <summary>
        ''' Cuts the value to maxLength characters; Nothing as limit or value leaves it unchanged.
        ''' </summary>
        <Extension>
        Public Function Truncate(ByVal value As String, ByVal maxLength As Integer?) As String
            If value Is Nothing OrElse Not maxLength.HasValue OrElse value.Length <= maxLength.Value Then Return value
            Return value.Substring(0, maxLength.Value)
        End Function

        ''' <summary>
        ''' The value as a quoted SQL literal, inner quotes doubled.
        ''' </summary>
        <Extension>
        Public Function ToSqlString(ByVal value As String) As String
            If value Is Nothing Then Return "NULL"
            Return "'" & value.Replace("'", "''") & "'"
        End Function

        ''' <summary>
        ''' The values as comma-separated SQL literals, for IN (...).
        ''' </summary>
        <Extension>
        Public Function ToSqlString(Of T)(ByVal values As IEnumerable(Of T)) As String
            Return String.Join(", ", values.Select(Function(v) If(TypeOf v Is String, CStr(CObj(v)).ToSqlString(), Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))))
        End Function

        ''' <summary>
        ''' The date as a SQL literal in the format 'yyyyMMdd HH:mm:ss'.
        ''' </summary>
        <Extension>
        Public Function ToSqlString(ByVal value As Date) As String
            Return "'" & value.ToString("yyyyMMdd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
        End Function

        <Extension>
        Public Function ToInt16(ByVal value As String) As Short
            Return Short.Parse(value)
        End Function

        <Extension>
        Public Function ToInt32(ByVal value As String) As Integer
            Return Integer.Parse(value)
        End Function

        ''' <summary>
        ''' A flag as the smallint the company tables store (-1 true, 0 false); Nothing counts as false.
        ''' </summary>
        <Extension>
        Public Function ToKHKBoolean(ByVal value As Boolean?) As Short
            Return If(value.GetValueOrDefault(), -1S, 0S)
        End Function

    End Module

End Namespace
