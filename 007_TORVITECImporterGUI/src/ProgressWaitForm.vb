''' <summary>
''' Wait form shown over the wizard while an import runs; shows how many records are done.
''' </summary>
Public Class ProgressWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm

    ''' <summary>
    ''' InitProgressBar expects a MeterInitEventArgs as its argument, and SetProgress a
    ''' MeterUpdateEventArgs.
    ''' </summary>
    Public Enum WaitFormCommand
        InitProgressBar
        SetProgress
    End Enum

    Private ReadOnly lblCaption As New Label With {.Dock = DockStyle.Top, .Height = 30, .TextAlign = ContentAlignment.MiddleLeft, .Text = "Import läuft, bitte warten ..."}
    Private ReadOnly pbProgress As New ProgressBar With {.Dock = DockStyle.Top, .Height = 20}
    Private ReadOnly lblProgress As New Label With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleRight}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        Text = "TORVITEC Importer Plus+"
        ClientSize = New Size(320, 94)
        Padding = New Padding(10)
        ' Controls docked to the top stack in reverse order of adding, so the caption ends up on
        ' top, the bar in the middle and the count at the bottom.
        Controls.Add(lblProgress)
        Controls.Add(pbProgress)
        Controls.Add(lblCaption)
    End Sub

    Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
        Select Case CType(cmd, WaitFormCommand)
            Case WaitFormCommand.InitProgressBar
                ' A negative maximum is clamped to 0, and the bar restarts at 0.
                pbProgress.Maximum = Math.Max(0, CType(arg, MeterInitEventArgs).MaxValue)
                pbProgress.Value = 0
            Case WaitFormCommand.SetProgress
                Dim e As MeterUpdateEventArgs = CType(arg, MeterUpdateEventArgs)
                pbProgress.Maximum = Math.Max(0, e.MaxValue)
                ' The value is clamped into 0 to Maximum because a ProgressBar throws when its
                ' value lies outside that range; for example, 120 of 100 shows 100.
                pbProgress.Value = Math.Max(0, Math.Min(e.CurrentValue, pbProgress.Maximum))
        End Select
        ' This runs after either command, so the label always repeats the bar's numbers, e.g. "3
        ' von 10".
        lblProgress.Text = String.Format("{0} von {1}", pbProgress.Value, pbProgress.Maximum)
    End Sub

End Class
