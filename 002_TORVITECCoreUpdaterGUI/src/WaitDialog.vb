' Runs a database update through an Updater and shows its progress in a dialog. Once the dialog is
' visible, a read-only grid lists the scripts that need an update. Clicking start runs the update
' on the UI thread, and three handlers react to the updater's events: ProgressStarted resets the
' bar and highlights the current script, ProgressChanged advances the bar, and ProgressCompleted
' closes with OK after the last script. The progress label is built from a prefix and a suffix
' kept in fields, so InitProgressBar should set them before SetValue writes numbers. If a metadata
' update was needed before the run, an external tool beside the assembly rebuilds the metadata
' cache afterwards.
Imports System.IO

Friend Class WaitDialog

    Friend Sub New(ByVal titel As String, ByVal updater As Updater)
        InitializeComponent()
        Me.lblTitle.Text = titel
        ' Assigning the WithEvents field here is what attaches the updater event handlers below.
        Me._updater = updater

        Me.ShowInTaskbar = False
    End Sub

    Private WithEvents _updater As Updater

    Private _pretext As String
    Private _posttext As String
    Private _zusatzInfo As String

    Public Property PreText As String
        Get
            Return _pretext
        End Get
        Set(value As String)
            _pretext = value
            ' The setter resets the shown count to 0 rather than keeping the current value, and
            ' Update repaints at once because the update blocks the message loop.
            Me.lblFortschrittText.Text = _pretext & CStr(0) & _posttext
            Me.lblFortschrittText.Update()
        End Set
    End Property

    Public Property PostText As String
        Get
            Return _posttext
        End Get
        Set(value As String)
            _posttext = value
            Me.lblFortschrittText.Text = _pretext & CStr(0) & _posttext
            Me.lblFortschrittText.Update()
        End Set
    End Property

    Public Property ZusatzInfo As String
        Get
            Return _zusatzInfo
        End Get
        Set(value As String)
            _zusatzInfo = value
            Me.lblZusatzinfo.Text = _zusatzInfo
            Me.lblZusatzinfo.Update()
        End Set
    End Property

    Private Sub WaitDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub WaitDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' LoadGridData reads _updater without a Nothing check, so the dialog must be built with an
        ' updater.
        InitGrid()
        LoadGridData()
    End Sub

    Private Sub btnStartUpdate_Click(sender As Object, e As EventArgs) Handles btnStartUpdate.Click
        If Me._updater IsNot Nothing Then
            Try
                Me.btnStartUpdate.Enabled = False
                Me.btnCancel.Enabled = False
                ' This is checked before UpdateDB, so the decision reflects the state before the
                ' update.
                Dim needsMetadataUpdate = Me._updater.IsMetadataUpdateRequired()

                Me._updater.UpdateDB()

                If needsMetadataUpdate Then
                    Dim dir = Path.GetDirectoryName(Me.GetType().Assembly.Location)
                    Dim exchangeTool = Path.Combine(dir, "Sagede.Shared.RealTimeData.Metadata.Exchange.exe")
                    If File.Exists(exchangeTool) Then
                        Using metadataProcess = New Process
                            metadataProcess.StartInfo.FileName = exchangeTool
                            metadataProcess.StartInfo.Arguments = "/action=RebuildMetadataCache"
                            metadataProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                            metadataProcess.Start()
                            ' This blocks the UI thread until the external tool exits.
                            metadataProcess.WaitForExit()
                            metadataProcess.Close()
                        End Using
                    End If
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message)
                ' The buttons come back only after a failure; after success they stay disabled.
                Me.btnStartUpdate.Enabled = True
                Me.btnCancel.Enabled = True
            End Try

        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub _updater_ProgressStarted(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs) Handles _updater.ProgressStarted
        ' For example, with MaxScriptSteps 150 and script 2 of 5, the label reads "Fortschritt: 0
        ' / 150 Objekten" and the extra info reads "Skript 2 / 5".
        Me.InitProgressBar("Fortschritt: ", " / " & CStr(e.MaxScriptSteps) & " Objekten", "Skript " & CStr(e.CurrentScriptNumber) & " / " & CStr(e.MaxScriptNumber), e.MaxScriptSteps, e.CurrentScriptName, e.MandantId)
    End Sub

    Private Sub _updater_ProgressChanged(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs) Handles _updater.ProgressChanged
        Me.SetValue(e.CurrentScriptStep)
        ' Messages are pumped only on steps 20, 40, 60 and so on, which keeps the window
        ' responsive without yielding on every step.
        If e.CurrentScriptStep Mod 20 = 0 Then
            Application.DoEvents()
        End If
    End Sub

    Private Sub _updater_ProgressCompleted(ByVal sender As Object, ByVal e As DatabaseUpdateProgressEventArgs) Handles _updater.ProgressCompleted
        ' Only the completion of the last script closes the dialog with OK; earlier completions
        ' just pump pending messages.
        If e.CurrentScriptNumber = e.MaxScriptNumber Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            Application.DoEvents()
        End If
    End Sub

    Private Sub InitGrid()
        grdScriptList.AllowUserToAddRows = False
        grdScriptList.AllowUserToDeleteRows = False
        grdScriptList.AllowUserToResizeRows = False
        grdScriptList.ReadOnly = True

        grdScriptList.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

    End Sub

    Private Sub LoadGridData()
        Dim x = New DataTable
        x.Columns.Add("Skript", GetType(String))

        ' Each script name becomes one row in a single-column table.
        For Each s In _updater.ScriptNamesUpdateRequired
            Dim xrow = x.Rows.Add(s)
        Next
        grdScriptList.DataSource = x

        For Each col As DataGridViewColumn In grdScriptList.Columns
            ' Turning off sorting keeps rows in the updater's order, which SelectRow scans by
            ' index.
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    Private Sub InitProgressBar(ByVal pretext As String, ByVal posttext As String, ByVal zusatzInfo As String, ByVal maxProgressValue As Integer, ByVal script As String, ByVal mandantId As Short)
        Me._pretext = pretext
        Me._posttext = posttext
        Me._zusatzInfo = zusatzInfo

        If Me.pbFortschritt IsNot Nothing Then

            Me.pbFortschritt.Minimum = 0
            Me.pbFortschritt.Maximum = maxProgressValue
            Me.SetValue(0)
        End If
        Me.lblFortschrittText.Text = Me._pretext & CStr(0) & Me._posttext
        Me.lblFortschrittText.Update()

        Me.lblZusatzinfo.Text = Me._zusatzInfo
        Me.lblZusatzinfo.Update()

        ' This highlights the row for the script that is starting, so the user sees which one is
        ' running.
        SelectRow(script, mandantId)

        Me.Update()
    End Sub

    Private Sub SelectRow(ByVal script As String, ByVal mandantId As Short)
        Me.grdScriptList.ClearSelection()
        For i As Integer = 0 To Me.grdScriptList.RowCount - 1
            Dim t = CType(grdScriptList.Rows(i).Cells(0).Value, String)
            ' A row matches when it contains the script name. For a non-zero mandantId it must
            ' also contain "Mandant" and the id as a whole number. Every match is selected, and the view scrolls to
            ' the last one.
            If t.Contains(script) And (mandantId = 0 OrElse t.Contains("Mandant") And Regex.IsMatch(t, "(?<!\d)" & Regex.Escape(mandantId.ToString) & "(?!\d)")) Then
                grdScriptList.Rows(i).Selected = True
                grdScriptList.FirstDisplayedScrollingRowIndex = i
            End If
        Next
    End Sub

    ''' <summary>
    ''' Values above Maximum are clamped, values below Minimum leave the bar unchanged, and a
    ''' negative value drops the number from the label. For example, with Maximum 150, a value of
    ''' 200 shows 150, and -1 gives "Fortschritt:  / 150 Objekten".
    ''' </summary>
    Private Sub SetValue(ByVal value As Integer)
        If Me.pbFortschritt IsNot Nothing Then
            If value > Me.pbFortschritt.Maximum Then
                value = Me.pbFortschritt.Maximum
            End If
            If value >= Me.pbFortschritt.Minimum Then
                Me.pbFortschritt.Value = value
            End If
        End If

        If value < 0 Then
            Me.lblFortschrittText.Text = Me._pretext & Me._posttext
        Else
            Me.lblFortschrittText.Text = Me._pretext & CStr(value) & Me._posttext
        End If
        Me.lblFortschrittText.Update()
        Me.Update()
    End Sub

    ''' <summary>
    ''' Unlike SetValue, this does not clamp, so it must only be called while the bar is below
    ''' Maximum. The label changes only when the bar exists.
    ''' </summary>
    Private Sub SetNextStep()
        If Me.pbFortschritt IsNot Nothing Then
            Me.pbFortschritt.Value += 1
            Me.lblFortschrittText.Text = Me._pretext & CStr(Me.pbFortschritt.Value) & Me._posttext
            Me.lblFortschrittText.Update()
        End If
        Me.Update()
    End Sub

End Class
