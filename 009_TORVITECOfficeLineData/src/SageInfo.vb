' Finds out facts about the installed Sage Office Line host and caches them in shared fields for
' the life of the process. The version is taken from the assembly of the object passed in. The
' registry key for that version gives the install root. Buildinfo.xml under that root is parsed
' into a BuildInfo. Once a value is cached, later calls return it whatever argument they pass.
Imports TORVITEC.Shared.Data
Imports Microsoft.Win32
Imports System.Xml

Public Class SageInfo

#Region " Member Vars "

    Private Shared _buildInfo As BuildInfo
    Private Shared _version As String = Nothing
    Private Shared _rootPath As String = Nothing

#End Region

#Region " Version "

    ''' <summary>
    ''' The version comes from the assembly that defines the argument's runtime type, reduced to
    ''' "Major.Minor". A Nothing argument fails at GetType.
    ''' </summary>
    Public Shared Function GetVersion(Of T)(sageMandant As T) As String
        If _version Is Nothing Then
            With sageMandant.GetType().Assembly.GetName().Version
                _version = .Major & "." & .Minor
            End With
        End If

        Return _version
    End Function

    Public Shared Function GetVersionNr(Of T)(sageMandant As T) As Short
        ' Removes the dot and converts the rest, so "8.1" becomes 81 and "10.2" becomes 102.
        Return ConversionHelper.ToInt16(GetVersion(sageMandant).Replace(".", ""))
    End Function

#End Region

#Region " Root-Pfad "

    Public Shared Function GetRootPath(Of T)(sageMandant As T) As String
        If _rootPath Is Nothing Then
            Try
                Dim subKeyName As String
                ' On 64-bit Windows the 32-bit registry view under Wow6432Node is read.
                If Environment.Is64BitOperatingSystem Then
                    subKeyName = "SOFTWARE\Wow6432Node\Sage\Office Line\"
                Else
                    subKeyName = "SOFTWARE\Sage\Office Line\"
                End If
                subKeyName &= GetVersion(sageMandant)

                Using key = Registry.LocalMachine
                    Using ollKey = key.OpenSubKey(subKeyName, False)
                        ' If the key is missing, ollKey is Nothing. Close then throws, and the
                        ' outer Catch returns String.Empty without caching, so a later call tries
                        ' again.
                        Try
                            ' The trailing backslash is trimmed, so callers can append "\name"
                            ' with a single separator.
                            _rootPath = CStr(ollKey.GetValue("Root")).TrimEnd("\"c)
                        Catch ex As Exception
                        End Try
                        ollKey.Close()
                        key.Close()
                    End Using
                End Using
            Catch ex As Exception
                Return String.Empty
            End Try
        End If
        Return ConversionHelper.ToString(_rootPath)
    End Function

    Public Shared Function GetDevExpressReferencePath(Of T)(sageMandant As T) As String
        Return GetRootPath(sageMandant) & "\LogiSoft"
    End Function

#End Region

#Region " Buildinfo "

    ''' <summary>
    ''' Loads and caches the build XML from the root path. If the file can't be loaded, Load throws
    ''' and nothing is cached.
    ''' </summary>
    Public Shared Function GetBuildInfo(Of T)(sageMandant As T) As BuildInfo
        If _buildInfo Is Nothing Then
            Dim file = GetRootPath(sageMandant) & "\Buildinfo.xml"
            Dim doc As New XmlDocument
            doc.Load(file)
            _buildInfo = New BuildInfo(doc)
        End If
        Return _buildInfo
    End Function

#End Region

End Class
