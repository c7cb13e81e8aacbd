Namespace Sys

    ''' <summary>
    ''' One row of KHKAdressen.
    ''' </summary>
    Public Class Adresse
        Inherits Base.AdresseBase

        ''' <summary>
        ''' New addresses pass 0 for the number and the timestamp; SetAdresseId supplies the real
        ''' number later.
        ''' </summary>
        Friend Sub New(ByVal adresseId As Integer, ByVal mandantId As Short, ByVal kategorie As Entities.Adresskategorie, ByVal timestamp As Long, ByVal repository As Base.AdresseRepositoryBase)
            MyBase.New(adresseId, mandantId, kategorie, timestamp, repository)
        End Sub

        ''' <summary>
        ''' A new address gets its number when it is first saved.
        ''' </summary>
        Friend Sub SetAdresseId(ByVal adresseId As Integer)
            ' Writes the base class's field directly; Save calls this for a new address before the
            ' row is written, so the key is set when the helper stores it.
            _adresseId = adresseId
        End Sub
    End Class

    ''' <summary>
    ''' Reads and writes KHKAdressen on the importer's connection.
    ''' </summary>
    Public Class AdresseRepository
        Inherits Base.AdresseRepositoryBase

        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' User-defined columns of KHKAdressen, shared by the definition, new collections and
        ''' GetAdresseList.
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

        Protected Friend Overrides Function GetCurrentTimestamp(ByVal adresse As Base.AdresseBase) As Long
            Return _helper.GetTimestamp(TABLENAME, adresse.GetPrimaryKeyValues)
        End Function

        Protected Overrides Function GetDummyAdresse() As Base.AdresseBase
            ' Placeholder for the current company with number 0, the KundeLieferant category and
            ' timestamp 0.
            Return New Adresse(0, GetCurrentMandantID, Entities.Adresskategorie.KundeLieferant, 0, Me)
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            Return _helper.MandantId
        End Function

        ''' <summary>
        ''' The stored Matchcode is set last: setting Name1 and LieferOrt may rebuild it.
        ''' </summary>
        Protected Overrides Function GetAdresseList(ByVal selectQry As String) As IEnumerable(Of Base.AdresseBase)
            Dim retVal As New List(Of Base.AdresseBase)
            For Each row As DataRow In _helper.GetDataTable(selectQry).Rows
                ' Kategorie is read as a short and cast to the enum; CShort throws if the column
                ' is DBNull.
                Dim item As New Adresse(CInt(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), CType(CShort(row("Kategorie")), Entities.Adresskategorie), CLng(row(TIMESTAMP)), Me)
                ' Copies the remaining columns named in the entity's SQL field list from the row
                ' before Matchcode is assigned.
                RepositoryHelper.Fill(item, row, item.GetAllSqlFieldValues)
                item.Matchcode = row("Matchcode").ToString
                ' User fields are read from the same row after the standard columns.
                UserFieldTable.Fill(item.UserFields, row)
                retVal.Add(item)
            Next
            Return retVal
        End Function

        Protected Friend Overrides Function Save(ByVal adresse As Base.AdresseBase) As Boolean
            If adresse.IsNew Then
                ' The new number is the company's highest Adresse plus 1, for example MAX 41 gives
                ' 42; if GetValue returns Nothing, If substitutes 0 and the first address gets 1.
                DirectCast(adresse, Adresse).SetAdresseId(CInt(If(_helper.GetValue("SELECT MAX(Adresse) FROM KHKAdressen WHERE Mandant = @p0", adresse.MandantId), 0)) + 1)
            End If
            ' Runs after the number is set, so the new row is written under its assigned key.
            Return _helper.Save(TABLENAME, adresse, Function() GetExceptionForInvalidTimestamp(adresse))
        End Function

        ''' <summary>
        ''' An address that an account still uses is not deleted.
        ''' </summary>
        Protected Friend Overrides Function IsDeleteAllowed(ByVal adresse As Base.AdresseBase, ByRef outMsg As String) As Boolean
            ' Only KHKKontokorrent is checked: a match fills outMsg from the resources and blocks
            ' deletion.
            If _helper.Exists("SELECT 1 FROM KHKKontokorrent WHERE Mandant = @p0 AND Adresse = @p1", adresse.MandantId, adresse.AdresseId) Then
                outMsg = My.Resources.AdresseDeleteErrorIsUsedInKontokorrent
                Return False
            End If
            Return True
        End Function

        Protected Friend Overrides Function Delete(ByVal adresse As Base.AdresseBase) As Boolean
            ' Deletes by the address's primary key values and returns the helper's result.
            Return _helper.Delete(TABLENAME, adresse.GetPrimaryKeyValues)
        End Function
    End Class

    Public Class AdresseService
        Inherits Base.AdresseServiceBase

        Private ReadOnly _repository As AdresseRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            _repository = New AdresseRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property Repository As Base.AdresseRepositoryBase
            Get
                Return _repository
            End Get
        End Property

        Protected Overrides Function GetNewDerivedAdresse(ByVal kategorie As Entities.Adresskategorie) As Base.AdresseBase
            ' Number 0 and timestamp 0 stay until Save assigns the next number; the company comes
            ' from the repository.
            Return New Adresse(0, _repository.GetCurrentMandantID, kategorie, 0, _repository)
        End Function
    End Class

End Namespace
