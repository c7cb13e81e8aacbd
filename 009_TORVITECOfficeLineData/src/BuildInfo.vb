' Reads build metadata once, in the Friend constructor, from the attributes of the first child
' element named Main of an XML document, and exposes it through read-only properties that never
' change afterwards. The numeric attributes go through the ToInt16 and ToInt32 extensions, and six
' separate date-part attributes are combined into one Date.
Imports System.Xml
Imports TORVITEC.Shared.Data.Extensions

Public Class BuildInfo

    Private _Projectname As String
    Private _Buildname As String
    Private _FixVersion As String
    Private _TimeStamp As Date
    Private _Version As String
    Private _Major As Short
    Private _Minor As Short
    Private _Revision As Short

    Friend Sub New(xmlDoc As XmlDocument)

        ' Item returns Nothing when the document has no child element named Main, so every
        ' attribute read in this block depends on that element being present.
        With xmlDoc.Item("Main")
            _Projectname = .GetAttribute("Projectname")
            _Buildname = .GetAttribute("Buildname")
            _FixVersion = .GetAttribute("FixVersion")
            _Version = .GetAttribute("Version")
            _Major = .GetAttribute("Major").ToInt16
            _Minor = .GetAttribute("Minor").ToInt16
            _Revision = .GetAttribute("Revision").ToInt16
            ' The Date constructor throws ArgumentOutOfRangeException for an impossible
            ' combination, for example Month 13, or Day 31 with Month 4, so each part must be
            ' valid on its own and together with the others.
            _TimeStamp = New Date(.GetAttribute("Year").ToInt32, .GetAttribute("Month").ToInt32,
                                  .GetAttribute("Day").ToInt32, .GetAttribute("Hour").ToInt32,
                                  .GetAttribute("Minute").ToInt32, .GetAttribute("Second").ToInt32)
        End With
    End Sub


    Public ReadOnly Property Projectname As String
        Get
            Return _Projectname
        End Get
    End Property

    Public ReadOnly Property Buildname As String
        Get
            Return _Buildname
        End Get
    End Property

    Public ReadOnly Property FixVersion As String
        Get
            Return _FixVersion
        End Get
    End Property

    Public ReadOnly Property TimeStamp As Date
        Get
            Return _TimeStamp
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return _Version
        End Get
    End Property

    Public ReadOnly Property Major As Short
        Get
            Return _Major
        End Get
    End Property

    Public ReadOnly Property Minor As Short
        Get
            Return _Minor
        End Get
    End Property

    Public ReadOnly Property Revision As Short
        Get
            Return _Revision
        End Get
    End Property

End Class
