Public Module DataTableExtensions

    ''' <summary>
    ''' Liefert die installierte Version eines Skripts aus der geladenen Tabelle TORVITECScriptVersion
    ''' (Spalten Modul, Script, ScriptVersion, Mandant), oder 0, wenn es dort nicht steht.
    ''' </summary>
    <Extension>
    Public Function GetInstalledVersion(table As DataTable, modul As String, script As String, mandantId As Short) As Integer
        For Each row As DataRow In table.Rows
            If CStr(row("Modul")) = modul AndAlso CStr(row("Script")) = script AndAlso CShort(row("Mandant")) = mandantId Then
                Return CInt(row("ScriptVersion"))
            End If
        Next
        Return 0
    End Function

End Module
