' Declares creating, loading, saving and deleting IBuchung objects. A caller gets a new record
' from GetNewBuchung for a year, period, date and journal and fills it in. It then saves it either
' into an existing session by sitzungID or into a new session named by bezeichnungSitzung, passing
' sofortVerarbeiten each time. Saved records are addressed by tanID in GetBuchung, GetBuchungList
' and Delete, and whole sessions are removed by DeleteSitzung.
Imports TORVITEC.OfficeLine.Data.Rewe.Entities
Imports TORVITEC.Shared.Data

Namespace Rewe
    Public Interface IBuchungService
        ' Hinweise:
        ' 1) Buchungsdatum und Buchungsschlüssel ergeben sich implizit über 
        '    die Wahl des Buchungsjournals im Echtsystem! 
        ' 2) Einmal gespeichert, kann eine Buchung anschließend nicht mehr geändert werden

#Region "Functions"
        Function GetNewBuchung(jahr As Short, periode As Integer, buchungsdatum As DateTime, journal As Short) As IBuchung
        Function GetUserfieldDefinition() As IReadOnlyDictionary(Of String, IUserFieldDefinition)

        Event MeterInit(sender As Object, e As MeterInitEventArgs)
        Event MeterUpdate(sender As Object, e As MeterUpdateEventArgs)
        Event MeterRemove(sender As Object, e As EventArgs)

        Function GetBuchung(tanID As Integer) As IBuchung
        Function GetBuchungList(tanIDs As IEnumerable(Of Integer)) As IEnumerable(Of IBuchung)

        ' Nur für Legacy
        ' -> speichert angegebene Buchungen unter der neuen Sitzung 'bezeichnungSitzung'
        <Obsolete("Bitte stattdessen SaveIntoNewSitzung() verwenden.")>
        Function Save(bezeichnungSitzung As String, buchungsPeriode As Integer, buchungsDatum As Date, buchungsJournal As Short, sofortVerarbeiten As Boolean, buchungen As IEnumerable(Of IBuchung)) As SavedStatus
        ''' <summary>
        ''' Takes the same parameters as the obsolete Save overload and is named by its Obsolete
        ''' attribute as the replacement, so callers of the old overload get a compiler warning.
        ''' </summary>
        Function SaveIntoNewSitzung(bezeichnungSitzung As String, buchungsPeriode As Integer, buchungsDatum As Date, buchungsJournal As Short, sofortVerarbeiten As Boolean, buchungen As IEnumerable(Of IBuchung)) As SavedStatus
        ''' <summary>
        ''' This single-record overload and the IEnumerable overload below both save into an
        ''' existing sitzungID rather than creating a session.
        ''' </summary>
        Function Save(sitzungID As Integer, sofortVerarbeiten As Boolean, buchung As IBuchung) As SavedStatus
        Function Save(sitzungID As Integer, sofortVerarbeiten As Boolean, buchungen As IEnumerable(Of IBuchung)) As SavedStatus

        ''' <summary>
        ''' Four Delete overloads accept IDs or objects, singly or as sequences, and each returns
        ''' one Boolean for the whole call.
        ''' </summary>
        Function Delete(tanID As Integer) As Boolean
        Function Delete(tanIDs As IEnumerable(Of Integer)) As Boolean
        Function Delete(buchung As IBuchung) As Boolean
        Function Delete(buchungen As IEnumerable(Of IBuchung)) As Boolean

        Function DeleteSitzung(sitzungID As Integer) As Boolean

#End Region 'Functions

    End Interface
End Namespace
