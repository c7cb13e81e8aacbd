Namespace Settings
''' <summary>
''' Keeps the settings per company in TORVITECDatevEinstellungen, which the format's update module
''' creates.
''' </summary>
Public Class SettingsService
    Inherits SettingsServiceBase
    Implements ISettingsService

    Public Sub New(ByVal sageImporter As ISageImporter)
        MyBase.New(sageImporter, "TORVITECDatevEinstellungen")
    End Sub

    Public Function GetSettings() As ISettings Implements ISettingsService.GetSettings
        ' Each call builds a new DatevSettings, whose debtor and creditor sections get their masks
        ' from the importer's KontokorrentService, and LoadSections fills it; callers therefore
        ' edit their own copy until they pass it to Save.
        Return LoadSections(New DatevSettings(_sageImporter))
    End Function

    Public Function IsDirty(ByVal settings As ISettings) As Boolean Implements ISettingsService.IsDirty
        Return IsAnyDirty(settings)
    End Function

    Public Sub Save(ByVal settings As ISettings) Implements ISettingsService.Save
        SaveSections(settings)
    End Sub

    ''' <summary>
    ''' The choices that the import honours.
    ''' </summary>
    Public Overloads Function GetComboBoxValues(ByVal cboType As ExtendedComboBoxType, ByVal includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue) Implements ISettingsService.GetComboBoxValues
        Dim descriptions As String()
        ' A description's position in its array is the mode it stands for. For AdrNameNatPerson,
        ' mode 0 is "Nachname, Vorname" and mode 1 is "Vorname Nachname", matching the values of
        ' AdresseSettings.NameNatPersonMode. Reordering an array therefore changes what the stored
        ' settings mean.
        Select Case cboType
            Case ExtendedComboBoxType.AdrMatchcode
                descriptions = {"Name 1, Ort", "Name 1"}
            Case ExtendedComboBoxType.AdrNameNatPerson
                descriptions = {"Nachname, Vorname", "Vorname Nachname"}
            Case ExtendedComboBoxType.DebKredMatchcode
                descriptions = {"Wie die Adresse", "Name 1"}
            ' DiverseFilehandler, and any number not named in the enum, goes to the file-handler
            ' list instead.
            Case Else
                Return GetFileHandlerValues(includeEmptyItem)
        End Select
        Dim values As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyItem)
        ' The loop counter is a Short so each value has the type of the Short mode properties it
        ' is bound to. With two descriptions it runs for mode 0 and mode 1.
        For mode As Short = 0 To CShort(descriptions.Length - 1)
            values.Add(ComboBoxValue.GetComboBoxValue(mode, descriptions(mode)))
        Next
        Return values
    End Function
End Class
End Namespace
