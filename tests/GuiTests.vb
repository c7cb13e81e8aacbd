''' <summary>
''' Die Regeln, auf denen der Import-Assistent (007) steht: welche Formate er zu einem Datentyp findet und
''' was der Buchungsimport vorschlägt. Unter Xvfb, auf einer neuen Firmendatenbank des SQL-Server-Stand-ins.
''' </summary>
Public Class GuiTests
    Implements IDisposable

    Private ReadOnly _company As New TestCompany()
    Private ReadOnly _folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        _company.Dispose()
        IO.Directory.Delete(_folder, True)
    End Sub

    <Fact>
    Public Sub PlugInFactory_findet_die_Formate_neben_dem_Programm_die_den_Datentyp_koennen()
        Dim message As String = Nothing
        Dim rewe = Importer.GUI.PlugInFactory.GetImportFormate(IWizard.DataType.StammdatenRewe, message)
        Dim wawi = Importer.GUI.PlugInFactory.GetImportFormate(IWizard.DataType.StammdatenWawi, message)
        Dim buchungen = Importer.GUI.PlugInFactory.GetImportFormate(IWizard.DataType.Buchungsdaten, message)

        Assert.Contains(rewe, Function(format) TypeOf format Is Importer.ClassicLine.Logic.ClassicLineWizard)
        Assert.DoesNotContain(wawi, Function(format) TypeOf format Is Importer.ClassicLine.Logic.ClassicLineWizard)
        Assert.Contains(buchungen, Function(format) TypeOf format Is BuchungsFormat)
        Assert.DoesNotContain(rewe, Function(format) TypeOf format Is BuchungsFormat)
        Assert.Null(message)
    End Sub

    <Fact>
    Public Sub Buchungsimport_schlaegt_den_Sitzungsnamen_aus_dem_Dateinamen_vor()
        ' Formate mit Datenbank-Skripten würden sonst im Update-Dialog fragen.
        Dim modules = Importer.GUI.PlugInFactory.GetImportFormate(IWizard.DataType.Buchungsdaten, Nothing).Select(Function(format) format.UpdateModule).Where(Function(m) m IsNot Nothing).ToList()
        Call New Updater(CType(_company.Importer.DBConnection, MsSqlConnection), modules).UpdateDB()
        Dim file As String = IO.Path.Combine(_folder, "Maerz.csv")
        IO.File.WriteAllText(file, String.Empty)

        Using wizard As New Importer.GUI.Controls.WizardBuchungsimport()
            Assert.True(wizard.InitWizard(_company.Importer))
            ' Periode des Belegdatums (15.03.2026) und das erste Journal
            Assert.Equal(2026003, wizard.ctrBuchungExt.SelectedBuchungsperiode)
            Assert.Equal(1S, wizard.ctrBuchungExt.SelectedBuchungskreis)

            wizard.txtFile.Text = file
            wizard.txtFile.DoValidate()
            Assert.Equal("Maerz", wizard.ctrBuchungExt.Sitzung)

            ' Ein angegebener Name bleibt; eine fehlende Datei schlägt nichts vor.
            wizard.ctrBuchungExt.Sitzung = "Eigene"
            wizard.txtFile.DoValidate()
            Assert.Equal("Eigene", wizard.ctrBuchungExt.Sitzung)
            wizard.ctrBuchungExt.Sitzung = String.Empty
            wizard.txtFile.Text = IO.Path.Combine(_folder, "April.csv")
            wizard.txtFile.DoValidate()
            Assert.Equal(String.Empty, wizard.ctrBuchungExt.Sitzung)
        End Using
    End Sub

End Class

''' <summary>
''' Ein Import-Format nur für Buchungen, das der Assistent neben den Tests findet.
''' </summary>
Public Class BuchungsFormat
    Inherits WizardBase

    Public Overrides ReadOnly Property Name As String = "Buchungstest"
    Public Overrides ReadOnly Property HasSettings As Boolean = False
    Public Overrides ReadOnly Property SettingsControl As ISettingsControl = Nothing
    Public Overrides ReadOnly Property OpenFileDialogFilter As String = "CSV|*.csv"
    Protected Overrides ReadOnly Property HasDemoMode As Boolean = True

    Protected Overrides Function GetDerivedUpdateModule() As IUpdate
        Return Nothing
    End Function

    Public Overrides Function SupportsDataType(ByVal type As IWizard.DataType) As Boolean
        Return type = IWizard.DataType.Buchungsdaten
    End Function

    Public Overrides Function ImportStammdatenIntoSage(ByVal fileName As String) As IProtokollControl
        Return Nothing
    End Function

    Public Overrides Function ImportBuchungenIntoSage(ByVal fileName As String, ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short, ByVal sofortVerarbeiten As Boolean) As IProtokollControl
        Return Nothing
    End Function
End Class
