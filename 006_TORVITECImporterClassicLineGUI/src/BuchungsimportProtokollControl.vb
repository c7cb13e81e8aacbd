' Shows the booking-import protocol in a grid bound through bsBuchungsimport. A row's Tan is
' turned into commands that are passed on through RaiseExecuteCommand. The row menu and a double
' click open the booking screens only for rows that carry a Tan. Wkz totals are computed here, and
' every other total goes to the shared CustomSummaryCalculate.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports TORVITEC.Framework.Extensions
Imports TORVITEC.Importer.ClassicLine.Logic
Imports TORVITEC.Importer.GUI.Controls
Imports TORVITEC.Importer.Logic

Friend Class BuchungsimportProtokollControl : Inherits ImportProtokollBase

    Public Sub New(protokollData As IEnumerable(Of IBuchungsimportProtokoll))
        InitializeComponent()

        ' The menu handlers below read the binding source's Current row, so they act on the
        ' selected entry and not on a row handle.
        Me.bsBuchungsimport.DataSource = protokollData
    End Sub

    Protected Overrides Function GetDefaultFileName() As String
        Return "CL-Buchungsimport.xlsx"
    End Function

    Protected Overrides Sub AddItemsToRowMenu(menu As DXMenuItemCollection)
        ' A row with Tan 0 gets no menu entries, because both commands need a Tan.
        If DirectCast(bsBuchungsimport.Current, IBuchungsimportProtokoll).Tan = 0 Then
            ' nothing to do
            Return
        End If

        menu.Add(New DXMenuItem("Buchungserfassung öffnen", AddressOf OpenBuchungerfassung))
        menu.Add(New DXMenuItem("Buchungsnachweis öffnen", AddressOf OpenBuchungsnachweis))
    End Sub

    Private Sub OpenBuchungsnachweis(sender As Object, e As EventArgs)
        With DirectCast(bsBuchungsimport.Current, IBuchungsimportProtokoll)
            RaiseExecuteCommand(ExecuteCommand.OpenBuchungsnachweis, .Tan.ToString())
        End With
    End Sub

    Private Sub OpenBuchungerfassung(sender As Object, e As EventArgs)
        With DirectCast(bsBuchungsimport.Current, IBuchungsimportProtokoll)
            RaiseExecuteCommand(ExecuteCommand.OpenBuchungserfassung, .Tan.ToString())
        End With
    End Sub

    Protected Overrides Sub RowDoubleClicked(rowHandle As Integer)
        With DirectCast(advImportprotokoll.GetRow(rowHandle), IBuchungsimportProtokoll)
            ' Only a positive Tan opens the booking entry screen, so a double click on a row with
            ' Tan 0 does nothing.
            If .Tan > 0 Then
                RaiseExecuteCommand(ExecuteCommand.OpenBuchungserfassung, .Tan.ToString())
            End If
        End With
    End Sub

    Private Sub advImportprotokoll_CustomSummaryCalculate(sender As Object, e As CustomSummaryEventArgs) Handles advImportprotokoll.CustomSummaryCalculate
        If e.IsTotalSummary Then
            Select Case CType(e.Item, GridColumnSummaryItem).FieldName
                Case "Wkz" ' custom summary for trim
                    CalculateSumWkz(e)

                Case Else
                    ' The data source is cast back to IEnumerable(Of IBuchungsimportProtokoll)
                    ' here, so it must stay of that type.
                    CustomSummaryCalculate(Of IBuchungsimportProtokoll)(DirectCast(bsBuchungsimport.DataSource, IEnumerable(Of IBuchungsimportProtokoll)), e)
            End Select
        End If
    End Sub

    Private Sub CalculateSumWkz(e As CustomSummaryEventArgs)
        Select Case e.SummaryProcess
            Case CustomSummaryProcess.Start
                ' nothing to do

            Case CustomSummaryProcess.Calculate
                Dim value As String = e.FieldValue.ToString().ToUpper().Truncate(3)
                ' The total keeps the upper-cased code as long as all rows agree, so "eur" and
                ' "EUR" both give "EUR". Once a row differs, the total becomes the mixed marker
                ' string, and it stays that way while later rows differ from the marker.
                If (e.TotalValue IsNot Nothing) AndAlso (Not e.TotalValue.Equals(value)) Then
                    e.TotalValue = "🍏&🍐"
                Else
                    e.TotalValue = value
                End If

            Case CustomSummaryProcess.Finalize
                ' nothing to do
        End Select
    End Sub
End Class
