Namespace Sys

    ''' <summary>
    ''' A debtor: a row of KHKKontokorrent with KtoArt 'D'.
    ''' </summary>
    Public Class KontokorrentDebitor
        Inherits Base.KontokorrentDebitorBase

        Friend Sub New(ByVal kto As String, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.KontokorrentRepositoryBase, Optional ByVal initialPraefix As String = Nothing)
            MyBase.New(kto, adresseId, mandantId, timestamp, repository)
            ' Only a given prefix is set, so loaded accounts, which pass none, keep the base
            ' default.
            If initialPraefix IsNot Nothing Then Me.InitialPraefix = initialPraefix
        End Sub
    End Class

    ''' <summary>
    ''' A creditor: a row of KHKKontokorrent with KtoArt 'K'.
    ''' </summary>
    Public Class KontokorrentKreditor
        Inherits Base.KontokorrentKreditorBase

        Friend Sub New(ByVal kto As String, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.KontokorrentRepositoryBase, Optional ByVal initialPraefix As String = Nothing)
            MyBase.New(kto, adresseId, mandantId, timestamp, repository)
            ' Works the same as the debtor constructor: without a prefix, InitialPraefix keeps its
            ' default.
            If initialPraefix IsNot Nothing Then Me.InitialPraefix = initialPraefix
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKKontokorrent on the importer's connection; new numbers come from the
    ''' debtor or creditor mask and stay reserved until saved or released.
    ''' </summary>
    Public Class KontokorrentRepository
        Inherits Base.KontokorrentRepositoryBase

        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' The source of the payment terms and collection types that are cached below.
        ''' </summary>
        Private ReadOnly _zahlungskonditionService As ZahlungskonditionService
        ''' <summary>
        ''' The user field definitions and collections of KHKKontokorrent come from this table
        ''' object.
        ''' </summary>
        Private ReadOnly _userFields As UserFieldTable
        ''' <summary>
        ''' Stays Nothing until the first read, then holds that list for the repository's lifetime.
        ''' Later changes in the database are not seen.
        ''' </summary>
        Private _zahlungskonditionen As List(Of Entities.IZahlungskondition)
        Private _inkassoarten As List(Of Entities.IInkassoart)

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            _zahlungskonditionService = New ZahlungskonditionService(helper)
            _userFields = New UserFieldTable(helper, TABLENAME)
        End Sub

        ''' <summary>
        ''' The company's payment terms, read once.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property ValidZahlungskonditionen As IEnumerable(Of Entities.IZahlungskondition)
            Get
                ' The first access queries the service and keeps the list, so later accesses
                ' return the same list without a query.
                If _zahlungskonditionen Is Nothing Then _zahlungskonditionen = _zahlungskonditionService.GetZahlungskonditionen.ToList
                Return _zahlungskonditionen
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ValidInkassoarten As IEnumerable(Of Entities.IInkassoart)
            Get
                If _inkassoarten Is Nothing Then _inkassoarten = _zahlungskonditionService.GetInkassoarten.ToList
                Return _inkassoarten
            End Get
        End Property

        Protected Friend Overrides Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
            Return _userFields.GetDefinition
        End Function

        Protected Friend Overrides Function GetNewUserFieldCollection() As [Shared].Data.UserFieldCollectionBase
            Return _userFields.GetNewCollection
        End Function

        Protected Friend Overrides Function GetMask(ByVal ktoArt As Entities.KtoArt) As IMask
            ' KtoArt Kunde selects the debtor mask. Every other value, Lieferant included, selects
            ' the creditor mask.
            Return Mask.GetMask(_helper, If(ktoArt = Entities.KtoArt.Kunde, MaskType.Debitor, MaskType.Kreditor))
        End Function

        ''' <summary>
        ''' The key of the entity names its properties; the table's columns are mapped from them.
        ''' </summary>
        Private Function GetKey(ByVal kto As Base.KontokorrentSharedBase) As IReadOnlyDictionary(Of String, Object)
            Return kto.GetPrimaryKeyValues.ToDictionary(Function(k) GetSqlFieldName(k.Key), Function(k) k.Value)
        End Function

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal kto As Base.KontokorrentSharedBase) As Long
            ' Reads the stored Timestamp by the column-named key.
            Return _helper.GetTimestamp(TABLENAME, GetKey(kto))
        End Function

        Public Overrides Function GetNextDebitorNummer(ByVal initial As String) As String
            Return GetNextNummer(Entities.KtoArt.Kunde, initial)
        End Function

        Public Overrides Function GetNextKreditorNummer(ByVal initial As String) As String
            Return GetNextNummer(Entities.KtoArt.Lieferant, initial)
        End Function

        ''' <summary>
        ''' Debtors and creditors share the numbers of the table, so both are reserved under its name.
        ''' </summary>
        Private Function GetNextNummer(ByVal ktoArt As Entities.KtoArt, ByVal initial As String) As String
            ' Every account number of the company, debtor or creditor, is read for each new number
            ' and passed to ReserveNextNumber together with the mask and the prefix.
            Dim numbers = _helper.GetDataTable("SELECT Kto FROM KHKKontokorrent WHERE Mandant = @p0", _helper.MandantId).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
            ' The DirectCast needs the object that GetMask returns to be a Mask. Otherwise it
            ' throws.
            Return _helper.ReserveNextNumber(TABLENAME, DirectCast(GetMask(ktoArt), Mask), initial, numbers)
        End Function

        Protected Friend Overrides Sub ReleaseKtoNummerFromCache(ByVal ktoArt As Entities.KtoArt, ByVal ktoNummer As String)
            ' ktoArt is not used, because numbers are reserved and released under the table name
            ' only.
            _helper.ReleaseNumber(TABLENAME, ktoNummer)
        End Sub

        Protected Friend Overrides Function ExistsKto(ByVal ktoNummer As String) As Boolean
            ' Matches a number of either kind of account.
            Return _helper.Exists("SELECT 1 FROM KHKKontokorrent WHERE Mandant = @p0 AND Kto = @p1", _helper.MandantId, ktoNummer)
        End Function

        ''' <summary>
        ''' Whether a row of the table names the account in the column.
        ''' </summary>
        Private Function IsKtoIn(ByVal table As String, ByVal column As String, ByVal kto As Base.KontokorrentSharedBase) As Boolean
            ' The table and column come from fixed literals in the callers below, while the values
            ' are passed as parameters. The account's own MandantId is used.
            Return _helper.Exists($"SELECT 1 FROM {table} WHERE Mandant = @p0 AND {column} = @p1", kto.MandantId, kto.KtoId)
        End Function

        Protected Friend Overrides Function IsKtoInVKBelege(ByVal kto As Base.KontokorrentDebitorBase) As Boolean
            Return IsKtoIn("KHKVKBelege", "Kto", kto)
        End Function

        Protected Friend Overrides Function IsKtoInWdhVertraegen(ByVal kto As Base.KontokorrentDebitorBase) As Boolean
            Return IsKtoIn("KHKWdhVertraege", "Kto", kto)
        End Function

        Protected Friend Overrides Function IsKtoInEKBelege(ByVal kto As Base.KontokorrentKreditorBase) As Boolean
            Return IsKtoIn("KHKEKBelege", "Kto", kto)
        End Function

        Protected Friend Overrides Function IsKtoHauptlieferant(ByVal kto As Base.KontokorrentKreditorBase) As Boolean
            ' A creditor counts when an article variant names it as Hauptlieferant.
            Return IsKtoIn("KHKArtikelVarianten", "Hauptlieferant", kto)
        End Function

        Protected Friend Overrides Function IsKtoInDispoStapel(ByVal kto As Base.KontokorrentKreditorBase) As Boolean
            Return IsKtoIn("KHKDispoStapel", "Kto", kto)
        End Function

        ''' <summary>
        ''' Whether another account names this one as its invoice recipient (or, for a creditor, issuer).
        ''' </summary>
        Protected Friend Overrides Function IsKtoAbwRE(ByVal kto As Base.KontokorrentSharedBase) As Boolean
            ' @p1 is used twice. The second use ignores an account that names itself. Example:
            ' 10001 naming 10001 does not count, but 10002 naming 10001 does.
            Return _helper.Exists("SELECT 1 FROM KHKKontokorrent WHERE Mandant = @p0 AND Rechnungsempfaenger = @p1 AND Kto <> @p1", kto.MandantId, kto.KtoId)
        End Function

        ''' <summary>
        ''' Whether a posting names the account on its debit or credit side.
        ''' </summary>
        Public Overrides Function IsKtoBebucht(ByVal kto As Base.KontokorrentSharedBase) As Boolean
            ' One posting on either side is enough.
            Return _helper.Exists("SELECT 1 FROM KHKBuchungsjournal WHERE Mandant = @p0 AND (KtoSoll = @p1 OR KtoHaben = @p1)", kto.MandantId, kto.KtoId)
        End Function

        Protected Overrides Function GetDummyDebitor() As Base.KontokorrentDebitorBase
            Return New KontokorrentDebitor(String.Empty, 0, GetCurrentMandantID, 0, Me)
        End Function

        Protected Overrides Function GetDummyKreditor() As Base.KontokorrentKreditorBase
            Return New KontokorrentKreditor(String.Empty, 0, GetCurrentMandantID, 0, Me)
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetKtoList(ByVal selectQry As String) As IEnumerable(Of Base.KontokorrentSharedBase)
            ' NewKto builds one entity per row.
            Return _helper.GetEntities(Of Base.KontokorrentSharedBase)(selectQry, AddressOf NewKto)
        End Function

        ''' <summary>
        ''' The account of the row's KtoArt with its payment term (a listed one, or the row's own
        ''' values when it names none) and its user fields.
        ''' </summary>
        Private Function NewKto(ByVal row As DataRow) As Base.KontokorrentSharedBase
            Dim kto As Base.KontokorrentSharedBase
            ' KtoArt "D" gives a debtor. Any other value gives a creditor.
            If CStr(row("KtoArt")) = "D" Then
                kto = New KontokorrentDebitor(CStr(row(PRIMARYKEY_ID)), CInt(row("Adresse")), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me)
            Else
                kto = New KontokorrentKreditor(CStr(row(PRIMARYKEY_ID)), CInt(row("Adresse")), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me)
            End If
            ' A named term is looked up by its key. Otherwise the periods are converted to days
            ' and the discount percentages read from the row's own columns.
            If row("Zahlungskond").ToString.Length > 0 Then
                kto.ZKD.SetZKD(row("Zahlungskond").ToString)
            Else
                kto.ZKD.Nettobedingung = GetZahlungsfristToTage(row("Nettobedingung").ToString)
                kto.ZKD.Skontobedingung1 = GetZahlungsfristToTage(row("Skontobedingung1").ToString)
                kto.ZKD.Skontobedingung2 = GetZahlungsfristToTage(row("Skontobedingung2").ToString)
                kto.ZKD.Skontoprozent1 = [Shared].Data.ConversionHelper.ToDecimal(row("Skontoprozent1"))
                kto.ZKD.Skontoprozent2 = [Shared].Data.ConversionHelper.ToDecimal(row("Skontoprozent2"))
                kto.ZKD.SetInkassoart(row("Inkassoart").ToString)
            End If
            ' The user fields come from the same row as the account.
            UserFieldTable.Fill(kto.UserFields, row)
            Return kto
        End Function

        Protected Friend Overrides Function Save(ByVal kto As Base.KontokorrentSharedBase) As Boolean
            If kto.IsNew Then
                ' A new account inserts all its field values, without any timestamp check.
                _helper.Insert(TABLENAME, kto.GetAllSqlFieldValues)
            ElseIf Not _helper.Update(TABLENAME, kto.GetChangedSqlFieldValues, GetKey(kto), kto.Timestamp) Then
                Throw GetExceptionForInvalidTimestamp(kto)
            End If
            Return True
        End Function

        Protected Friend Overrides Function Delete(ByVal kto As Base.KontokorrentSharedBase) As Boolean
            ' Deletes by the column-named key of the entity.
            Return _helper.Delete(TABLENAME, GetKey(kto))
        End Function

        Protected Friend Overrides Function GetIgnoredFields(ByVal baseIgnoredFields As List(Of String)) As List(Of String)
            ' Returns the base list unchanged, adding no fields of its own.
            Return baseIgnoredFields
        End Function
    End Class

    Public Class KontokorrentService
        Inherits Base.KontokorrentServiceBase

        Private ReadOnly _repository As KontokorrentRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _repository = New KontokorrentRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property Repository As Base.KontokorrentRepositoryBase
            Get
                Return _repository
            End Get
        End Property

        ''' <summary>
        ''' A new debtor or creditor of the address, numbered from the prefix by its mask.
        ''' </summary>
        Protected Overrides Function GetNewDerivedEntity(ByVal art As Entities.KtoArt, ByVal prefix As String, ByVal adresseId As Integer) As Base.KontokorrentSharedBase
            If art = Entities.KtoArt.Kunde Then
                ' The number is reserved before the entity exists and stays reserved until it is
                ' saved or released. The prefix is used both for numbering and as InitialPraefix.
                Return New KontokorrentDebitor(_repository.GetNextDebitorNummer(prefix), adresseId, _repository.GetCurrentMandantID, 0, _repository, prefix)
            End If
            ' Every KtoArt other than Kunde gives a creditor numbered by the creditor mask.
            Return New KontokorrentKreditor(_repository.GetNextKreditorNummer(prefix), adresseId, _repository.GetCurrentMandantID, 0, _repository, prefix)
        End Function
    End Class

End Namespace
