' A grid lists master-data import log entries, which the constructor binds to bsStammdatenimport,
' and overrides the base class's hooks for export file name, row menu, double-click and custom
' summaries. The context menu and a double-click both pass the entry's Command and ImportedID to
' RaiseExecuteCommand, but only when ImportedID is not blank.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports TORVITEC.Importer.ClassicLine.Logic
Imports TORVITEC.Importer.GUI.Controls
Imports TORVITEC.Importer.Logic

Friend Class StammdatenimportProtokollControl
  Inherits ImportProtokollBase

  Public Sub New(protokollData As IEnumerable(Of IStammdatenimportProtokoll))

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    bsStammdatenimport.DataSource = protokollData
  End Sub

  Protected Overrides Function GetDefaultFileName() As String
    Return "CL-Stammdatenimport.xlsx"
  End Function

  Protected Overrides Sub AddItemsToRowMenu(menu As DXMenuItemCollection)
    Dim objectName As String = String.Empty
    Dim stammdatenimportRow As IStammdatenimportProtokoll = CType(bsStammdatenimport.Current, IStammdatenimportProtokoll)

    ' Entries without an imported ID get no menu item, so nothing can be opened for them.
    If (Not String.IsNullOrWhiteSpace(stammdatenimportRow.ImportedID)) Then
      Select Case stammdatenimportRow.Command
        Case ExecuteCommand.OpenDebitor
          objectName = "Debitor öffnen"
        Case ExecuteCommand.OpenKreditor
          objectName = "Kreditor öffnen"
        Case ExecuteCommand.OpenKostenstelle
          objectName = "Kostenstelle öffnen"
        Case ExecuteCommand.OpenKostentraeger
          objectName = "Kostenträger öffnen"
        ' Any other command leaves the menu unchanged.
        Case Else
          Exit Sub
      End Select

      stammdatenimportRow = Nothing
      menu.Add(New DXMenuItem(objectName, New EventHandler(AddressOf OpenStammdatensatz)))
    End If
  End Sub

  Private Sub OpenStammdatensatz(sender As Object, e As EventArgs)
    ' The entry is read from the binding source's current position when the item is clicked, not
    ' from the row used to build the menu.
    Dim stammdaten As IStammdatenimportProtokoll = CType(bsStammdatenimport.Current, IStammdatenimportProtokoll)
    RaiseExecuteCommand(stammdaten.Command, stammdaten.ImportedID)
    stammdaten = Nothing
  End Sub

  Protected Overrides Sub RowDoubleClicked(ByVal rowHandle As Integer)
    ' The double-clicked row is taken from the grid by its handle, not from the binding source's
    ' current position.
    Dim stammdaten As IStammdatenimportProtokoll = CType(advImportprotokoll.GetRow(rowHandle), IStammdatenimportProtokoll)
    If (Not String.IsNullOrWhiteSpace(stammdaten.ImportedID)) Then
      RaiseExecuteCommand(stammdaten.Command, stammdaten.ImportedID)
    End If
    stammdaten = Nothing
  End Sub

  Private Sub advImportprotokoll_CustomSummaryCalculate(sender As Object, e As DevExpress.Data.CustomSummaryEventArgs) Handles advImportprotokoll.CustomSummaryCalculate
    ' The summary runs over the whole data source, so the cast requires DataSource to still be the
    ' enumerable given to the constructor.
    CustomSummaryCalculate(Of IStammdatenimportProtokoll)(DirectCast(bsStammdatenimport.DataSource, IEnumerable(Of IStammdatenimportProtokoll)), e)
  End Sub

End Class
