Namespace Forms
''' <summary>
''' Shows an info control (demo or version information); closing through the control gives OK.
''' </summary>
Friend Class InfoForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents _infoControl As InfoControlBase

    Friend Sub New(ByVal infoControl As InfoControlBase)
        Icon = My.Resources.TORVITEC
        Text = "TORVITEC Importer Plus+"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ' The client area takes the control's design size before the control is docked, and
        ' FixedSingle with no maximize box keeps the form at that size.
        ClientSize = infoControl.Size

        _infoControl = infoControl
        infoControl.Dock = DockStyle.Fill
        Controls.Add(infoControl)
    End Sub

    Private Sub _infoControl_CloseForm(sender As Object, e As EventArgs) Handles _infoControl.CloseForm
        ' DialogResult is set before Close so that ShowDialog returns OK; closing through the
        ' title bar instead returns Cancel.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
End Namespace
