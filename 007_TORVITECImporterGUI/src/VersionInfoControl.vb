' Info panel built on InfoControlBase. InitControl shows the given version table by binding it to
' the grid.
Imports TORVITEC.Core.Updater.GUI
Imports System.Windows.Forms

Friend Class VersionInfoControl
    Inherits InfoControlBase

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub InitControl(ByVal versionInfo As DataTable, ByVal sageKundennummer As String, ByVal sageVersion As String, ByVal importerVersion As String)
        grdVersionInfo.DataSource = versionInfo
    End Sub

End Class
