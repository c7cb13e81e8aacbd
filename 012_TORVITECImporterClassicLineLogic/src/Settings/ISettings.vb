Namespace Settings
''' <summary>
''' Loads and saves the ClassicLine settings of the company and offers the lists of their editors.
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
''' The seven sections of the settings. They are the concrete classes, so that bindings see all their
''' properties.
''' </summary>
Public Interface ISettings
    ReadOnly Property AdresseSettings As AdresseSettings
    ReadOnly Property DebitorSettings As DebitorSettings
    ReadOnly Property KreditorSettings As KreditorSettings
    ReadOnly Property KstSettings As KstKtrSettings
    ReadOnly Property KtrSettings As KstKtrSettings
    ReadOnly Property BuchungSettings As BuchungSettings
    ReadOnly Property DiverseSettings As DiverseSettings
End Interface

''' <summary>
''' The lists of the format's own settings (values outside ComboBoxValueType).
''' </summary>
Public Enum ExtendedComboBoxType As Short
    Adressen_Matchcode = 101
    Kreditoren_Matchcode = 102
    Debitoren_SepaMandat = 103
    Buchungen_Verwendungszweck = 104
    Debitoren_Selbstzahler = 105
    Debitoren_Bankeinzug = 106
    Debitoren_Nachnahme = 107
    Kreditoren_Selbstzahler = 108
    Kreditoren_Bankeinzug = 109
    Kreditoren_Nachnahme = 110
    Diverse_FileHandler = 111
End Enum
End Namespace
