Namespace Telrirel

''' <summary>
''' One row of KHKVertreter.
''' </summary>
Public Class Vertreter
    Inherits Base.VertreterBase

    ''' <summary>
    ''' A representative is keyed by its number together with the client number.
    ''' </summary>
    Friend Sub New(ByVal vertreternummerId As String, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.VertreterRepositoryBase)
        MyBase.New(vertreternummerId, mandantId, timestamp, repository)
    End Sub
End Class

''' <summary>
''' Reads and writes KHKVertreter on the importer's connection; new numbers come from the
''' representatives' mask and stay reserved until saved or released.
''' </summary>
Public Class VertreterRepository
    Inherits Base.VertreterRepositoryBase

    Private ReadOnly _helper As RepositoryHelper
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

    Protected Friend Overrides Function GetMask() As IMask
        ' GetNextVertreternummer looks the same mask up again directly instead of going through
        ' this method.
        Return Mask.GetMask(_helper, MaskType.Vertreter)
    End Function

    Protected Friend Overrides Function GetCurrentTimestamp(ByVal vertreter As Base.VertreterBase) As Long
        ' Returns the stored timestamp of the KHKVertreter row with the representative's primary
        ' key values.
        Return _helper.GetTimestamp(TABLENAME, vertreter.GetPrimaryKeyValues)
    End Function

    Protected Friend Overrides Function IsUsedInVKBeleg(ByVal vertreter As Base.VertreterBase) As Boolean
        ' True as soon as any sales document of the representative's own client names it. The
        ' values bind in order to @p0 and @p1.
        Return _helper.Exists("SELECT 1 FROM KHKVKBelege WHERE Mandant = @p0 AND Vertreter = @p1", vertreter.MandantId, vertreter.VertreternummerId)
    End Function

    Protected Friend Overrides Function IsUsedInDebitor(ByVal verterter As Base.VertreterBase) As Boolean
        ' The same check against KHKKontokorrent, the accounts that carry a representative.
        Return _helper.Exists("SELECT 1 FROM KHKKontokorrent WHERE Mandant = @p0 AND Vertreter = @p1", verterter.MandantId, verterter.VertreternummerId)
    End Function

    Public Overrides Function GetNextVertreternummer(ByVal initial As String) As String
        ' Reads every representative number of the helper's client on each call and converts
        ' column 0 with CStr. The helper gets the numbers already taken as a sequence.
        Dim numbers = _helper.GetDataTable("SELECT Vertreternummer FROM KHKVertreter WHERE Mandant = @p0", _helper.MandantId).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
        ' initial is passed on unchanged as the starting value for the mask's numbering.
        Return _helper.ReserveNextNumber(TABLENAME, Mask.GetMask(_helper, MaskType.Vertreter), initial, numbers)
    End Function

    Protected Friend Overrides Sub ReleaseVertreterNummerFromCache(ByVal vertreterNummer As String)
        ' Releases the number reserved under TABLENAME.
        _helper.ReleaseNumber(TABLENAME, vertreterNummer)
    End Sub

    Protected Friend Overrides Function ExistsVertreter(ByVal vertreterNummer As String) As Boolean
        ' Checks the helper's current client, not a MandantId taken from an entity.
        Return _helper.Exists("SELECT 1 FROM KHKVertreter WHERE Mandant = @p0 AND Vertreternummer = @p1", _helper.MandantId, vertreterNummer)
    End Function

    Protected Overrides Function GetDummyVertreter() As Base.VertreterBase
        ' Placeholder with an empty number, timestamp 0 and the helper's client.
        Return New Vertreter(String.Empty, GetCurrentMandantID, 0, Me)
    End Function

    Protected Friend Overrides Function GetCurrentMandantID() As Short
        Return _helper.MandantId
    End Function

    Protected Overrides Function GetVertreterList(ByVal selectQry As String) As IEnumerable(Of Base.VertreterBase)
        Return _helper.GetEntities(Of Base.VertreterBase)(selectQry, AddressOf NewVertreter)
    End Function

    ''' <summary>
    ''' The representative of the row with its user fields; its other fields are filled by GetEntities.
    ''' </summary>
    Private Function NewVertreter(ByVal row As DataRow) As Base.VertreterBase
        ' CStr, CShort and CLng throw on a DBNull key or timestamp column.
        Dim item As New Vertreter(CStr(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me)
        UserFieldTable.Fill(item.UserFields, row)
        Return item
    End Function

    Protected Friend Overrides Function Save(ByVal vertreter As Base.VertreterBase) As Boolean
        ' A function is passed instead of an exception, so the stale-timestamp exception is built
        ' only if the helper invokes it.
        Return _helper.Save(TABLENAME, vertreter, Function() GetExceptionForInvalidTimestamp(vertreter))
    End Function

    Protected Friend Overrides Function Delete(ByVal vertreter As Base.VertreterBase) As Boolean
        ' Deletes by primary key values alone. Unlike Save, no timestamp comparison is passed.
        Return _helper.Delete(TABLENAME, vertreter.GetPrimaryKeyValues)
    End Function
End Class

Public Class VertreterService
    Inherits Base.VertreterServiceBase

    Private ReadOnly _repository As VertreterRepository

    Public Sub New(ByVal helper As RepositoryHelper)
        _repository = New VertreterRepository(helper)
    End Sub

    Protected Overrides ReadOnly Property Repository As Base.VertreterRepositoryBase
        Get
            Return _repository
        End Get
    End Property

    ''' <summary>
    ''' A new representative with the next free number of the mask from the initial.
    ''' </summary>
    Protected Overrides Function GetNewDerivedEntity(ByVal vertreterInitial As String) As Base.VertreterBase
        ' Every call reserves a new number through GetNextVertreternummer. The entity starts with
        ' timestamp 0 in the helper's client.
        Return New Vertreter(_repository.GetNextVertreternummer(vertreterInitial), _repository.GetCurrentMandantID, 0, _repository)
    End Function
End Class

End Namespace
