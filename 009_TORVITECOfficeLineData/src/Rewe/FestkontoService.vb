Namespace Rewe

''' <summary>
''' One row of KHKFestkonten.
''' </summary>
Public Class Festkonto
   Inherits Base.FestkontoBase

   ''' <summary>
   ''' Forwards the four key values, company, type, tax code and valid-from date, together with the
   ''' loaded timestamp and the owning repository; GetFestkontoList supplies all of them from the
   ''' row's columns.
   ''' </summary>
   Friend Sub New(ByVal mandantId As Short, ByVal typ As Entities.FestkontoTyp, ByVal steuercodeId As Short, ByVal gueltigAb As Date, ByVal timestamp As Long, ByVal repository As Base.FestkontoRepositioryBase)
      MyBase.New(mandantId, typ, steuercodeId, gueltigAb, timestamp, repository)
   End Sub
End Class

''' <summary>
''' Reads KHKFestkonten of the company on the importer's connection.
''' </summary>
Public Class FestkontoRepository
   Inherits Base.FestkontoRepositioryBase

   Private ReadOnly _helper As RepositoryHelper

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
   End Sub

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal festkonto As Base.FestkontoBase) As Long
      ' Rereads the stored timestamp of the same row by its primary key values, so the entity's
      ' loaded value can be set against the current one.
      Return _helper.GetTimestamp(TABLENAME, festkonto.GetPrimaryKeyValues)
   End Function

   Protected Overrides Function GetDummyFestkonto() As Base.FestkontoBase
      ' Placeholder for the current company with type 0, tax code 0, Date.MinValue as the
      ' valid-from date and timestamp 0; it describes no stored row.
      Return New Festkonto(GetCurrentMandantID, 0, 0, Date.MinValue, 0, Me)
   End Function

   Protected Overrides Function GetCurrentMandantID() As Short
      Return _helper.MandantId
   End Function

   Protected Overrides Function GetFestkontoList(ByVal selectQry As String) As IEnumerable(Of Base.FestkontoBase)
      ' Each result row must carry the four key columns and the timestamp; CShort, CType, CDate
      ' and CLng throw if one of them is DBNull or cannot be converted.
      Return _helper.GetEntities(Of Base.FestkontoBase)(selectQry,
         Function(row) New Festkonto(CShort(row(PRIMARYKEY_MANDANT)), CType(row(PRIMARYKEY_ID_TYP), Entities.FestkontoTyp), CShort(row(PRIMARYKEY_ID_SC)), CDate(row(PRIMARYKEY_ID_AB)), CLng(row(TIMESTAMP)), Me))
   End Function
End Class

Public Class FestkontoService
   Inherits Base.FestkontoServiceBase

   Private ReadOnly _repository As FestkontoRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      ' The service owns one repository built on the same helper, so both work on the same company
      ' and connection.
      _repository = New FestkontoRepository(helper)
   End Sub

   Protected Friend Overrides ReadOnly Property Repository As Base.FestkontoRepositioryBase
      Get
         Return _repository
      End Get
   End Property
End Class

End Namespace
