''' <summary>
''' Conversions of database and user input values; DBNull and Nothing give Nothing, the type's default or (ToString) an empty string.
''' </summary>
Public Class ConversionHelper

    Private Shared Function IsEmpty(ByVal value As Object) As Boolean
        ' Whitespace-only strings count as empty, so "  " gives Nothing or the default instead of
        ' failing the conversion.
        Return value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)))
    End Function

    Public Shared Function ToNullableInt16(ByVal value As Object) As Short?
        If IsEmpty(value) Then Return Nothing
        ' CShort uses Visual Basic conversion, so "12" gives 12, while a value outside the Short
        ' range throws OverflowException.
        Return CShort(value)
    End Function

    Public Shared Function ToInt16(ByVal value As Object) As Short
        ' Empty input gives 0.
        Return If(ToNullableInt16(value), 0S)
    End Function

    Public Shared Function ToNullableInt32(ByVal value As Object) As Integer?
        If IsEmpty(value) Then Return Nothing
        Return CInt(value)
    End Function

    Public Shared Function ToInt32(ByVal value As Object) As Integer
        Return If(ToNullableInt32(value), 0)
    End Function

    Public Shared Function ToNullableDateTime(ByVal value As Object) As Date?
        If IsEmpty(value) Then Return Nothing
        Return CDate(value)
    End Function

    Public Shared Function ToDateTime(ByVal value As Object) As Date
        ' Empty input gives Date.MinValue.
        Return If(ToNullableDateTime(value), Date.MinValue)
    End Function

    Public Shared Function ToNullableDecimal(ByVal value As Object) As Decimal?
        If IsEmpty(value) Then Return Nothing
        Return CDec(value)
    End Function

    Public Shared Function ToDecimal(ByVal value As Object) As Decimal
        Return If(ToNullableDecimal(value), 0D)
    End Function

    Public Shared Function ToBoolean(ByVal value As Object) As Boolean
        If IsEmpty(value) Then Return False
        ' Empty input gives False; otherwise CBool converts, for example 0 to False.
        Return CBool(value)
    End Function

    ''' <summary>
    ''' Unlike the other conversions, a whitespace string is returned unchanged here; only Nothing
    ''' and DBNull become String.Empty.
    ''' </summary>
    Public Shared Shadows Function ToString(ByVal value As Object) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
        Return value.ToString()
    End Function

End Class
