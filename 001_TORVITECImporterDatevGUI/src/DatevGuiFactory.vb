''' <summary>
''' Creates the settings control and the master-data import log control; its DevExpress version lets
''' WizardBase.FindGuiFactory pick this factory only when it matches the importer's.
''' </summary>
Public Class DatevGuiFactory : Implements IGuiFactory

    Public ReadOnly Property DevExpressVersion As DevExpressVersion Implements IGuiFactory.DevExpressVersion
        Get
            Return DevExpressVersion.DX_17_2_6
        End Get
    End Property

    Public Function GetNewSettingsControl(settingsService As Datev.Logic.Settings.ISettingsService, type As IWizard.DataType) As ISettingsControl Implements IGuiFactory.GetNewSettingsControl
        ' The data type is not used, so every type gets the same control on the given settings
        ' service.
        Return New SettingsControl(settingsService)
    End Function

    Public Function GetNewStammdatenimportProtokollControl(protokoll As IEnumerable(Of IStammdatenimportProtokoll)) As IProtokollControl Implements IGuiFactory.GetNewStammdatenimportProtokollControl
        Return New StammdatenimportProtokollControl(protokoll)
    End Function
End Class
