Namespace Sys

''' <summary>
''' One row of KHKGruppen.
''' </summary>
Public Class Gruppe
   Inherits Base.GruppeBase

   ''' <summary>
   ''' Gruppe as the row holds it: the loaded one, after each save the saved one.
   ''' </summary>
   Friend GruppeGespeichert As String

   ''' <summary>
   ''' A new group passes an empty name, so the stored name is empty until its first save.
   ''' </summary>
   Friend Sub New(ByVal typ As Entities.GruppenTyp, ByVal gruppe As String, ByVal gruppeInt As Integer, ByVal mandantID As Short, ByVal timestamp As Long)
      MyBase.New(typ, gruppe, gruppeInt, mandantID, timestamp)
      GruppeGespeichert = gruppe
   End Sub

   ''' <summary>
   ''' The primary key of the row as it is stored.
   ''' </summary>
   Friend Function GetKey() As IReadOnlyDictionary(Of String, Object)
      ' Copies the entity's key and then replaces the Gruppe entry with the stored name. Example:
      ' loaded as "A" and renamed to "B", the key still says "A", which finds the row, until Save
      ' sets the stored name to "B".
      Dim key = GetPrimaryKeyValues.ToDictionary(Function(k) k.Key, Function(k) k.Value)
      key(Base.GruppeRepositoryBase.PRIMARYKEY_GRUPPE) = GruppeGespeichert
      Return key
   End Function
End Class

''' <summary>
''' Reads and writes KHKGruppen on the importer's connection.
''' </summary>
Public Class GruppeRepository
   Inherits Base.GruppeRepositoryBase

   Private ReadOnly _helper As RepositoryHelper

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
   End Sub

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal gruppe As Base.GruppeBase) As Long
      ' The stored key lets the timestamp be read from the right row even after Gruppe has been
      ' renamed.
      Return _helper.GetTimestamp(TABLENAME, CType(gruppe, Gruppe).GetKey)
   End Function

   Protected Overrides Function GetDummyGruppe() As Base.GruppeBase
      ' The dummy group has type Adressen, an empty name, 0 and timestamp 0, and belongs to the
      ' current company.
      Return New Gruppe(Entities.GruppenTyp.Adressen, String.Empty, 0, GetCurrentMandantID, 0)
   End Function

   Protected Friend Overrides Function GetCurrentMandantID() As Short
      Return _helper.MandantId
   End Function

   Protected Overrides Function GetGruppeList(ByVal selectQry As String) As IEnumerable(Of Base.GruppeBase)
      Return _helper.GetEntities(Of Base.GruppeBase)(selectQry, Function(row) New Gruppe(CType(row(PRIMARYKEY_TYP), Entities.GruppenTyp), CStr(row(PRIMARYKEY_GRUPPE)), CInt(row(PRIMARYKEY_GRUPPEINT)), CShort(row(PRIMARYKEY_MANDANT)), CLng(row(TIMESTAMP))))
   End Function

   Protected Friend Overrides Function Save(ByVal gruppe As Base.GruppeBase) As Boolean
      ' The helper is given the stored key so the write reaches the row whose Gruppe is being
      ' changed.
      _helper.Save(TABLENAME, gruppe, Function() GetExceptionForInvalidTimestamp(gruppe), CType(gruppe, Gruppe).GetKey)
      ' This runs only after a successful save. Without it, the next save, timestamp read or
      ' delete would look for the old name.
      CType(gruppe, Gruppe).GruppeGespeichert = gruppe.Gruppe
      Return True
   End Function

   Protected Friend Overrides Function IsDeleteAllowed(ByVal gruppe As Base.GruppeBase, ByRef outMsg As String) As Boolean
      ' Groups have no usage check here, so every deletion is allowed.
      Return True
   End Function

   Protected Friend Overrides Function Delete(ByVal gruppe As Base.GruppeBase) As Boolean
      ' Deletes the row under its stored name, even if Gruppe was edited and not saved.
      Return _helper.Delete(TABLENAME, CType(gruppe, Gruppe).GetKey)
   End Function
End Class

Public Class GruppeService
   Inherits Base.GruppeServiceBase

   Private ReadOnly _repository As GruppeRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      _repository = New GruppeRepository(helper)
   End Sub

   Protected Overrides ReadOnly Property Repository As Base.GruppeRepositoryBase
      Get
         Return _repository
      End Get
   End Property

   Protected Overrides Function GetNewDerivedEntity(ByVal typ As Entities.GruppenTyp) As Base.GruppeBase
      ' A new group starts with an empty name, 0, the current company and timestamp 0. Its stored
      ' name is empty too.
      Return New Gruppe(typ, String.Empty, 0, _repository.GetCurrentMandantID, 0)
   End Function
End Class

End Namespace
