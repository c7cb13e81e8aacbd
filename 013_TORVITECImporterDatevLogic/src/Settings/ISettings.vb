Namespace Settings
''' <summary>
''' Loads and saves the Datev settings of the company and offers the lists of their editors.
''' </summary>
Public Interface ISettingsService
    Inherits IComboBoxFactory

    Function GetSettings() As ISettings
    Function IsDirty(ByVal settings As ISettings) As Boolean
    Sub Save(ByVal settings As ISettings)

    ''' <summary>
    ''' The choices of the format's own settings.
    ''' </summary>
    Overloads Function GetComboBoxValues(ByVal cboType As ExtendedComboBoxType, ByVal includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue)
End Interface

''' <summary>
''' The four sections of the settings. They are the concrete classes, so that bindings see all their
''' properties.
''' </summary>
Public Interface ISettings
    ReadOnly Property AdresseSettings As AdresseSettings
    ReadOnly Property DebitorSettings As DebitorSettings
    ReadOnly Property KreditorSettings As KreditorSettings
    ReadOnly Property DiverseSettings As DiverseSettings
End Interface

''' <summary>
''' The lists of the format's own settings (values outside ComboBoxValueType).
''' </summary>
Public Enum ExtendedComboBoxType As Short
    AdrMatchcode = 101
    AdrNameNatPerson = 102
    DebKredMatchcode = 103
    DiverseFilehandler = 104
End Enum
End Namespace
