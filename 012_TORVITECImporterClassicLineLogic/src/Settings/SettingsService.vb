Namespace Settings
''' <summary>
''' Keeps the settings per company in TORVITECClassicLineEinstellungen (created by the format's update
''' module): one row for each value of a section (ExternerWert empty) and one for each entry of its
''' mapping lists.
''' </summary>
Public Class SettingsService
    Inherits SettingsServiceBase
    Implements ISettingsService

    ''' <summary>
    ''' The table name passed here is the one the base uses to load and save every section of this
    ''' format.
    ''' </summary>
    Public Sub New(ByVal sageImporter As ISageImporter)
        MyBase.New(sageImporter, "TORVITECClassicLineEinstellungen")
    End Sub

    ''' <summary>
    ''' Each call builds a fresh ClassicLineSettings, which also queries the four masks, and then
    ''' fills it through the base's LoadSections. Callers get a new object every time, not a shared
    ''' one.
    ''' </summary>
    Public Function GetSettings() As ISettings Implements ISettingsService.GetSettings
        Return LoadSections(New ClassicLineSettings(_sageImporter))
    End Function

    Public Function IsDirty(ByVal settings As ISettings) As Boolean Implements ISettingsService.IsDirty
        Return IsAnyDirty(settings)
    End Function

    Public Sub Save(ByVal settings As ISettings) Implements ISettingsService.Save
        SaveSections(settings)
    End Sub

    ''' <summary>
    ''' The choices that the imports honour; the collection types offer the company's collection types.
    ''' </summary>
    Public Overloads Function GetComboBoxValues(ByVal cboType As ExtendedComboBoxType, ByVal includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue) Implements ISettingsService.GetComboBoxValues
        ' The collection starts as whatever the base helper returns for includeEmptyItem. Each
        ' fixed-choice case then appends its Short values, starting at 0, and the collection is
        ' returned at the end. For example, Debitoren_SepaMandat adds 0, 1 and 2.
        Dim values As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyItem)
        Select Case cboType
            Case ExtendedComboBoxType.Adressen_Matchcode
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Name 1, Ort"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Name 1"))
            Case ExtendedComboBoxType.Kreditoren_Matchcode
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Wie die Adresse"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Name 1"))
            Case ExtendedComboBoxType.Debitoren_SepaMandat
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Kein SEPA-Mandat"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "SEPA-Basislastschrift-Mandat"))
                values.Add(ComboBoxValue.GetComboBoxValue(2S, "SEPA-Firmenlastschrift-Mandat"))
            Case ExtendedComboBoxType.Buchungen_Verwendungszweck
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Buchungstext der Datei"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Belegnummer und Buchungstext der Datei"))
            Case ExtendedComboBoxType.Diverse_FileHandler
                ' This returns early, so the collection built above is dropped for the file
                ' handler list.
                Return GetFileHandlerValues(includeEmptyItem)
            Case ExtendedComboBoxType.Debitoren_Selbstzahler, ExtendedComboBoxType.Debitoren_Bankeinzug, ExtendedComboBoxType.Debitoren_Nachnahme,
                 ExtendedComboBoxType.Kreditoren_Selbstzahler, ExtendedComboBoxType.Kreditoren_Bankeinzug, ExtendedComboBoxType.Kreditoren_Nachnahme
                ' All six collection-type entries return the same list, the company's
                ' Inkassoarten, taken from the base overload that takes a ComboBoxValueType.
                Return GetComboBoxValues(ComboBoxValueType.Inkassoarten, includeEmptyItem)
        End Select
        ' A value outside the handled cases reaches this line with only what the helper returned
        ' above.
        Return values
    End Function
End Class
End Namespace
