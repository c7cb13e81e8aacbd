Namespace Sys

    ''' <summary>
    ''' A domestic bank account: a row of KHKBankverbindungenD with Attribut 1.
    ''' </summary>
    Public Class BankverbindungInland
        Inherits Base.BankverbindungInlandBase

        ''' <summary>
        ''' NewBankverbindung builds this class only for the attribute Inlandszahlungsverkehr, after
        ''' it has replaced an id of 0 with a reserved ID.
        ''' </summary>
        Friend Sub New(ByVal id As Integer, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.BankverbindungRepositoryBase)
            MyBase.New(id, adresseId, mandantId, timestamp, repository)
        End Sub
    End Class

    ''' <summary>
    ''' A foreign bank account: a row of KHKBankverbindungenD with Attribut 2.
    ''' </summary>
    Public Class BankverbindungAusland
        Inherits Base.BankverbindungAuslandBase

        ''' <summary>
        ''' NewBankverbindung builds this class for every attribute other than
        ''' Inlandszahlungsverkehr. Any attribute value that is not the domestic one therefore also
        ''' lands here.
        ''' </summary>
        Friend Sub New(ByVal id As Integer, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.BankverbindungRepositoryBase)
            MyBase.New(id, adresseId, mandantId, timestamp, repository)
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKBankverbindungenD with the accounts' SEPA mandates on the importer's connection.
    ''' </summary>
    Public Class BankverbindungRepository
        Inherits Base.BankverbindungRepositoryBase

        ''' <summary>
        ''' The same helper is passed on to the mandate repository. Accounts and mandates therefore
        ''' take MandantId and reserved IDs from one object.
        ''' </summary>
        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' This field is typed as the concrete class because GetNewSepaMandat, Save(mandat,
        ''' account) and Delete(accountId), used below, are declared there rather than overriding
        ''' the base.
        ''' </summary>
        Private ReadOnly _sepaMandatRepository As Sys.SepaMandatRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            ' Each account repository builds its own mandate repository, which in turn builds the
            ' version and use repositories.
            _sepaMandatRepository = New Sys.SepaMandatRepository(helper)
        End Sub

        Protected Friend Overrides ReadOnly Property SepaMandatRepository As Base.SepaMandatRepositoryBase
            Get
                ' The base sees the same instance that the Friend calls in this class use.
                Return _sepaMandatRepository
            End Get
        End Property

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal bankverbindung As Base.BankverbindungSharedBase) As Long
            ' Reads the Timestamp stored in the account's row, found by its primary key values,
            ' instead of the value the entity holds.
            Return _helper.GetTimestamp(TABLENAME, bankverbindung.GetPrimaryKeyValues)
        End Function

        Protected Friend Overrides Function GetCountBankverbinungen(ByVal adresseId As Integer, ByVal excludeBankverbindungId As Integer) As Integer
            ' Counts the company's accounts of the address other than the excluded one. Example:
            ' the address has accounts with IDs 5 and 7, and excludeBankverbindungId is 5, so the
            ' result is 1.
            Return CInt(_helper.GetValue("SELECT COUNT(*) FROM KHKBankverbindungenD WHERE Mandant = @p0 AND Adresse = @p1 AND ID <> @p2", GetCurrentMandantID, adresseId, excludeBankverbindungId))
        End Function

        Protected Friend Overrides Function GetNewSepaMandat(ByVal bankverbindung As Base.BankverbindungSharedBase) As Base.SepaMandatBase
            ' Delegates so that the new mandate gets a reserved ID, the account's ID and country,
            ' and a fresh version.
            Return _sepaMandatRepository.GetNewSepaMandat(bankverbindung)
        End Function

        ''' <summary>
        ''' Whether KHKLaender marks the country key (as in an IBAN) as a member of the EU.
        ''' </summary>
        Protected Friend Overrides Function IsEULand(ByVal landKZ As String) As Boolean
            ' Any nonzero EU value counts as membership. A key that is not in KHKLaender gives
            ' False.
            Return _helper.Exists("SELECT 1 FROM KHKLaender WHERE Laenderschluessel = @p0 AND EU <> 0", landKZ)
        End Function

        ''' <summary>
        ''' The bank of the BLZ in KHKBanken; Nothing for an unknown BLZ.
        ''' </summary>
        Protected Friend Overrides Function GetInstitut(ByVal blz As String) As String
            Return CStr(_helper.GetValue("SELECT Institut FROM KHKBanken WHERE BLZ = @p0", blz))
        End Function

        Protected Friend Overrides Function GetBIC(ByVal blz As String) As String
            ' Uses the same BLZ lookup as GetInstitut, but reads the Swift column.
            Return CStr(_helper.GetValue("SELECT Swift FROM KHKBanken WHERE BLZ = @p0", blz))
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            ' This company ID is the Mandant filter for the account and mandate queries, and every
            ' account built here carries it.
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetBankverbindungList(ByVal selectQry As String) As IEnumerable(Of Base.BankverbindungSharedBase)
            ' Attribut is read as Short and cast to the enum to choose the class. A row whose ID
            ' is 0 would be treated as new by NewBankverbindung and given a reserved ID.
            Return _helper.GetEntities(Of Base.BankverbindungSharedBase)(selectQry,
                Function(row) NewBankverbindung(CType(CShort(row("Attribut")), Entities.BankverbindungAttribut), CInt(row(PRIMARYKEY_ID)), CInt(row("Adresse")), CLng(row(TIMESTAMP))))
        End Function

        ''' <summary>
        ''' A domestic or foreign account by the attribute; a new one (id 0) gets the next free ID.
        ''' </summary>
        Friend Function NewBankverbindung(ByVal attribut As Entities.BankverbindungAttribut, ByVal id As Integer, ByVal adresseId As Integer, ByVal timestamp As Long) As Base.BankverbindungSharedBase
            ' An id of 0 means a new account. Each such call reserves, and so uses up, the next ID
            ' of the table.
            If id = 0 Then id = _helper.ReserveNextId(TABLENAME)
            ' The company comes from the helper, not from the row, so loaded accounts take the
            ' current MandantId.
            If attribut = Entities.BankverbindungAttribut.Inlandszahlungsverkehr Then Return New BankverbindungInland(id, adresseId, GetCurrentMandantID, timestamp, Me)
            Return New BankverbindungAusland(id, adresseId, GetCurrentMandantID, timestamp, Me)
        End Function

        ''' <summary>
        ''' The account, then each of its mandates with its version.
        ''' </summary>
        Protected Friend Overrides Function Save(ByVal bankverbindung As Base.BankverbindungSharedBase) As Boolean
            ' The account row is written before its mandates, so the BankverbindungId the mandates
            ' carry is already in the table. The lambda builds the timestamp exception only if the
            ' helper asks for it.
            _helper.Save(TABLENAME, bankverbindung, Function() GetExceptionForInvalidTimestamp(bankverbindung))
            ' Every mandate is passed on. SepaMandatRepository.Save itself skips a mandate row
            ' that is unchanged, but still saves that mandate's version. This method has no False
            ' result.
            For Each mandat As Base.SepaMandatBase In bankverbindung.SepaMandatList
                _sepaMandatRepository.Save(mandat, bankverbindung)
            Next
            Return True
        End Function

        ''' <summary>
        ''' An account that open direct debits still use is not deleted.
        ''' </summary>
        Protected Friend Overrides Function IsDeleteAllowed(ByVal bankverbindung As Base.BankverbindungSharedBase, ByRef outMsg As String) As Boolean
            ' Any direct-debit proposal on the account blocks deletion, whatever mandate it uses.
            ' The account's own MandantId is used, and outMsg is set only when deletion is
            ' refused.
            If _helper.Exists("SELECT 1 FROM KHKLsVorschlaege WHERE Mandant = @p0 AND Bankverbindung = @p1", bankverbindung.MandantId, bankverbindung.Id) Then
                outMsg = My.Resources.SepaMandatOpenLastSchriftError
                Return False
            End If
            Return True
        End Function

        Protected Friend Overrides Function Delete(ByVal bankverbindung As Base.BankverbindungSharedBase) As Boolean
            ' The mandates, with their versions and uses, are deleted by account ID before the
            ' account row. The result reflects only the deletion of the account row.
            _sepaMandatRepository.Delete(bankverbindung.Id)
            Return _helper.Delete(TABLENAME, bankverbindung.GetPrimaryKeyValues)
        End Function
    End Class

    Public Class BankverbindungService
        Inherits Base.BankverbindungServiceBase

        ''' <summary>
        ''' This field is typed as the concrete class so that the Friend NewBankverbindung can be
        ''' reached.
        ''' </summary>
        Private ReadOnly _repository As BankverbindungRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _repository = New BankverbindungRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property Repository As Base.BankverbindungRepositoryBase
            Get
                Return _repository
            End Get
        End Property

        Protected Overrides Function GetNewDerivedBankverbindungInland(ByVal adresseID As Integer) As Base.BankverbindungInlandBase
            ' An id of 0 makes NewBankverbindung reserve the next free ID. Timestamp 0 marks a row
            ' not yet stored, and the domestic attribute makes the result a BankverbindungInland.
            Return _repository.NewBankverbindung(Entities.BankverbindungAttribut.Inlandszahlungsverkehr, 0, adresseID, 0)
        End Function

        Protected Overrides Function GetNewDerivedBankverbindungAusland(ByVal adresseID As Integer) As Base.BankverbindungAuslandBase
            ' The same as the domestic case, except that the foreign attribute makes
            ' NewBankverbindung return a BankverbindungAusland.
            Return _repository.NewBankverbindung(Entities.BankverbindungAttribut.Auslandszahlungsverkehr, 0, adresseID, 0)
        End Function
    End Class

    ''' <summary>
    ''' One row of KHKSepaLsMandat.
    ''' </summary>
    Public Class SepaMandat
        Inherits Base.SepaMandatBase

        ''' <summary>
        ''' The base constructor does not take the last execution date, so it is stored afterwards.
        ''' New mandates pass Nothing.
        ''' </summary>
        Friend Sub New(ByVal id As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal letzteAusfuehrungAm As Date?, ByVal repository As Base.SepaMandatRepositoryBase)
            MyBase.New(id, mandantId, timestamp, repository)
            _letzteAusfuehrungAm = letzteAusfuehrungAm
        End Sub

        ''' <summary>
        ''' A new mandate belongs to the account; its country is that of the account's IBAN (DE unless AT).
        ''' </summary>
        Friend Sub SetBankverbindung(ByVal bankverbindung As Base.BankverbindungSharedBase)
            ' For a new account this is the ID already reserved in NewBankverbindung, so the
            ' mandate can point to the account before it is saved.
            BankverbindungId = bankverbindung.Id
            ' A Nothing IBAN is treated as empty and gives DE. The comparison is case-sensitive:
            ' "AT12…" gives AT, while "at12…" or "CH12…" give DE.
            Land = If(If(bankverbindung.IBAN, String.Empty).StartsWith("AT"), Entities.Land.AT, Entities.Land.DE)
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKSepaLsMandat; the mandates' versions and uses through their repositories.
    ''' </summary>
    Public Class SepaMandatRepository
        Inherits Base.SepaMandatRepositoryBase

        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' Keeps the concrete type because GetNewVersion and Save(version, account) are declared on
        ''' it.
        ''' </summary>
        Private ReadOnly _versionRepository As SepaMandatVersionRepository
        Private ReadOnly _verwendungRepository As SepaMandatVerwendungRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            ' Both child repositories share this repository's helper, and with it the same
            ' MandantId and ID reservation.
            _versionRepository = New SepaMandatVersionRepository(helper)
            _verwendungRepository = New SepaMandatVerwendungRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property VersionRepository As Base.SepaMandatVersionRepositoryBase
            Get
                Return _versionRepository
            End Get
        End Property

        Protected Overrides ReadOnly Property VerwendungRepository As Base.SepaMandatVerwendungRepositoryBase
            Get
                Return _verwendungRepository
            End Get
        End Property

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal sepaMandat As Base.SepaMandatBase) As Long
            ' Reads the mandate row's stored Timestamp by its primary key values.
            Return _helper.GetTimestamp(TABLENAME, sepaMandat.GetPrimaryKeyValues)
        End Function

        ''' <summary>
        ''' Whether an open direct debit (KHKLsVorschlaege) uses the mandate of the account.
        ''' </summary>
        Protected Friend Overrides Function IsMandatUsedInLSvorschlaege(ByVal bankverbindungId As Integer, ByVal mandatId As Integer, ByVal land As Entities.Land) As Boolean
            ' Unlike IsDeleteAllowed on the account, this narrows the check to one mandate ID and
            ' country. The Land enum is written as Short to match the column.
            Return _helper.Exists("SELECT 1 FROM KHKLsVorschlaege WHERE Mandant = @p0 AND Bankverbindung = @p1 AND MandatId = @p2 AND Land = @p3", GetCurrentMandantID, bankverbindungId, mandatId, CShort(land))
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetSepaMandatList(ByVal selectQry As String) As IEnumerable(Of Base.SepaMandatBase)
            ' Here, unlike accounts, the company is taken from the row. LetzteAusfuehrungAm goes
            ' through RepositoryHelper.ToPropertyType as Date? before the cast.
            Return _helper.GetEntities(Of Base.SepaMandatBase)(selectQry,
                Function(row) New SepaMandat(CInt(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)),
                                             CType(RepositoryHelper.ToPropertyType(row("LetzteAusfuehrungAm"), GetType(Date?)), Date?), Me))
        End Function

        ''' <summary>
        ''' A new mandate of the account, with the next free ID and a new current version.
        ''' </summary>
        Friend Function GetNewSepaMandat(ByVal bankverbindung As Base.BankverbindungSharedBase) As Base.SepaMandatBase
            ' The mandate's ID is reserved at once, even if it is never saved. Timestamp 0 and
            ' Nothing for the last execution mark it as new.
            Dim mandat As New SepaMandat(_helper.ReserveNextId(TABLENAME), GetCurrentMandantID, 0, Nothing, Me)
            mandat.SetBankverbindung(bankverbindung)
            ' The version reserves its own ID in its own table and takes the mandate's ID as
            ' MandatId. Its debtor data is copied from the account now and copied again when it is
            ' saved while still new.
            mandat.SetSepaVersion(_versionRepository.GetNewVersion(mandat.Id, bankverbindung))
            mandat.SetVerwendungList(Nothing)
            Return mandat
        End Function

        ''' <summary>
        ''' A new or changed mandate, then its version.
        ''' </summary>
        Friend Sub Save(ByVal mandat As Base.SepaMandatBase, ByVal bankverbindung As Base.BankverbindungSharedBase)
            ' An existing mandate with no changes is not written. The lambda builds the timestamp
            ' exception only if the helper needs it.
            If mandat.IsNew OrElse mandat.IsDirty Then _helper.Save(TABLENAME, mandat, Function() GetExceptionForInvalidTimestamp(mandat))
            ' The version is checked even when the mandate row was skipped, because it can be new
            ' or changed on its own.
            If mandat.MandatVersion IsNot Nothing Then _versionRepository.Save(mandat.MandatVersion, bankverbindung)
        End Sub

        ''' <summary>
        ''' Deletes the mandates of the account with their versions and uses.
        ''' </summary>
        Friend Sub Delete(ByVal bankverbindungId As Integer)
            ' This subquery text selects the account's mandate IDs. It is embedded in both deletes
            ' below, each of which passes the same @p0 and @p1 values.
            Dim mandate = $"SELECT ID FROM {TABLENAME} WHERE Mandant = @p0 AND BankverbindungId = @p1"
            ' Versions and uses are deleted first, while the mandate rows the subquery reads still
            ' exist. Deleting the mandates first would empty the subquery and leave those rows
            ' behind.
            For Each table In {SepaMandatVersionRepository.TABLENAME, SepaMandatVerwendungRepository.TABLENAME}
                _helper.ExecuteNonQuery($"DELETE FROM {table} WHERE Mandant = @p0 AND MandatId IN ({mandate})", GetCurrentMandantID, bankverbindungId)
            Next
            ' Only after their versions and uses are gone are the account's mandates removed.
            _helper.ExecuteNonQuery($"DELETE FROM {TABLENAME} WHERE Mandant = @p0 AND BankverbindungId = @p1", GetCurrentMandantID, bankverbindungId)
        End Sub
    End Class

    ''' <summary>
    ''' One row of KHKSepaLsMandatVersion.
    ''' </summary>
    Public Class SepaMandatVersion
        Inherits Base.SepaMandatVersionBase

        Friend Sub New(ByVal id As Integer, ByVal sepaMandatId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.SepaMandatVersionRepositoryBase)
            MyBase.New(id, sepaMandatId, mandantId, timestamp, repository)
        End Sub

        ''' <summary>
        ''' A new version is the current one of its mandate, made today, for the debtor of the account.
        ''' </summary>
        Friend Sub SetNewValues(ByVal bankverbindung As Base.BankverbindungSharedBase)
            ' Aktuell and ErstelltAm (today's date, no time) are set again on each call. The
            ' debtor fields are a copy of the account at the time of the call.
            Aktuell = True
            ErstelltAm = Date.Today
            DebitorName = bankverbindung.KontoinhaberName
            DebitorIBAN = bankverbindung.IBAN
            DebitorBIC = bankverbindung.BicSwift
            DebitorStrasse = bankverbindung.KontoinhaberStrasse
            DebitorPlz = bankverbindung.KontoinhaberPLZ
            DebitorOrt = bankverbindung.KontoinhaberOrt
            DebitorLand = bankverbindung.KontoinhaberLand
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKSepaLsMandatVersion.
    ''' </summary>
    Public Class SepaMandatVersionRepository
        Inherits Base.SepaMandatVersionRepositoryBase

        Private ReadOnly _helper As RepositoryHelper

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
        End Sub

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal mandatVersion As Base.SepaMandatVersionBase) As Long
            Return _helper.GetTimestamp(TABLENAME, mandatVersion.GetPrimaryKeyValues)
        End Function

        Protected Friend Overrides Function IsMandatsreferenzAlreadyUsed(ByVal referenznummer As String) As Boolean
            ' Searches every version of the company, current or not and for any mandate, so a
            ' reference used by an older version also counts as taken.
            Return _helper.Exists("SELECT 1 FROM KHKSepaLsMandatVersion WHERE Mandant = @p0 AND MandatsNummer = @p1", GetCurrentMandantID, referenznummer)
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetSepaMandatVersionList(ByVal selectQry As String) As IEnumerable(Of Base.SepaMandatVersionBase)
            ' Each version is built with its own ID, its mandate's ID, and the row's company and
            ' Timestamp.
            Return _helper.GetEntities(Of Base.SepaMandatVersionBase)(selectQry,
                Function(row) New SepaMandatVersion(CInt(row(PRIMARYKEY_ID)), CInt(row("MandatId")), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me))
        End Function

        Friend Function GetNewVersion(ByVal sepaMandatId As Integer, ByVal bankverbindung As Base.BankverbindungSharedBase) As SepaMandatVersion
            ' The ID is reserved at creation, so a version that is never saved still uses one up.
            Dim version As New SepaMandatVersion(_helper.ReserveNextId(TABLENAME), sepaMandatId, GetCurrentMandantID, 0, Me)
            version.SetNewValues(bankverbindung)
            Return version
        End Function

        ''' <summary>
        ''' A new version takes the account's data as it is saved. The Timestamp saved is read back here,
        ''' as the mandate's reset keeps that of its version.
        ''' </summary>
        Friend Sub Save(ByVal version As Base.SepaMandatVersionBase, ByVal bankverbindung As Base.BankverbindungSharedBase)
            ' While the version is new, the account's current debtor data is copied again, so
            ' account edits made after the mandate was created are included. This also overwrites
            ' Aktuell and ErstelltAm.
            If version.IsNew Then DirectCast(version, SepaMandatVersion).SetNewValues(bankverbindung)
            ' A stored version with no changes is neither written nor re-read.
            If Not (version.IsNew OrElse version.IsDirty) Then Return
            _helper.Save(TABLENAME, version, Function() GetExceptionForInvalidTimestamp(version))
            version.ResetDirty(GetCurrentTimestamp(version))
        End Sub
    End Class

    ''' <summary>
    ''' One row of KHKSepaLsMandatVerwendung: a direct debit drawn on a mandate.
    ''' </summary>
    Public Class SepaMandatVerwendung
        Inherits Base.SepaMandatVerwendungBase

        Friend Sub New(ByVal id As Integer, ByVal sepaMandatId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.SepaMandatVerwendungRepositoryBase)
            MyBase.New(id, sepaMandatId, mandantId, timestamp, repository)
        End Sub
    End Class

    ''' <summary>
    ''' Reads KHKSepaLsMandatVerwendung.
    ''' </summary>
    Public Class SepaMandatVerwendungRepository
        Inherits Base.SepaMandatVerwendungRepositoryBase

        Private ReadOnly _helper As RepositoryHelper

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
        End Sub

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal mandatVerwendung As Base.SepaMandatVerwendungBase) As Long
            ' Reads a use row's stored Timestamp by its primary key values.
            Return _helper.GetTimestamp(TABLENAME, mandatVerwendung.GetPrimaryKeyValues)
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetSepaMandatVerwendungList(ByVal selectQry As String) As IEnumerable(Of Base.SepaMandatVerwendungBase)
            ' Uses are only loaded here, because this repository has no Save. Their rows are
            ' removed through SepaMandatRepository.Delete, which uses this class's TABLENAME.
            Return _helper.GetEntities(Of Base.SepaMandatVerwendungBase)(selectQry,
                Function(row) New SepaMandatVerwendung(CInt(row(PRIMARYKEY_ID)), CInt(row("MandatId")), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me))
        End Function
    End Class

End Namespace
