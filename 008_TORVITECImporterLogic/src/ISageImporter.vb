' Defines the host object a wizard receives in Init. It supplies the current Mandant context (ID,
' document date, fiscal year, properties), the database connection and one service object per data
' area, and it also acts as a combo-box value source and a disposable. SaveSageEntities accepts
' any number of entity collections. The three MainDevice transaction methods are separate calls,
' which leaves their pairing to the caller. CheckLicense turns an ILicenseInfo into the
' LicenseResult that WizardBase acts on.
Imports TORVITEC.Core.Data
Imports TORVITEC.Core.Data.Interfaces
Imports TORVITEC.OfficeLine.Data.Telrirel
Imports TORVITEC.OfficeLine.Data.Rewe
Imports TORVITEC.OfficeLine.Data.Sys
Imports TORVITEC.Shared.Data

Public Interface ISageImporter
    Inherits IComboBoxFactory
    Inherits IDisposable

    ReadOnly Property DevExpressVersion As DevExpressVersion

    ReadOnly Property MandantID As Short
    ReadOnly Property BelegDatum As Date
    ReadOnly Property Geschaeftsjahr As Short
    ReadOnly Property MandantProperties As IMandantProperties

    ''' <summary>
    ''' WizardBase casts this to MsSqlConnection when it builds its updater, so an implementation
    ''' returning another IAdoConnection fails there.
    ''' </summary>
    ReadOnly Property DBConnection As IAdoConnection
    ReadOnly Property AdresseService As IAdresseService
    ReadOnly Property BankverbindungService As IBankverbindungService
    ReadOnly Property GruppeService As IGruppeService
    ReadOnly Property KontokorrentService As IKontokorrentService
    ReadOnly Property KstKtrService As IKstKtrService
    ReadOnly Property BuchungenService As IBuchungService
    ReadOnly Property FestkontoService As IFestkontoService
    ReadOnly Property SteuercodeService As ISteuercodeService
    ReadOnly Property VertreterService As IVertreterService
    ReadOnly Property PreislisteService As IPreislisteService
    ReadOnly Property ZahlungskonditionService As IZahlungskonditionService
    ReadOnly Property SachkontoService As ISachkontoService
    ReadOnly Property MahnwesenService As IMahnwesenService
    ReadOnly Property UserPreferences As IUserPreferences
    Function GetSageRootPath() As String
    Function GetDevExpressReferencePath() As String

    ReadOnly Property Version As String
    Sub ReloadFactories()

    Sub BeginnMainDeviceTransaction()
    Sub CommitMainDeviceTransaction()
    Sub RollbackMainDeviceTransaction()

    ''' <summary>
    ''' ParamArray lets a caller pass zero, one or several collections in one call.
    ''' </summary>
    Sub SaveSageEntities(ParamArray entity() As IEnumerable(Of IEntity))

    ''' <summary>
    ''' Returns an Integer period, the same type ImportBuchungen takes for periode.
    ''' </summary>
    Function GetPeriodeForDate(datum As Date) As Integer
    Function CheckLicense(ByVal info As ILicenseInfo) As LicenseResult
End Interface
