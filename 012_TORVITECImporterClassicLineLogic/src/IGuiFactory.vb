''' <summary>
''' Builds the controls of a format's GUI assembly; the wizard uses the factory whose
''' DevExpressVersion is the importer's.
''' </summary>
Public Interface IGuiFactory
    Inherits IGuiVersion

    Function GetNewSettingsControl(ByVal settingsService As Settings.ISettingsService, ByVal type As IWizard.DataType) As ISettingsControl
End Interface

''' <summary>
''' The ClassicLine GUI: besides the settings control, the log controls of both imports.
''' </summary>
Public Interface IClassicLineGuiFactory
    Inherits IGuiFactory

    Function GetNewStammdatenimportProtokollControl(ByVal protokoll As IEnumerable(Of IStammdatenimportProtokoll)) As IProtokollControl
    Function GetNewBuchungsimportProtokollControl(ByVal protokoll As IEnumerable(Of IBuchungsimportProtokoll)) As IProtokollControl
End Interface
