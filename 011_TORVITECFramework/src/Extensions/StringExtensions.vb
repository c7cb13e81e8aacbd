Namespace Extensions

    Public Module StringExtensions

        <Extension>
        Public Function ToInt32(ByVal value As String) As Integer
            ' Integer.Parse uses the current culture and throws on Nothing, on empty or
            ' non-numeric text, and on values outside Integer's range.
            Return Integer.Parse(value)
        End Function

        ''' <summary>
        ''' The first maxLength characters of the value.
        ''' </summary>
        <Extension>
        Public Function Truncate(ByVal value As String, ByVal maxLength As Integer) As String
            ' Nothing and strings no longer than maxLength come back unchanged; for example,
            ' "Kontonummer" truncated to 5 gives "Konto".
            If value Is Nothing OrElse value.Length <= maxLength Then Return value
            Return value.Substring(0, maxLength)
        End Function

    End Module

End Namespace
