' Stands in for SQL Server: rewrites the T-SQL forms the project sends into SQLite, and only those.

Friend Module SqlTranslator

    ' A string literal ('' inside it is a quote) or a line comment. Regex.Split keeps them as pieces
    ' of their own, so the rewrites of code never touch text inside them.
    Private ReadOnly LiteralOrComment As New Regex("('(?:[^']|'')*'|--[^\n]*)")

    Public Function Translate(sql As String) As String
        sql = Regex.Replace(sql, "(?i)\bIF\s+OBJECT_ID\s*\(\s*'[^']*'\s*\)\s+IS\s+NULL\s+CREATE\s+TABLE\b", "CREATE TABLE IF NOT EXISTS")
        sql = Regex.Replace(sql, "(?i)\bIF\s+OBJECT_ID\s*\(\s*'[^']*'\s*\)\s+IS\s+NOT\s+NULL\s+DROP\s+TABLE\b", "DROP TABLE IF EXISTS")

        Dim pieces As String() = LiteralOrComment.Split(sql)
        For i As Integer = 0 To pieces.Length - 1
            If i Mod 2 = 1 Then
                ' Date literal 'yyyyMMdd HH:mm:ss' -> 'yyyy-MM-dd HH:mm:ss' (as SQLite keeps dates).
                pieces(i) = Regex.Replace(pieces(i), "^'(\d{4})(\d{2})(\d{2}) (\d{2}:\d{2}:\d{2})'$", "'$1-$2-$3 $4'")
                Continue For
            End If
            Dim code As String = pieces(i)
            ' Several statements in one command: SQLite needs a ; before each further statement.
            code = Regex.Replace(code, "(?im)(?<=\n)([ \t]*)(INSERT|UPDATE|DELETE|CREATE|DROP)\b", ";$1$2")
            code = Regex.Replace(code, "(?i)\bCONVERT\s*\(\s*bigint\s*,\s*([^()]+?)\s*\)", "CAST($1 AS INTEGER)")
            code = Regex.Replace(code, "(?i)\bISNULL\s*\(", "IFNULL(")
            code = Regex.Replace(code, "(?i)\bGETDATE\s*\(\s*\)", "datetime('now', 'localtime')")
            ' + next to a string literal joins strings: ||.
            If i > 0 AndAlso pieces(i - 1).StartsWith("'") Then code = Regex.Replace(code, "^(\s*)\+", "$1||")
            If i < pieces.Length - 1 AndAlso pieces(i + 1).StartsWith("'") Then code = Regex.Replace(code, "\+(\s*)$", "||$1")
            pieces(i) = code
        Next
        Return AddRowversion(String.Concat(pieces))
    End Function

    ''' <summary>
    ''' A column of type timestamp (rowversion) in CREATE TABLE becomes an INTEGER that triggers set
    ''' from one counter of the database on every INSERT and UPDATE of the row, as SQL Server does.
    ''' The triggers follow right after their CREATE TABLE statement.
    ''' </summary>
    Private Function AddRowversion(sql As String) As String
        Return Regex.Replace(sql, "(?i)(?<=(?:^|;)\s*)CREATE\s+TABLE\s+(?:IF\s+NOT\s+EXISTS\s+)?\[?(\w+)\]?[^;]*",
            Function(statement)
                Dim t As String = statement.Groups(1).Value
                Dim triggers As New Text.StringBuilder()
                Dim result As String = Regex.Replace(statement.Value, "(?i)([(,]\s*)(\[?(\w+)\]?)\s+(?:timestamp|rowversion)\b(?:\s+NOT\s+NULL|\s+NULL)?",
                    Function(m)
                        Dim c As String = m.Groups(3).Value
                        triggers.AppendLine(";CREATE TABLE IF NOT EXISTS StandInRowversion (Wert INTEGER NOT NULL)")
                        triggers.AppendLine(";INSERT INTO StandInRowversion (Wert) SELECT 0 WHERE NOT EXISTS (SELECT 1 FROM StandInRowversion)")
                        For Each action As String In {"INSERT", "UPDATE"}
                            triggers.AppendLine($";CREATE TRIGGER IF NOT EXISTS [{t}_{c}_{action}] AFTER {action} ON [{t}] BEGIN")
                            triggers.AppendLine("  UPDATE StandInRowversion SET Wert = Wert + 1;")
                            triggers.AppendLine($"  UPDATE [{t}] SET [{c}] = (SELECT Wert FROM StandInRowversion) WHERE rowid = NEW.rowid;")
                            triggers.AppendLine("END")
                        Next
                        Return $"{m.Groups(1).Value}{m.Groups(2).Value} INTEGER NOT NULL DEFAULT 0"
                    End Function)
                Return result & triggers.ToString()
            End Function)
    End Function

End Module
