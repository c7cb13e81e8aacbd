Namespace Telrirel

    ''' <summary>
    ''' One row of KHKPreislisten.
    ''' </summary>
    Public Class Preisliste
        Inherits Base.PreislisteBase

        ''' <summary>
        ''' A price list is identified by the pair listeID and mandantID, the two key columns
        ''' NewPreisliste reads.
        ''' </summary>
        Friend Sub New(ByVal listeID As Integer, ByVal mandantID As Short, ByVal timestamp As Long, ByVal repository As Base.PreislisteRepositoryBase)
            MyBase.New(listeID, mandantID, timestamp, repository)
        End Sub
    End Class

    ''' <summary>
    ''' Reads KHKPreislisten on the importer's connection.
    ''' </summary>
    Public Class PreislisteRepository
        Inherits Base.PreislisteRepositoryBase

        Private ReadOnly _helper As RepositoryHelper
        ''' <summary>
        ''' User field definitions and collections for TABLENAME, built once per repository on the
        ''' same helper.
        ''' </summary>
        Private ReadOnly _userFields As UserFieldTable

        Public Sub New(ByVal helper As RepositoryHelper)
            _helper = helper
            ' TABLENAME is the base class's constant, so the user fields describe the same table
            ' this repository reads.
            _userFields = New UserFieldTable(helper, TABLENAME)
        End Sub

        Protected Friend Overrides Function GetUserFieldDefinition() As IReadOnlyDictionary(Of String, [Shared].Data.IUserFieldDefinition)
            Return _userFields.GetDefinition
        End Function

        Protected Friend Overrides Function GetNewUserFieldCollection() As [Shared].Data.UserFieldCollectionBase
            Return _userFields.GetNewCollection
        End Function

        Protected Overrides Function GetDummyPreisliste() As Base.PreislisteBase
            ' Placeholder with list ID 0 and timestamp 0, but in the helper's current client, so
            ' it belongs to the same client as the rows read.
            Return New Preisliste(0, GetCurrentMandantID, 0, Me)
        End Function

        Protected Friend Overrides Function GetCurrentMandantID() As Short
            ' The client comes from the helper, not from any entity.
            Return _helper.MandantId
        End Function

        Protected Overrides Function GetPreislisteList(ByVal selectQry As String) As IEnumerable(Of Base.PreislisteBase)
            Return _helper.GetEntities(Of Base.PreislisteBase)(selectQry, AddressOf NewPreisliste)
        End Function

        ''' <summary>
        ''' The price list of the row with its user fields; its other fields are filled by GetEntities.
        ''' </summary>
        Private Function NewPreisliste(ByVal row As DataRow) As Base.PreislisteBase
            ' The key columns and TIMESTAMP are converted with CInt, CShort and CLng. A DBNull in
            ' any of them throws InvalidCastException before the item exists.
            Dim item As New Preisliste(CInt(row(PRIMARYKEY_ID)), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP)), Me)
            ' Copies this row's user field columns into the collection the new item already holds.
            UserFieldTable.Fill(item.UserFields, row)
            Return item
        End Function
    End Class

    Public Class PreislisteService
        Inherits Base.PreislisteServiceBase

        Private ReadOnly _repository As PreislisteRepository

        Public Sub New(ByVal helper As RepositoryHelper)
            ' One repository per service, on the helper given to the service.
            _repository = New PreislisteRepository(helper)
        End Sub

        Protected Overrides ReadOnly Property Repository As Base.PreislisteRepositoryBase
            Get
                Return _repository
            End Get
        End Property
    End Class

End Namespace
