''' <summary>
''' The licence of an import format, as the importer finds it.
''' </summary>
Public Class LicenseInfo
    Implements ILicenseInfo

    ''' <summary>
    ''' The number of records that an import under a demo licence imports at most.
    ''' </summary>
    Public Const DEMO_MAX_DATENSAETZE As Integer = 10

    Private ReadOnly _sageImporter As ISageImporter

    Public Sub New(ByVal sageImporter As ISageImporter, ByVal formatName As String, ByVal hasDemoMode As Boolean)
        _sageImporter = sageImporter
        Me.FormatName = formatName
        Me.HasDemoMode = hasDemoMode
    End Sub

    Public ReadOnly Property FormatName As String Implements ILicenseInfo.FormatName
    Public ReadOnly Property HasDemoMode As Boolean Implements ILicenseInfo.HasDemoMode

    Public ReadOnly Property License As LicenseResult Implements ILicenseInfo.License
        Get
            Return _sageImporter.CheckLicense(Me)
        End Get
    End Property

    Public ReadOnly Property MaxDatensaetze As Integer Implements ILicenseInfo.MaxDatensaetze
        Get
            Return If(License = LicenseResult.IsDemoLicense, DEMO_MAX_DATENSAETZE, Integer.MaxValue)
        End Get
    End Property
End Class
