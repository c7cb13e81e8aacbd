''' <summary>
''' Informationen, die nach der Suche nach einer gültigen Lizenz-Datei zurückgeliefert werden.
''' </summary>
''' <MetaDataID>{05364fa0-9566-4dfc-b475-26db989603cd}</MetaDataID>
Public Interface ILicenseInfo
    ReadOnly Property FormatName As String
    ''' <summary>
    ''' WizardBase.CheckLicense reads this before every import. IsNotLicensed makes it throw.
    ''' </summary>
    ReadOnly Property License As LicenseResult
    ReadOnly Property MaxDatensaetze As Integer
    ReadOnly Property HasDemoMode As Boolean
End Interface
