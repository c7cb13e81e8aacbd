Imports TORVITEC.Importer.ClassicLine.Logic.Settings
Imports TORVITEC.Importer.GUI.Controls
Imports TORVITEC.Importer.Logic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class SettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISettingsControl

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboBuchungBankeinzugDeb As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboBuchungSelbstzahlerDeb As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents cboBuchungVerwendungszweck As TORVITEC.Importer.GUI.Controls.LabeledLookupEdit
    Friend WithEvents xtpBuchungMahnstufen As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents mgBuchungMahnstufen As TORVITEC.Importer.GUI.Controls.MappingGrid
    ''' <summary>
    ''' A HelpProvider shows the help set on it for a control when the user presses F1 while
    ''' that control has focus.
    ''' </summary>
    Friend WithEvents hlpConfluence As System.Windows.Forms.HelpProvider

#Region " Ereignisse "

    ''' <summary>
    ''' Ereignis das ausgelöst werden soll, sobald das Formular geschlossen werden soll.
    ''' </summary>
    Public Event Close As ISettingsControl.CloseEventHandler Implements ISettingsControl.Close
    ''' <summary>
    ''' Ereignis zur Anzeige von Fehlermeldungen.
    ''' </summary>
    Public Event ShowErrorMessage As ISettingsControl.ShowErrorMessageEventHandler Implements ISettingsControl.ShowErrorMessage
    ''' <summary>
    ''' Ereignis zur Anzeige von Warnungen mit Rückgabewert.
    ''' </summary>
    Public Event ShowWarningMessageBox As ISettingsControl.ShowWarningMessageBoxEventHandler Implements ISettingsControl.ShowWarningMessageBox
    ''' <summary>
    ''' Ereignis zur Anzeige von allgemeinen Meldungen mit Rückgabewert.
    ''' </summary>
    Public Event ShowMessageBox As ISettingsControl.ShowMessageBoxEventHandler Implements ISettingsControl.ShowMessageBox

#End Region

#Region " Datenfelder "

    ''' <summary>
    ''' Held as the interface type, so this panel depends only on the ISettingsService contract
    ''' and not on a particular implementation.
    ''' </summary>
    Private _settingsService As ISettingsService

    Private _settings As ISettings

    ''' <summary>
    ''' Typed as IWizard.DataType, so the field only takes values of that enumeration.
    ''' </summary>
    Private _type As IWizard.DataType

#End Region

End Class
