Imports TORVITEC.Shared.Data

Namespace Rewe.Base
Public MustInherit Class BuchungServiceBase
  Implements IBuchungService

#Region "Events"
  ' Meter Init
  Public Event MeterInit(ByVal sender As Object, ByVal e As MeterInitEventArgs) Implements IBuchungService.MeterInit
  ''' <summary>
  ''' RaiseEvent does nothing when no handler is attached, so progress reporting is optional for
  ''' callers.
  ''' </summary>
  Protected Sub RaiseMeterInitEvent(ByVal e As MeterInitEventArgs)
    RaiseEvent MeterInit(Me, e)
  End Sub

  Public Event MeterRemove(ByVal sender As Object, ByVal e As EventArgs) Implements IBuchungService.MeterRemove
  Protected Sub RaiseMeterRemoveEvent()
    RaiseEvent MeterRemove(Me, New EventArgs)
  End Sub

  ' Meter Update
  Public Event MeterUpdate(ByVal sender As Object, ByVal e As MeterUpdateEventArgs) Implements IBuchungService.MeterUpdate
  Protected Sub RaiseMeterUpdateEvent(ByVal e As MeterUpdateEventArgs)
    RaiseEvent MeterUpdate(Me, e)
  End Sub

#End Region

#Region "GetBuchung"
  ''' <summary>
  ''' Get new Buchung object, without saving it to db
  ''' Needs to be saved manually without a frontend dialog
  ''' </summary>
  ''' <param name="jahr">Buchungsjahr</param>
  ''' <param name="periode">Buchungsperiode</param>
  ''' <param name="buchungsdatum">Buchungsdatum</param>
  ''' <param name="journal">Journal</param>
  Public MustOverride Function GetNewBuchung(ByVal jahr As Short, ByVal periode As Integer, ByVal buchungsdatum As Date, ByVal journal As Short) As Entities.IBuchung Implements IBuchungService.GetNewBuchung
  ''' <summary>
  ''' Get a collection of Buchung objects
  ''' </summary>
  Public MustOverride Function GetBuchungList(ByVal tanIDs As IEnumerable(Of Integer)) As IEnumerable(Of Entities.IBuchung) Implements IBuchungService.GetBuchungList

  ''' <summary>
  ''' Get a Buchung object
  ''' </summary>
  Public Function GetBuchung(ByVal tanID As Integer) As Entities.IBuchung Implements IBuchungService.GetBuchung
    Dim buchung As Entities.IBuchung = Nothing
    ' The single ID is wrapped in an array and looked up through the list overload.
    Dim buchungen As IEnumerable(Of Entities.IBuchung) = GetBuchungList(New Integer() {tanID})
    ' Returns Nothing when the list is Nothing or empty; only the first entry is used if several
    ' come back.
    If Not buchungen Is Nothing AndAlso buchungen.Count > 0 Then
      buchung = buchungen(0)
    End If
    Return buchung
  End Function
#End Region

#Region "Save"
  ''' <summary>
  ''' Save Buchungen into a new Sitzung
  ''' </summary>
  ''' <param name="bezeichnungSitzung">Bezeichnung für neu zu erstellenden Sitzung</param>
  ''' <param name="buchungsPeriode">Buchungsperiode</param>
  ''' <param name="buchungsDatum">Buchungsdatum</param>
  ''' <param name="buchungsJournal">Buchungsjournal</param>
  ''' <param name="sofortVerarbeiten">Sitzung sofort verarbeiten</param>
  ''' <param name="buchungen">Buchungsliste</param>
  Public Function Save(ByVal bezeichnungSitzung As String, ByVal buchungsPeriode As Integer,
                       ByVal buchungsDatum As Date, ByVal buchungsJournal As Short,
                       ByVal sofortVerarbeiten As Boolean,
                       ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As SavedStatus Implements IBuchungService.Save
    ' This overload always creates a new Sitzung; the sitzungID overloads save into an existing
    ' one.
    Return SaveIntoNewSitzung(bezeichnungSitzung, buchungsPeriode, buchungsDatum, buchungsJournal, sofortVerarbeiten, buchungen)
  End Function

  Public MustOverride Function SaveIntoNewSitzung(ByVal bezeichnungSitzung As String, ByVal buchungsPeriode As Integer,
                       ByVal buchungsDatum As Date, ByVal buchungsJournal As Short,
                       ByVal sofortVerarbeiten As Boolean,
                       ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As SavedStatus Implements IBuchungService.SaveIntoNewSitzung

  ''' <summary>
  ''' Save Buchung object(s) into existing Sitzung
  ''' </summary>
  ''' <param name="sitzungID">ID of existing Sitzung</param>
  ''' <param name="sofortVerarbeiten">Sitzung sofort verarbeiten</param>
  ''' <param name="buchungen">One or more buchungsobjects</param>
  Public MustOverride Function Save(ByVal sitzungID As Integer, ByVal sofortVerarbeiten As Boolean, ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As SavedStatus Implements IBuchungService.Save

  ''' <summary>
  ''' Save Buchung object(s) into existing Sitzung
  ''' </summary>
  Public Function Save(ByVal sitzungID As Integer, ByVal sofortVerarbeiten As Boolean, ByVal buchung As Entities.IBuchung) As SavedStatus Implements IBuchungService.Save
    ' The single Buchung is wrapped in an array and saved through the collection overload.
    Return Save(sitzungID, sofortVerarbeiten, New Entities.IBuchung() {buchung})
  End Function
#End Region

#Region "Delete"
  ''' <summary>
  ''' Delete an existing Buchung object
  ''' </summary>
  ''' <returns>True if successful, otherwise false</returns>
  Public Function Delete(ByVal buchung As Entities.IBuchung) As Boolean Implements IBuchungService.Delete
    ' Goes through the collection overload, so a new Buchung is skipped there as well.
    Return Delete(New Entities.IBuchung() {buchung})
  End Function

  ''' <summary>
  ''' Delete existing Buchung objects
  ''' </summary>
  ''' <returns>True if successful, otherwise false</returns>
  Public Function Delete(ByVal buchungen As IEnumerable(Of Entities.IBuchung)) As Boolean Implements IBuchungService.Delete
    Dim tanIDs As New List(Of Integer)
    For Each buch As Entities.IBuchung In buchungen
      ' Buchungen with IsNew set have no row in the database yet and are left out. If every item
      ' is new, an empty ID list is passed on.
      If Not buch.IsNew Then tanIDs.Add(buch.TanID)
    Next

    Return Delete(tanIDs)
  End Function

  ''' <summary>
  ''' Delete an existing Buchung object
  ''' </summary>
  ''' <returns>True if successful, otherwise false</returns>
  Public Function Delete(ByVal tanID As Integer) As Boolean Implements IBuchungService.Delete
    ' The single ID is wrapped in an array and deleted through the abstract list overload.
    Return Delete(New Integer() {tanID})
  End Function

  ''' <summary>
  ''' Delete existing Buchungs objects
  ''' </summary>
  ''' <returns>True if successful, otherwise false</returns>
  Public MustOverride Function Delete(ByVal tanIDs As IEnumerable(Of Integer)) As Boolean Implements IBuchungService.Delete

  ''' <summary>
  ''' Delete existing Sitzung
  ''' </summary>
  ''' <returns>True if successful, otherwise false</returns>
  Public MustOverride Function DeleteSitzung(ByVal sitzungID As Integer) As Boolean Implements IBuchungService.DeleteSitzung
#End Region

#Region "Misc."
  Public MustOverride Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition) Implements IBuchungService.GetUserfieldDefinition

#End Region

End Class
End Namespace
