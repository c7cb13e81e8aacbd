''' <summary>
''' Describes an import wizard. SupportsDataType tells which of the five DataType values it handles.
''' Init hands over the ISageImporter and the chosen type. ImportStammdaten or ImportBuchungen then
''' processes a file and returns an IProtokollControl. Progress goes out through the three Meter
''' events, and user prompts go through ShowMessageBox and ShowDemoInfoForm. The remaining members
''' give the host its UI parts (settings control, config panel, extra controls, file dialog filter),
''' license details and update status; in WizardBase, Init must run before either import.
''' </summary>
Public Interface IWizard

    Enum DataType As Short
        StammdatenWawi = 0
        StammdatenRewe = 1
        Buchungsdaten = 2
        Belegdaten = 3
        Lagerbuchungen = 4
    End Enum

    Event MeterInit(ByVal sender As Object, ByVal e As MeterInitEventArgs)
    Event MeterUpdate(ByVal sender As Object, ByVal e As MeterUpdateEventArgs)
    Event MeterRemove(ByVal sender As Object, ByVal e As EventArgs)
    Event ShowMessageBox(ByVal sender As Object, ByVal e As MessageBoxEventArgs)
    Event ShowDemoInfoForm(ByVal sender As Object, ByVal e As DemoInfoFormEventArgs)

    ReadOnly Property Name As String
    ReadOnly Property AssemblyVersion As String
    ReadOnly Property AssemblyProductName As String

    ReadOnly Property WizardInstance As IWizard
    ReadOnly Property HelpNamespace As String
    ReadOnly Property HasSettings As Boolean
    ReadOnly Property SettingsControl As ISettingsControl
    ReadOnly Property UseDefaultConfigPanel As Boolean
    ReadOnly Property CustomizedConfigPanel As Control
    ReadOnly Property WizardControls As IEnumerable(Of Control)
    ReadOnly Property OpenFileDialogFilter As String

    ReadOnly Property LicenseInfo As ILicenseInfo
    ReadOnly Property IsUpdateRequired As Core.Updater.Updater.UpdateRequiredEnum
    ReadOnly Property UpdateModule As Core.Updater.Interfaces.IUpdate

    Function SupportsDataType(ByVal type As DataType) As Boolean

    Sub Init(ByVal sageImporter As ISageImporter, ByVal type As DataType)

    Function ImportStammdaten(ByVal fileName As String) As IProtokollControl

    Function ImportBuchungen(ByVal fileName As String,
                             ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short,
                             ByVal sofortVerarbeiten As Boolean) As IProtokollControl
End Interface
