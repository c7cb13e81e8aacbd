Namespace Rewe

    ''' <summary>
    ''' A cost centre (KstPreset 'T') or cost unit ('R'): one row of KHKKostenstellen.
    ''' </summary>
    Public Class KstKtr
        Inherits Base.KstKtrBase

        ''' <summary>
        ''' Forwards the key fields and the loaded timestamp; GetNewDerivedEntity passes timestamp 0
        ''' here for a number that has no row yet.
        ''' </summary>
        Friend Sub New(ByVal kstStelle As String, ByVal mandantId As Short, ByVal kstPreset As Entities.KstPreset, ByVal timestamp As Long, ByVal repository As Base.KstKtrRepositoryBase, Optional ByVal initialPraefix As String = Nothing)
            MyBase.New(kstStelle, mandantId, kstPreset, timestamp, repository)
            ' Only a given prefix replaces InitialPraefix; with Nothing, as for rows read from the
            ' table, the base class's value stays.
            If initialPraefix IsNot Nothing Then Me.InitialPraefix = initialPraefix
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKKostenstellen on the importer's connection; new numbers come from the cost
    ''' centre or cost unit mask and stay reserved until saved or released.
    ''' </summary>
    Public Class KstKtrRepository
        Inherits Base.KstKtrRepositoryBase

        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' User-defined columns of KHKKostenstellen: the definition and new collections come from
        ''' here, and GetKstKtrList fills them for each row read.
        ''' </summary>
        Private ReadOnly _userFields As UserFieldTable

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            _userFields = New UserFieldTable(helper, TABLENAME)
        End Sub

        Protected Friend Overrides Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
            Return _userFields.GetDefinition
        End Function

        Protected Friend Overrides Function GetNewUserFieldCollection() As [Shared].Data.UserFieldCollectionBase
            Return _userFields.GetNewCollection
        End Function

        Protected Friend Overrides Function GetMask(ByVal isKst As Boolean) As IMask
            ' Cost centres get the Kostenstelle mask and cost units the Kostentraeger mask;
            ' GetNextNummer casts the result to the concrete Mask type.
            Return Mask.GetMask(_helper, If(isKst, MaskType.Kostenstelle, MaskType.Kostentraeger))
        End Function

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal kstKtr As Base.KstKtrBase) As Long
            Return _helper.GetTimestamp(TABLENAME, kstKtr.GetPrimaryKeyValues)
        End Function

        Private Shared Function GetPresetCode(ByVal kstPreset As Entities.KstPreset) As String
            ' Maps the preset to the code in the KstPreset column: Kostenstelle is 'T' and any
            ' other value is 'R'; GetKstKtrList reads the codes back the same way.
            Return If(kstPreset = Entities.KstPreset.Kostenstelle, "T", "R")
        End Function

        Protected Friend Overrides Function IsDefinedAsVerdichtungskonto(ByVal kstStelleId As String, ByVal kstPreset As Entities.KstPreset) As Boolean
            ' A row counts only if number, preset and the current company all match and its
            ' Verdichtung flag is not 0.
            Return _helper.Exists("SELECT 1 FROM KHKKostenstellen WHERE Mandant = @p0 AND KstStelle = @p1 AND KstPreset = @p2 AND Verdichtung <> 0", _helper.MandantId, kstStelleId, GetPresetCode(kstPreset))
        End Function

        Protected Friend Overrides Function IsUsedAsVerdichtungskonto(ByVal kstKtr As Base.KstKtrBase) As Boolean
            ' True when any row of the same preset in the entity's company names this number in
            ' VerdichtungAuf.
            Return _helper.Exists("SELECT 1 FROM KHKKostenstellen WHERE Mandant = @p0 AND VerdichtungAuf = @p1 AND KstPreset = @p2", kstKtr.MandantId, kstKtr.KstStelleId, GetPresetCode(kstKtr.KstPreset))
        End Function

        ''' <summary>
        ''' Whether a cost posting or a split line names the cost centre or cost unit.
        ''' </summary>
        Protected Friend Overrides Function IsBebucht(ByVal kstKtr As Base.KstKtrBase) As Boolean
            ' The column name is one of two fixed literals, so only the company and the number
            ' travel as parameters in the interpolated SQL.
            Dim column = If(kstKtr.KstPreset = Entities.KstPreset.Kostenstelle, "Kostenstelle", "Kostentraeger")
            ' UNION lets one Exists query cover both tables, with @p0 and @p1 used in both halves;
            ' for example, a cost unit found only in KHKSdivBuchungen still yields True.
            Return _helper.Exists($"SELECT 1 FROM KHKKostenbuchungen WHERE Mandant = @p0 AND {column} = @p1 UNION SELECT 1 FROM KHKSdivBuchungen WHERE Mandant = @p0 AND {column} = @p1", kstKtr.MandantId, kstKtr.KstStelleId)
        End Function

        Protected Friend Overrides Function IsZielKostenumlage(ByVal kstKtr As Base.KstKtrBase) As Boolean
            ' Matches Ziel by company and number alone; the preset is not part of this query.
            Return _helper.Exists("SELECT 1 FROM KHKKostenumlagen WHERE Mandant = @p0 AND Ziel = @p1", kstKtr.MandantId, kstKtr.KstStelleId)
        End Function

        Public Overrides Function GetNextKostenstelleNummer(ByVal initial As String) As String
            Return GetNextNummer(True, initial)
        End Function

        Public Overrides Function GetNextKostentraegerNummer(ByVal initial As String) As String
            Return GetNextNummer(False, initial)
        End Function

        ''' <summary>
        ''' Cost centres and cost units share the numbers of the table, so both are reserved under its name.
        ''' </summary>
        Private Function GetNextNummer(ByVal isKst As Boolean, ByVal initial As String) As String
            ' Every KstStelle of the company, cost centres and cost units alike, is passed as
            ' taken, so the next number avoids both kinds.
            Dim numbers = _helper.GetDataTable("SELECT KstStelle FROM KHKKostenstellen WHERE Mandant = @p0", _helper.MandantId).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
            ' DirectCast needs GetMask to return the concrete Mask type and throws
            ' InvalidCastException otherwise; the reservation is kept under TABLENAME for both
            ' kinds.
            Return _helper.ReserveNextNumber(TABLENAME, DirectCast(GetMask(isKst), Mask), initial, numbers)
        End Function

        Protected Friend Overrides Sub ReleaseNummerFromCache(ByVal preset As Entities.KstPreset, ByVal kstKtrNummer As String)
            ' The preset is not used: both kinds are reserved under TABLENAME, so releasing by the
            ' number alone matches what GetNextNummer reserved.
            _helper.ReleaseNumber(TABLENAME, kstKtrNummer)
        End Sub

        Protected Friend Overrides Function ExistsKstKtr(ByVal kstKtrNummer As String) As Boolean
            ' Looks for the number under either preset, since cost centres and cost units share
            ' the KstStelle values of the company.
            Return _helper.Exists("SELECT 1 FROM KHKKostenstellen WHERE Mandant = @p0 AND KstStelle = @p1", _helper.MandantId, kstKtrNummer)
        End Function

        Protected Overrides Function GetDummyKstKtr() As Base.KstKtrBase
            ' Placeholder for the current company with an empty number, the Kostenstelle preset
            ' and timestamp 0.
            Return New KstKtr(String.Empty, GetCurrentMandantID, Entities.KstPreset.Kostenstelle, 0, Me)
        End Function

        Protected Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetKstKtrList(ByVal selectQry As String) As IEnumerable(Of Base.KstKtrBase)
            Return _helper.GetEntities(Of Base.KstKtrBase)(selectQry,
                Function(row)
                    ' 'T' becomes Kostenstelle and every other code, 'R' included, becomes
                    ' Kostentraeger; CStr throws if the column is DBNull.
                    Dim preset = If(CStr(row("KstPreset")) = "T", Entities.KstPreset.Kostenstelle, Entities.KstPreset.Kostentraeger)
                    Dim item As New KstKtr(CStr(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), preset, CLng(row(TIMESTAMP)), Me)
                    ' User fields are read from the same row once the key fields are set on the
                    ' new entity.
                    UserFieldTable.Fill(item.UserFields, row)
                    Return item
                End Function)
        End Function

        Protected Friend Overrides Function Save(ByVal kstKtr As Base.KstKtrBase) As Boolean
            ' The exception factory is passed as a lambda, so it is only built if _helper.Save
            ' invokes it.
            Return _helper.Save(TABLENAME, kstKtr, Function() GetExceptionForInvalidTimestamp(kstKtr))
        End Function

        Protected Friend Overrides Function Delete(ByVal kstKtr As Base.KstKtrBase) As Boolean
            Return _helper.Delete(TABLENAME, kstKtr.GetPrimaryKeyValues)
        End Function
    End Class

    Public Class KstKtrService
        Inherits Base.KstKtrServiceBase

        ''' <summary>
        ''' Kept to give new entities the helper's company number.
        ''' </summary>
        Private ReadOnly _helper As RepositoryHelper
        Private ReadOnly _repository As KstKtrRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            _repository = New KstKtrRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property Repository As Base.KstKtrRepositoryBase
            Get
                Return _repository
            End Get
        End Property

        ''' <summary>
        ''' A new cost centre or cost unit with the next free number of its mask from the prefix.
        ''' </summary>
        Protected Overrides Function GetNewDerivedEntity(ByVal prefix As String, ByVal istKst As Boolean) As Base.KstKtrBase
            ' The number is reserved first from the prefix; which number comes back depends on the
            ' chosen mask and the numbers already taken.
            Dim nummer = If(istKst, _repository.GetNextKostenstelleNummer(prefix), _repository.GetNextKostentraegerNummer(prefix))
            ' Timestamp 0 because no row exists yet; the prefix is kept as InitialPraefix, and a
            ' Nothing prefix leaves the base class's value.
            Return New KstKtr(nummer, _helper.MandantId, If(istKst, Entities.KstPreset.Kostenstelle, Entities.KstPreset.Kostentraeger), 0, _repository, prefix)
        End Function
    End Class

End Namespace
