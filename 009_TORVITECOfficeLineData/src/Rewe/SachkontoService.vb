Namespace Rewe

''' <summary>
''' A ledger account: one row of KHKSachkonten.
''' </summary>
Public Class Sachkonto
   Inherits Base.SachkontoBase

   ''' <summary>
   ''' Forwards the account number, company and loaded timestamp; GetDerivedNewSachkonto passes
   ''' timestamp 0 for a number that has no row yet.
   ''' </summary>
   Friend Sub New(ByVal saKtoId As String, ByVal mandantId As Short, ByVal timestamp As Long, ByVal repository As Base.SachkontoRepositoryBase, Optional ByVal initialPraefix As String = Nothing)
      MyBase.New(saKtoId, mandantId, timestamp, repository)
      ' Only a given prefix replaces InitialPraefix; with Nothing, as for rows read from the
      ' table, the base class's value stays.
      If initialPraefix IsNot Nothing Then Me.InitialPraefix = initialPraefix
   End Sub
End Class

''' <summary>
''' Reads and writes KHKSachkonten on the importer's connection; new numbers come from the ledger
''' account mask and stay reserved until saved or released.
''' </summary>
Public Class SachkontoRepository
   Inherits Base.SachkontoRepositoryBase

   Private ReadOnly _helper As RepositoryHelper
   ''' <summary>
   ''' User-defined columns of KHKSachkonten: the definition and new collections come from here, and
   ''' GetSachkontoList fills them for each row.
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

   Protected Friend Overrides Function GetMask() As IMask
      ' GetNextSachkontoNummer casts this result to the concrete Mask type.
      Return Mask.GetMask(_helper, MaskType.Sachkonto)
   End Function

   ''' <summary>
   ''' Whether a posting names the account on its debit or credit side or in a split line.
   ''' </summary>
   Protected Friend Overrides Function IsSaKtoBebucht(ByVal saKto As Base.SachkontoBase) As Boolean
      ' KtoSoll and KtoHaben are tested in one condition, and the UNION adds split lines, so a
      ' match in any of the three columns returns True.
      Return _helper.Exists("SELECT 1 FROM KHKBuchungsjournal WHERE Mandant = @p0 AND (KtoSoll = @p1 OR KtoHaben = @p1) UNION SELECT 1 FROM KHKSdivBuchungen WHERE Mandant = @p0 AND Sachkonto = @p1", saKto.MandantId, saKto.SaKtoId)
   End Function

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal saKto As Base.SachkontoBase) As Long
      ' Rereads the stored timestamp of the same row by its primary key values.
      Return _helper.GetTimestamp(TABLENAME, saKto.GetPrimaryKeyValues)
   End Function

   Public Overrides Function GetNextSachkontoNummer(ByVal initial As String) As String
      ' Every SaKto of the company is passed as taken, so the reserved number does not clash with
      ' an existing account.
      Dim numbers = _helper.GetDataTable("SELECT SaKto FROM KHKSachkonten WHERE Mandant = @p0", _helper.MandantId).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
      ' DirectCast needs GetMask to return the concrete Mask type and throws InvalidCastException
      ' otherwise; the reservation is kept under TABLENAME.
      Return _helper.ReserveNextNumber(TABLENAME, DirectCast(GetMask(), Mask), initial, numbers)
   End Function

   Protected Friend Overrides Sub ReleaseSaKtoNummerFromCache(ByVal saKtoNummer As String)
      ' Gives back a number reserved under the same TABLENAME key that GetNextSachkontoNummer
      ' used.
      _helper.ReleaseNumber(TABLENAME, saKtoNummer)
   End Sub

   Protected Friend Overrides Function ExistsSaKto(ByVal saKtoNummer As String) As Boolean
      Return _helper.Exists("SELECT 1 FROM KHKSachkonten WHERE Mandant = @p0 AND SaKto = @p1", _helper.MandantId, saKtoNummer)
   End Function

   Protected Overrides Function GetDummySaKto() As Base.SachkontoBase
      ' Placeholder for the current company with an empty number and timestamp 0.
      Return New Sachkonto(String.Empty, GetCurrentMandantID, 0, Me)
   End Function

   Protected Overrides Function GetCurrentMandantID() As Short
      Return _helper.MandantId
   End Function

   ''' <summary>
   ''' Kontenart is stored as its code, and a Steuerklasse of NULL is Undefined.
   ''' </summary>
   Protected Overrides Function GetSachkontoList(ByVal selectQry As String) As IEnumerable(Of Base.SachkontoBase)
      Return _helper.GetEntities(Of Base.SachkontoBase)(selectQry,
         Function(row)
            ' The key and timestamp columns must not be DBNull, or CStr, CShort and CLng throw.
            Dim item As New Sachkonto(CStr(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me)
            ' ToString turns a DBNull Kontenart into an empty string before
            ' GetKontenartFromSqlValue maps the code.
            item.Kontenart = GetKontenartFromSqlValue(row("Kontenart").ToString)
            ' Any non-null value is converted with CShort and cast to the enum without a range
            ' check, so a stored 3 becomes the Steuerklasse with value 3.
            item.Steuerklasse = If(row.IsNull("Steuerklasse"), Entities.Steuerklasse.Undefined, CType(CShort(row("Steuerklasse")), Entities.Steuerklasse))
            UserFieldTable.Fill(item.UserFields, row)
            Return item
         End Function, NameOf(Base.SachkontoBase.Kontenart), NameOf(Base.SachkontoBase.Steuerklasse))
   End Function

   Protected Friend Overrides Function Save(ByVal saKto As Base.SachkontoBase) As Boolean
      ' The exception factory is passed as a lambda, so it is only built if _helper.Save invokes
      ' it.
      Return _helper.Save(TABLENAME, saKto, Function() GetExceptionForInvalidTimestamp(saKto))
   End Function

   Protected Friend Overrides Function Delete(ByVal saKto As Base.SachkontoBase) As Boolean
      Return _helper.Delete(TABLENAME, saKto.GetPrimaryKeyValues)
   End Function
End Class

Public Class SachkontoService
   Inherits Base.SachkontoServiceBase

   Private ReadOnly _helper As RepositoryHelper
   Private ReadOnly _repository As SachkontoRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
      _repository = New SachkontoRepository(helper)
   End Sub

   Protected Overrides ReadOnly Property Repository As Base.SachkontoRepositoryBase
      Get
         Return _repository
      End Get
   End Property

   ''' <summary>
   ''' A new ledger account with the next free number of the mask from the prefix.
   ''' </summary>
   Protected Overrides Function GetDerivedNewSachkonto(ByVal saKtoPraefix As String) As Base.SachkontoBase
      ' Reserves the number before the entity is built, gives timestamp 0 for a row not yet stored
      ' and keeps the prefix as InitialPraefix.
      Return New Sachkonto(_repository.GetNextSachkontoNummer(saKtoPraefix), _helper.MandantId, 0, _repository, saKtoPraefix)
   End Function
End Class

End Namespace
