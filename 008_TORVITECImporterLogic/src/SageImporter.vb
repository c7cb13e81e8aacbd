''' <summary>
''' The base module: connects the plug-in to its host. Built from what the host hands it (the open
''' company connection and the company's facts), it hands out the services of the company database.
''' </summary>
Public Class SageImporter
    Inherits Settings.ComboBoxFactoryBase
    Implements ISageImporter

    ''' <summary>
    ''' Wraps the host's open IDbConnection; nothing here opens or closes it, and Dispose is empty,
    ''' so closing the connection stays with the host.
    ''' </summary>
    Private ReadOnly _connection As Core.Data.MsSql.MsSqlConnection
    ''' <summary>
    ''' A single helper, bound to the wrapped connection and the company number, is shared by every
    ''' service, so all their statements run on the connection where BeginnMainDeviceTransaction
    ''' starts the transaction.
    ''' </summary>
    Private ReadOnly _helper As RepositoryHelper
    ''' <summary>
    ''' Kept as an untyped object and read only by SageInfo, which finds the root and DevExpress
    ''' reference paths from it.
    ''' </summary>
    Private ReadOnly _sageMandant As Object

    ''' <summary>
    ''' This and the other service fields are set only by ReloadFactories, and each property below
    ''' returns the instance it created last.
    ''' </summary>
    Private _gruppeService As Sys.IGruppeService
    Private _adresseService As Sys.IAdresseService
    Private _bankverbindungService As Sys.IBankverbindungService
    Private _kontokorrentService As Sys.IKontokorrentService
    Private _kstKtrService As Rewe.IKstKtrService
    Private _buchungenService As Rewe.IBuchungService
    Private _festkontoService As Rewe.IFestkontoService
    Private _steuercodeService As Rewe.ISteuercodeService
    Private _vertreterService As Telrirel.IVertreterService
    Private _preislisteService As Telrirel.IPreislisteService
    Private _zahlungskonditionService As Sys.IZahlungskonditionService
    Private _sachkontoService As Rewe.ISachkontoService
    Private _mahnwesenService As Rewe.IMahnwesenService

    ''' <param name="sageMandant">The host's company object, whose assembly tells the ERP's version.</param>
    Public Sub New(ByVal sageMandant As Object, ByVal connection As IDbConnection, ByVal mandantID As Short, ByVal geschaeftsjahr As Short, ByVal belegDatum As Date,
                   ByVal benutzer As String, ByVal mandantProperties As IMandantProperties, ByVal devExpressVersion As DevExpressVersion)
        ' The base factory receives Nothing because the importer does not exist yet; the next line
        ' then hands the inherited field this instance itself.
        MyBase.New(Nothing)
        _sageImporter = Me
        _sageMandant = sageMandant
        _connection = New Core.Data.MsSql.MsSqlConnection(connection)
        ' The helper must be built after _connection, since it takes the wrapped connection and
        ' not the host's raw one.
        _helper = New RepositoryHelper(_connection, mandantID)
        Me.MandantID = mandantID
        Me.Geschaeftsjahr = geschaeftsjahr
        Me.BelegDatum = belegDatum
        Me.MandantProperties = mandantProperties
        Me.DevExpressVersion = devExpressVersion
        ' User preferences are kept per user name, so the settings that LoadSettings and
        ' SaveSettings handle differ between users.
        UserPreferences = New UserPreferences(benutzer)
        ' This runs last, once _helper is set, so every service property is filled by the time the
        ' constructor returns.
        ReloadFactories()
    End Sub

    Public ReadOnly Property DevExpressVersion As DevExpressVersion Implements ISageImporter.DevExpressVersion
    Public ReadOnly Property MandantID As Short Implements ISageImporter.MandantID
    Public ReadOnly Property BelegDatum As Date Implements ISageImporter.BelegDatum
    Public ReadOnly Property Geschaeftsjahr As Short Implements ISageImporter.Geschaeftsjahr
    Public ReadOnly Property MandantProperties As IMandantProperties Implements ISageImporter.MandantProperties
    Public ReadOnly Property UserPreferences As IUserPreferences Implements ISageImporter.UserPreferences

    Public ReadOnly Property DBConnection As Core.Data.Interfaces.IAdoConnection Implements ISageImporter.DBConnection
        Get
            ' Returns the same wrapped connection the services use, so statements issued through
            ' it run on the same connection as theirs.
            Return _connection
        End Get
    End Property

    Public ReadOnly Property AdresseService As Sys.IAdresseService Implements ISageImporter.AdresseService
        Get
            Return _adresseService
        End Get
    End Property

    Public ReadOnly Property BankverbindungService As Sys.IBankverbindungService Implements ISageImporter.BankverbindungService
        Get
            Return _bankverbindungService
        End Get
    End Property

    Public ReadOnly Property GruppeService As Sys.IGruppeService Implements ISageImporter.GruppeService
        Get
            Return _gruppeService
        End Get
    End Property

    Public ReadOnly Property KontokorrentService As Sys.IKontokorrentService Implements ISageImporter.KontokorrentService
        Get
            Return _kontokorrentService
        End Get
    End Property

    Public ReadOnly Property KstKtrService As Rewe.IKstKtrService Implements ISageImporter.KstKtrService
        Get
            Return _kstKtrService
        End Get
    End Property

    Public ReadOnly Property BuchungenService As Rewe.IBuchungService Implements ISageImporter.BuchungenService
        Get
            Return _buchungenService
        End Get
    End Property

    Public ReadOnly Property FestkontoService As Rewe.IFestkontoService Implements ISageImporter.FestkontoService
        Get
            Return _festkontoService
        End Get
    End Property

    Public ReadOnly Property SteuercodeService As Rewe.ISteuercodeService Implements ISageImporter.SteuercodeService
        Get
            Return _steuercodeService
        End Get
    End Property

    Public ReadOnly Property VertreterService As Telrirel.IVertreterService Implements ISageImporter.VertreterService
        Get
            Return _vertreterService
        End Get
    End Property

    Public ReadOnly Property PreislisteService As Telrirel.IPreislisteService Implements ISageImporter.PreislisteService
        Get
            Return _preislisteService
        End Get
    End Property

    Public ReadOnly Property ZahlungskonditionService As Sys.IZahlungskonditionService Implements ISageImporter.ZahlungskonditionService
        Get
            Return _zahlungskonditionService
        End Get
    End Property

    Public ReadOnly Property SachkontoService As Rewe.ISachkontoService Implements ISageImporter.SachkontoService
        Get
            Return _sachkontoService
        End Get
    End Property

    Public ReadOnly Property MahnwesenService As Rewe.IMahnwesenService Implements ISageImporter.MahnwesenService
        Get
            Return _mahnwesenService
        End Get
    End Property

    Public ReadOnly Property Version As String Implements ISageImporter.Version
        Get
            ' This is the version of the logic assembly itself, not of the host ERP, which
            ' MandantProperties.SageVersion carries.
            Return GetType(SageImporter).Assembly.GetName.Version.ToString
        End Get
    End Property

    Public Function GetSageRootPath() As String Implements ISageImporter.GetSageRootPath
        Return SageInfo.GetRootPath(_sageMandant)
    End Function

    Public Function GetDevExpressReferencePath() As String Implements ISageImporter.GetDevExpressReferencePath
        Return SageInfo.GetDevExpressReferencePath(_sageMandant)
    End Function

    ''' <summary>
    ''' Creates the services anew, e.g. after a database update changed the tables they read.
    ''' </summary>
    Public Sub ReloadFactories() Implements ISageImporter.ReloadFactories
        ' Every service is rebuilt on the shared helper; a caller that kept a reference to an
        ' earlier instance goes on using that old instance.
        _gruppeService = New Sys.GruppeService(_helper)
        _zahlungskonditionService = New Sys.ZahlungskonditionService(_helper)
        _steuercodeService = New Rewe.SteuercodeService(_helper)
        _festkontoService = New Rewe.FestkontoService(_helper)
        _mahnwesenService = New Rewe.MahnwesenService(_helper)
        _vertreterService = New Telrirel.VertreterService(_helper)
        _preislisteService = New Telrirel.PreislisteService(_helper)
        _adresseService = New Sys.AdresseService(_helper)
        _kontokorrentService = New Sys.KontokorrentService(_helper)
        _kstKtrService = New Rewe.KstKtrService(_helper)
        _sachkontoService = New Rewe.SachkontoService(_helper)
        _buchungenService = New Rewe.BuchungService(_helper)
        _bankverbindungService = New Sys.BankverbindungService(_helper)
    End Sub

    Public Sub BeginnMainDeviceTransaction() Implements ISageImporter.BeginnMainDeviceTransaction
        ' Begin, commit and rollback all act on the one wrapped connection the services write
        ' through; an exception from SaveSageEntities leaves the open transaction for the caller
        ' to roll back.
        _connection.BeginTransaction()
    End Sub

    Public Sub CommitMainDeviceTransaction() Implements ISageImporter.CommitMainDeviceTransaction
        _connection.CommitTransaction()
    End Sub

    Public Sub RollbackMainDeviceTransaction() Implements ISageImporter.RollbackMainDeviceTransaction
        _connection.RollbackTransaction()
    End Sub

    ''' <summary>
    ''' Hands each collection to the Save of the service of its entities.
    ''' </summary>
    Public Sub SaveSageEntities(ParamArray entity() As IEnumerable(Of [Shared].Data.IEntity)) Implements ISageImporter.SaveSageEntities
        ' Each collection goes to the first branch whose interface all of its elements implement,
        ' tested in the order below; a mixed collection, or one of an unlisted type, is skipped
        ' without error, and an empty one passes the first All test and reaches the group
        ' service's Save with no items.
        For Each list In entity
            If list.All(Function(e) TypeOf e Is Sys.Entities.IGruppe) Then
                ThrowFailed(_gruppeService.Save(list.Cast(Of Sys.Entities.IGruppe)))
            ElseIf list.All(Function(e) TypeOf e Is Telrirel.Entities.IVertreter) Then
                ThrowFailed(_vertreterService.Save(list.Cast(Of Telrirel.Entities.IVertreter)))
            ElseIf list.All(Function(e) TypeOf e Is Sys.Entities.IAdresse) Then
                ThrowFailed(_adresseService.Save(list.Cast(Of Sys.Entities.IAdresse)))
            ElseIf list.All(Function(e) TypeOf e Is Sys.Entities.IKontokorrentShared) Then
                ThrowFailed(_kontokorrentService.Save(list.Cast(Of Sys.Entities.IKontokorrentShared)))
            ElseIf list.All(Function(e) TypeOf e Is Sys.Entities.IBankverbindungShared) Then
                ThrowFailed(_bankverbindungService.Save(list.Cast(Of Sys.Entities.IBankverbindungShared)))
            ElseIf list.All(Function(e) TypeOf e Is Rewe.Entities.IKstKtr) Then
                ThrowFailed(_kstKtrService.Save(list.Cast(Of Rewe.Entities.IKstKtr)))
            ElseIf list.All(Function(e) TypeOf e Is Rewe.Entities.ISachkonto) Then
                ThrowFailed(_sachkontoService.Save(list.Cast(Of Rewe.Entities.ISachkonto)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' What a service refused reaches the caller as the single Save gives it: its messages in an exception.
    ''' </summary>
    Private Shared Sub ThrowFailed(Of T)(ByVal result As ResultInfo(Of T))
        ' The messages of the failed items are joined one per line; the exception ends the loop in
        ' SaveSageEntities, so the collections after it are not saved.
        If result.CountFailed > 0 Then Throw New Exception(String.Join(Environment.NewLine, result.FailedItems.Values))
    End Sub

    ''' <summary>
    ''' The posting period of the company that holds the date (year * 1000 + period), 0 when none does.
    ''' </summary>
    Public Function GetPeriodeForDate(ByVal datum As Date) As Integer Implements ISageImporter.GetPeriodeForDate
        ' @p0 is the company and @p1 the date without its time, so a date matches a period whose
        ' Beginn and Ende enclose it on either boundary day; when no row comes back, the If gives
        ' 0.
        Return CInt(If(_helper.GetValue("SELECT Periode FROM KHKPerioden WHERE Mandant = @p0 AND Beginn <= @p1 AND Ende >= @p1", MandantID, datum.Date), 0))
    End Function

    ''' <summary>
    ''' No licence file is read here: a format with a demo mode runs under the demo licence, any other
    ''' is not licensed.
    ''' </summary>
    Public Function CheckLicense(ByVal info As ILicenseInfo) As LicenseResult Implements ISageImporter.CheckLicense
        ' For example, a format with a demo mode gets IsDemoLicense here, which makes
        ' LicenseInfo.MaxDatensaetze 10; any other format gets IsNotLicensed.
        Return If(info.HasDemoMode, LicenseResult.IsDemoLicense, LicenseResult.IsNotLicensed)
    End Function

    ''' <summary>
    ''' Left empty: neither the connection nor the services are released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

''' <summary>
''' The company's facts as the host knows them.
''' </summary>
Public Class MandantProperties
    Implements IMandantProperties

    ''' <summary>
    ''' Only stores the host's facts; the importer reads them through the IMandantProperties
    ''' members.
    ''' </summary>
    Public Sub New(ByVal sprache As String, ByVal laenderkennzeichen As String, ByVal euLaender As IEnumerable(Of String), ByVal wkz As String, ByVal sageLizenznummer As String, ByVal sageVersion As String)
        Me.Sprache = sprache
        Me.Laenderkennzeichen = laenderkennzeichen
        Me.EULaender = euLaender
        Me.WKz = wkz
        Me.SageLizenznummer = sageLizenznummer
        Me.SageVersion = sageVersion
    End Sub

    Public ReadOnly Property Sprache As String Implements IMandantProperties.Sprache
    Public ReadOnly Property Laenderkennzeichen As String Implements IMandantProperties.Laenderkennzeichen
    Public ReadOnly Property EULaender As IEnumerable(Of String) Implements IMandantProperties.EULaender
    Public ReadOnly Property WKz As String Implements IMandantProperties.WKz
    Public ReadOnly Property SageLizenznummer As String Implements IMandantProperties.SageLizenznummer
    Public ReadOnly Property SageVersion As String Implements IMandantProperties.SageVersion
End Class
