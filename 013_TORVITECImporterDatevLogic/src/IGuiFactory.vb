''' <summary>
''' Builds the controls of the Datev GUI assembly; the wizard uses the factory whose DevExpressVersion
''' is the importer's.
''' </summary>
Public Interface IGuiFactory
    Inherits IGuiVersion

    Function GetNewSettingsControl(ByVal settingsService As Settings.ISettingsService, ByVal type As IWizard.DataType) As ISettingsControl
    Function GetNewStammdatenimportProtokollControl(ByVal protokoll As IEnumerable(Of IStammdatenimportProtokoll)) As IProtokollControl
End Interface
