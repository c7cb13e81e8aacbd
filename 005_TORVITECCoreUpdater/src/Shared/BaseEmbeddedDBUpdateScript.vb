Imports TORVITEC.Core.Updater.Interfaces
Imports System.IO
Imports System.Reflection
Imports System.Text

Namespace [Shared]
''' <summary>
''' Reads an embedded SQL script, splits it into batches at GO lines and derives the version,
''' metadata flag and tenant number from its comment header.
''' </summary>
Public MustInherit Class BaseEmbeddedDBUpdateScript
    Implements IUpdateScript

#Region "Fields"
    Protected _scriptRessource As String 'Name of the embedded update script.    
    Protected _scriptContent As List(Of String) 'Contains the script content and acts as a cache for GetScriptContent.
    Private _executingAssembly As Assembly 'Provides the executing assembly. (The assembly, where we search for the embedded ressource)
    Private _mandantId As Int16
    Private _mandantPlaceholder As String
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The assembly must be set before GetMandantPlaceholder runs, because that call reads the
    ''' resource. An unknown resource name gives a null stream, so construction fails.
    ''' </summary>
    Protected Sub New(scriptRessource As String, ByRef assembly As Assembly, mandantId As Int16)
        _scriptRessource = scriptRessource
        _executingAssembly = assembly

        'Set MandantId
        _mandantPlaceholder = GetMandantPlaceholder()

        ' A tenant number of 0 also turns off replacement later, because ReplaceMandantPlaceholder
        ' treats 0 as unset.
        If String.IsNullOrEmpty(_mandantPlaceholder) Then
            _mandantId = 0 'There is no mandant placeholder in this script. Set MandantId to "0".
        Else
            _mandantId = mandantId
        End If
    End Sub
#End Region

#Region "Properties"
    Public Overridable ReadOnly Property ScriptName As String Implements IUpdateScript.ScriptName
        Get
            Return _scriptRessource
        End Get
    End Property

    Public Overridable ReadOnly Property ScriptVersion As Integer Implements IUpdateScript.ScriptVersion
        Get
            'This method reads the version information from the script content.
            '
            '-- OfficeLine 6.7.0.0
            '-- VERSION: 3000
            '
            'In the first line OfficeLine 6.7.0.0 the version of Office is defined.
            'In the second line VERSION: 3000 the revision of this script file and consequently the script version is defined.
            'This information is converted to the following value: (Part1 * 10^6) + (Part2 * 10^5) + (Part3 * 10^4) + (Version).
            'This value is returned as script version. It is used to properly order all scripts to ensure their correct execution.

            Dim result As Integer
            ' This content already has the tenant number filled in.
            Dim content As List(Of String) = GetScriptContent()

            If content.Count = 0 Then
                result = 0
            Else
                result = 0

                For Each scriptContent As String In content
                    For Each part As String In scriptContent.ToUpper.Split(Environment.NewLine)

                        If part.Contains("OFFICELINE") Then
                            part = part.Replace("--", "")
                            part = part.Replace("OFFICELINE", "")
                            part = part.Replace(":", "")
                            part = part.Trim

                            Dim partList() As String = part.Split(".")

                            For i As Integer = 0 To Math.Min(partList.Count - 1, 2)

                                Try
                                    result += CInt(partList(i)) * CInt(10 ^ (6 - i))
                                Catch ex As Exception
                                    'Do nothing.
                                End Try

                            Next
                        End If


                        ' The first VERSION line that parses ends the scan, so an OfficeLine line
                        ' after it is never added. "VERSION: 3000" then gives 6,703,000.
                        If part.Contains("VERSION") Then
                            part = part.Replace("--", "")
                            part = part.Replace("VERSION", "")
                            part = part.Replace(":", "")
                            part = part.Trim

                            Try
                                result += CInt(part.Trim)
                                Return result
                            Catch ex As Exception
                                'Do nothing.
                            End Try

                        End If

                    Next
                Next

                ' Without a parseable VERSION line the result is at least 1, so only a list with
                ' no batches yields 0.
                result = Math.Max(result, 1)
            End If

            Return result
        End Get
    End Property

    Public Overridable ReadOnly Property RequireMetadataUpdate As Boolean Implements IUpdateScript.RequireMetadataUpdate
        Get
            'The return value of this property used to determine whether the office metadata should be updated after the execution of this script.
            'This is implemented the following way: 
            'The first line of the script file contains the script version information "-- OfficeLine 6.7.0.0".
            'The second line in this file should contain comments.
            'In a comment line the string "RequireMetadataUpdate: True" can be defined, to control the functionality of this property.


            'Read file content
            'Iterate all lines.
            'Split line in key and value (seperated by ":").
            'Compare key and value.
            'If everything matches return true.
            'If the iteration is done and the metadataupdate is still not determined return false.

            Dim content As List(Of String) = GetScriptContent()

            ' A match in any batch is enough.
            For Each scriptContent As String In content
                Dim lines() As String = scriptContent.ToUpper.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries) 'ASSUMPTION: every script file ends with line break.
                For Each line As String In lines
                    ' Only lines with "--" in the first column count; leading spaces make the line
                    ' ignored.
                    If line.StartsWith("--") Then
                        ' Dashes are trimmed from both ends and only the first two colon-separated
                        ' pieces are compared, so "-- RequireMetadataUpdate: true" matches in any
                        ' case.
                        Dim splitedLine() As String = line.Trim("-").Split(":"c)
                        If splitedLine.Count > 1 Then
                            Dim key As String = splitedLine(0).ToUpper.Trim(" ")
                            Dim value As String = splitedLine(1).ToUpper.Trim(" ")

                            If key.Equals("REQUIREMETADATAUPDATE") AndAlso value.Equals("TRUE") Then
                                Return True
                            End If


                        End If
                    End If
                Next
            Next

            'Default Value: return false.
            Return False
        End Get
    End Property

    Public ReadOnly Property MandantId As Int16 Implements IUpdateScript.MandantId
        Get
            Return _mandantId
        End Get
    End Property

    ''' <summary>
    ''' Reads the raw resource, because the cache would already hold the replaced text. Matching
    ''' here is case-sensitive, and the first matching line in any batch wins: "-- Mandant: X" gives
    ''' "X".
    ''' </summary>
    Private Function GetMandantPlaceholder() As String
        'This functions determines if this script contains a placeholder for mandants.
        'The Mandantplaceholder will only be searched in the first lines.
        'The first lines can be commented with "--"
        'Mandant placeholders could look like this: "-- Mandant: X"

        For Each scriptContent As String In ReadScriptContent()
            For Each line As String In scriptContent.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                Dim contentLine As String = line

                If contentLine.Contains("--") AndAlso contentLine.Contains("Mandant:") Then
                    Return contentLine.Replace("--", String.Empty).Replace("Mandant:", String.Empty).Trim
                End If

                contentLine = Nothing
            Next
        Next

        Return String.Empty
    End Function

#End Region

#Region "Methods"
    Public Overridable Function GetScriptContent() As List(Of String) Implements IUpdateScript.GetScriptContent
        ' The first call reads the resource a second time, since the constructor has read it
        ' already, and then fills in the tenant number.
        If _scriptContent Is Nothing Then
            _scriptContent = ReadScriptContent()
            ' ByRef lets the new list become the cache, because the replacement builds a new list
            ' rather than editing this one.
            ReplaceMandantPlaceholder(_scriptContent)
        End If

        Return _scriptContent
    End Function

    Private Function ReadScriptContent() As List(Of String)
        Dim result As New List(Of String)
        Dim script As New StringBuilder

        Using stream As Stream = _executingAssembly.GetManifestResourceStream(_scriptRessource)
            ' Encoding.Default is the system ANSI code page; a byte order mark in the resource
            ' still overrides it.
            Using reader As New StreamReader(stream, System.Text.Encoding.Default)
                Do
                    Dim line As String = reader.ReadLine
                    If line Is Nothing Then
                        ' The remaining text is always added, so a script ending in GO yields a
                        ' trailing empty batch and an empty resource yields one empty string.
                        result.Add(script.ToString)
                        Exit Do
                    Else
                        ' Only a line holding GO alone, in any case, ends a batch, and that line
                        ' is dropped.
                        If line.Trim.ToUpper = "GO" Then
                            result.Add(script.ToString)
                            script = New StringBuilder
                        Else
                            script.AppendLine(line)
                        End If
                    End If
                Loop
            End Using
        End Using

        Return result
    End Function

    Private Sub ReplaceMandantPlaceholder(ByRef content As List(Of String))
        ' An Int16 compared to Nothing means 0, the value set when no placeholder exists.
        If _mandantId = Nothing Then Exit Sub

        Dim newContent As New List(Of String)

        For Each contentLine As String In content
            ' Every occurrence in every batch is replaced, including the header line that declared
            ' the placeholder.
            contentLine = contentLine.Replace(_mandantPlaceholder, _mandantId.ToString)
            newContent.Add(contentLine)
        Next

        content = newContent
    End Sub
#End Region

End Class
End Namespace
