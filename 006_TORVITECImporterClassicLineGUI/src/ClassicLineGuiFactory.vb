' Builds the ClassicLine GUI controls the importer asks for through IClassicLineGuiFactory: a
' settings control and one protocol control for each import kind. Each call creates a new control
' from the arguments it is given.
Imports TORVITEC.Importer.ClassicLine.Logic
Imports TORVITEC.Importer.ClassicLine.Logic.Settings
Imports TORVITEC.Importer.Logic

Public Class ClassicLineGuiFactory : Implements IClassicLineGuiFactory

    Public ReadOnly Property DevExpressVersion As DevExpressVersion Implements IGuiFactory.DevExpressVersion
        Get
            ' Returns a constant, so the value changes only when this code changes.
            Return DevExpressVersion.DX_17_2_6
        End Get
    End Property

    Public Function GetNewSettingsControl(settingsService As ISettingsService, type As IWizard.DataType) As ISettingsControl Implements IGuiFactory.GetNewSettingsControl
        Return New SettingsControl(settingsService, type)
    End Function

    Public Function GetNewStammdatenimportProtokollControl(protokoll As IEnumerable(Of IStammdatenimportProtokoll)) As IProtokollControl Implements IClassicLineGuiFactory.GetNewStammdatenimportProtokollControl
        Return New StammdatenimportProtokollControl(protokoll)
    End Function

    Public Function GetNewBuchungsimportProtokollControl(protokoll As IEnumerable(Of IBuchungsimportProtokoll)) As IProtokollControl Implements IClassicLineGuiFactory.GetNewBuchungsimportProtokollControl
        ' The protocol list is passed on as it is, and the control binds it directly as its grid
        ' data source.
        Return New BuchungsimportProtokollControl(protokoll)
    End Function
End Class
