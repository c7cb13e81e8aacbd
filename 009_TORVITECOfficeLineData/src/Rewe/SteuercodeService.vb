Namespace Rewe

''' <summary>
''' One row of KHKSteuertabelle.
''' </summary>
Public Class Steuercode
   Inherits Base.SteuercodeBase

   ''' <summary>
   ''' The key is the tax code number alone; unlike the other entities here, no company number is
   ''' passed.
   ''' </summary>
   Friend Sub New(ByVal steuercodeId As Short, ByVal timestamp As Long, ByVal repository As Base.SteuercodeRepositoryBase)
      MyBase.New(steuercodeId, timestamp, repository)
   End Sub
End Class

''' <summary>
''' Reads KHKSteuertabelle on the importer's connection.
''' </summary>
Public Class SteuercodeRepository
   Inherits Base.SteuercodeRepositoryBase

   Private ReadOnly _helper As RepositoryHelper

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
   End Sub

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal sc As Base.SteuercodeBase) As Long
      ' Rereads the stored timestamp of the same row by its primary key values.
      Return _helper.GetTimestamp(TABLENAME, sc.GetPrimaryKeyValues)
   End Function

   Protected Overrides Function GetDummySteuercode() As Base.SteuercodeBase
      ' Placeholder with tax code 0 and timestamp 0; it describes no stored row.
      Return New Steuercode(0, 0, Me)
   End Function

   Protected Overrides Function GetSteuercodeList(ByVal selectQry As String) As IEnumerable(Of Base.SteuercodeBase)
      ' Each result row needs non-null key and timestamp columns, or CShort and CLng throw.
      Return _helper.GetEntities(Of Base.SteuercodeBase)(selectQry, Function(row) New Steuercode(CShort(row(PRIMARYKEY_ID)), CLng(row(TIMESTAMP)), Me))
   End Function
End Class

Public Class SteuercodeService
   Inherits Base.SteuercodeServiceBase

   Private ReadOnly _repository As SteuercodeRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      ' The service owns one repository built on the given helper.
      _repository = New SteuercodeRepository(helper)
   End Sub

   Protected Friend Overrides ReadOnly Property Repository As Base.SteuercodeRepositoryBase
      Get
         Return _repository
      End Get
   End Property
End Class

End Namespace
