''' <summary>
''' The preferences of one user, kept in a file of the user's application data and read again on the
''' next start: one line "wizard|type|property" TAB value.
''' </summary>
Public Class UserPreferences
    Implements IUserPreferences

    Private ReadOnly _file As String
    Private ReadOnly _values As New Dictionary(Of String, String)

    Public Sub New(ByVal benutzer As String)
        ' The user's name is used as the file name as it stands, one file per user under the
        ' application-data folder.
        _file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORVITEC", "Importer", benutzer & ".preferences")
        If IO.File.Exists(_file) Then
            ' Splitting into at most two parts keeps any later tab in the value; lines without a
            ' tab are dropped, and of duplicate keys the last one wins, e.g. "W|Import|Pfad" TAB
            ' "C:\x" gives the key W|Import|Pfad and the value C:\x.
            For Each line In IO.File.ReadAllLines(_file).Select(Function(l) l.Split({ControlChars.Tab}, 2)).Where(Function(p) p.Length = 2)
                _values(line(0)) = line(1)
            Next
        End If
    End Sub

    Private Shared Function GetKey(ByVal wizardName As String, ByVal wizardType As IWizard.DataType, ByVal propertyName As String) As String
        ' The enum is formatted by its member name, so renaming a DataType member orphans its
        ' stored preferences.
        Return $"{wizardName}|{wizardType}|{propertyName}"
    End Function

    Public Function GetUserPreferences(ByVal wizardName As String, ByVal wizardType As IWizard.DataType, ByVal propertyName As String, ByVal defaultValue As String) As String Implements IUserPreferences.GetUserPreferences
        Dim value As String = Nothing
        Return If(_values.TryGetValue(GetKey(wizardName, wizardType, propertyName), value), value, defaultValue)
    End Function

    Public Sub SetUserPreferences(ByVal wizardName As String, ByVal wizardType As IWizard.DataType, ByVal propertyName As String, ByVal propertyValue As String) Implements IUserPreferences.SetUserPreferences
        ' Tabs and line breaks are replaced so each entry stays one line with one separator;
        ' Nothing is stored as an empty string. The whole file is then rewritten on every call.
        _values(GetKey(wizardName, wizardType, propertyName)) = If(propertyValue, String.Empty).Replace(ControlChars.Tab, " "c).Replace(vbCr, "").Replace(vbLf, " ")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(_file))
        IO.File.WriteAllLines(_file, _values.Select(Function(p) p.Key & ControlChars.Tab & p.Value))
    End Sub

End Class
