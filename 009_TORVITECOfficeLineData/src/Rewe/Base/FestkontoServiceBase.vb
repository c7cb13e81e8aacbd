' Answers Festkonto lookups for the frontend by building a FestkontoFilter and passing it to the
' repository that the derived class supplies. The single-account lookups take the first row of the
' result. The repository orders rows by GueltigAb descending, so this is the newest entry valid at
' the given date, or Nothing if no row matches. The string overloads then fill that account's X
' placeholders with an Erloes or Wareneingang code through GetSachkonto. They return an empty
' string when no account exists or when the code does not fit the placeholders.
Imports TORVITEC.Shared.Data

Namespace Rewe.Base
''' <summary>
''' Festkonto base service class
''' provides some logic for the frontend
''' </summary>
Public MustInherit Class FestkontoServiceBase
  Implements IFestkontoService

  ''' <summary>
  ''' Gets the FestkontoRepositoryBase instance
  ''' </summary>
  Protected Friend MustOverride ReadOnly Property Repository As FestkontoRepositioryBase

  Public Function GetSammelkonten(ByVal [type] As SammelkontoTyp) As IEnumerable(Of Entities.IFestkonto) Implements IFestkontoService.GetSammelkonten
    ' Sammelkonten are looked up as of today. The SammelkontoTyp value is cast directly to
    ' FestkontoTyp, so its numeric values must match the Festkonto types.
    Dim filter As New IFestkontoService.FestkontoFilter(Now.Date)
    filter.TypList.Add(CType([type], Entities.FestkontoTyp))
    Return GetFestkontoList(filter)
  End Function

  Public Function GetErloeskonto(ByVal steuercode As Short, ByVal gueltigkeit As Date) As Entities.IFestkonto Implements IFestkontoService.GetErloeskonto
    Dim filter As New IFestkontoService.FestkontoFilter(gueltigkeit)
    ' Each single-account lookup filters on exactly one type and one Steuercode, so the only thing
    ' that can vary is GueltigAb, which decides which row comes first.
    filter.TypList.Add(DirectCast(Entities.FestkontoTyp.ERLOES, Short))
    filter.SteuercodeIdList.Add(steuercode)
    Dim liste As IEnumerable(Of Entities.IFestkonto) = GetFestkontoList(filter)
    If Not liste Is Nothing AndAlso liste.Count > 0 Then
      Return liste(0)
    End If
    Return Nothing
  End Function

  Public Function GetErloeskonto(ByVal steuercode As Short, ByVal erloescode As Short,
                                 ByVal gueltigkeit As Date) As String Implements IFestkontoService.GetErloeskonto
    Dim erloeskonto As Entities.IFestkonto = GetErloeskonto(steuercode, gueltigkeit)

    If Not erloeskonto Is Nothing Then
      ' GetSachkonto fills the placeholders in the account number. For example, a Kto of "8XX"
      ' with erloescode 7 gives "807", and the same Kto with erloescode 150 gives an empty string.
      Return Repository.GetSachkonto(erloeskonto.Kto, erloescode)
    End If
    Return String.Empty
  End Function

  Public Function GetVerbindlichkeitskonto(ByVal steuercode As Short, ByVal gueltigkeit As Date) As Entities.IFestkonto Implements IFestkontoService.GetVerbindlichkeitskonto
    Dim filter As New IFestkontoService.FestkontoFilter(gueltigkeit)
    filter.TypList.Add(DirectCast(Entities.FestkontoTyp.VERBINDLICHKEITEN, Short))
    filter.SteuercodeIdList.Add(steuercode)
    Dim liste As IEnumerable(Of Entities.IFestkonto) = GetFestkontoList(filter)
    If Not liste Is Nothing AndAlso liste.Count > 0 Then
      Return liste(0)
    End If
    Return Nothing
  End Function

  Public Function GetVerbindlichkeitskonto(ByVal steuercode As Short, ByVal wareneingangscode As Short,
                                           ByVal gueltigkeit As Date) As String Implements IFestkontoService.GetVerbindlichkeitskonto
    Dim verbindlichkeitskonto As Entities.IFestkonto = GetVerbindlichkeitskonto(steuercode, gueltigkeit)

    If Not verbindlichkeitskonto Is Nothing Then
      ' Same expansion as for the Erloeskonto, using the Wareneingang code; for example, "33XX"
      ' with code 12 gives "3312".
      Return Repository.GetSachkonto(verbindlichkeitskonto.Kto, wareneingangscode)
    End If
    Return String.Empty
  End Function

  Public Function GetFestkontoList(ByVal filter As IFestkontoService.FestkontoFilter) As IEnumerable(Of Entities.IFestkonto) Implements IFestkontoService.GetFestkontoList
    ' The repository returns FestkontoBase items, which are exposed here through the IFestkonto
    ' interface they implement.
    Return Repository.GetFestkontoList(filter)
  End Function

End Class
End Namespace
