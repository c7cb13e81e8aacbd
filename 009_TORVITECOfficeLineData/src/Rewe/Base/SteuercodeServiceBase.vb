' Abstract tax-code service that forwards every query to the repository supplied by a derived
' class. GetSteuercodes passes a newly created filter, so its result depends on that filter's
' defaults.
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data

Namespace Rewe.Base
Public MustInherit Class SteuercodeServiceBase
   Implements ISteuercodeService

#Region "Properties"

   ''' <summary>
   ''' Each query method uses this property, so derived classes must return a usable repository.
   ''' </summary>
   Protected Friend MustOverride ReadOnly Property Repository As SteuercodeRepositoryBase

#End Region ' Properties

#Region "Methods"

   Public Function GetSteuercodes() As IEnumerable(Of ISteuercode) Implements ISteuercodeService.GetSteuercodes
      Dim filter As New ISteuercodeService.SteuercodeFilter
      Return GetSteuercodeList(filter)
   End Function

   Public Function GetSteuercodeList(filter As ISteuercodeService.SteuercodeFilter) As IEnumerable(Of ISteuercode) Implements ISteuercodeService.GetSteuercodeList
      Return Repository.GetSteuercodeList(filter)

   End Function

#End Region ' Methods

End Class
End Namespace
