' Hosts a wizard control, passed to the constructor, in a skinned DevExpress form that sizes
' itself so its client area fits the wizard exactly. The wizard's CloseForm event closes the form.
' The title-bar help button opens a modal dialog of version data taken from the wizard. A custom
' border painter shows that help button whenever HelpButton is set.
Imports TORVITEC.Framework
Imports TORVITEC.Framework.GUI
Imports TORVITEC.Framework.Resources
Imports DevExpress.Skins
Imports DevExpress.Skins.XtraForm
Imports DevExpress.XtraEditors
Imports System.ComponentModel

Namespace Forms
Friend Class WizardForm
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New(ByVal wizardControl As Controls.Wizard)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Icon = My.Resources.TORVITEC
        Text = "TORVITEC Importer Plus+"

        'The form should be calculated to just fit the size of the main GUI control.
        Dim requiredWidth As Integer = wizardControl.Width + (Width - ClientSize.Width)
        Dim requiredheight As Integer = wizardControl.Height + (Height - ClientSize.Height)
        ' MinimumSize is set before Width and Height, so the SetBoundsCore override already clamps
        ' against it.
        MinimumSize = New Drawing.Size(requiredWidth, requiredheight)
        Width = requiredWidth
        Height = requiredheight

        HelpButton = True

        _wizardControl = wizardControl
        panMain.Controls.Add(_wizardControl)
        ' Fill docking lets the wizard grow with the panel when the user enlarges the form beyond
        ' its minimum.
        wizardControl.Dock = DockStyle.Fill
    End Sub

    Private WithEvents _wizardControl As Controls.Wizard

    Private Sub _wizardControl_CloseForm(sender As Object, e As EventArgs) Handles _wizardControl.CloseForm
        Close()
    End Sub

    ''' <summary>
    ''' Mono sizes an auto-sizing form below its MinimumSize; this keeps the minimum, as Windows does.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' Each dimension is clamped on its own: a width below the minimum is raised to it, and
        ' larger values pass unchanged.
        MyBase.SetBoundsCore(x, y, Math.Max(width, MinimumSize.Width), Math.Max(height, MinimumSize.Height), specified)
    End Sub

    Protected Overrides Function CreateFormBorderPainter() As FormPainter
        Return New MyPainter(Me, LookAndFeel)
    End Function

    Private Sub WizardForm_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        Using informationControl As New VersionInfoControl
            informationControl.InitControl(_wizardControl.GetVersionInfo(), _wizardControl.SageKundennummer, _wizardControl.SageVersionsnummer, _wizardControl.ImporterVersionsnummer)
            Using form As New InfoForm(informationControl)
                form.ShowDialog()
            End Using
            ' Cancelling the event keeps the form out of its default help mode after the dialog
            ' closes.
            e.Cancel = True
        End Using
    End Sub

End Class

Class MyPainter
    Inherits FormPainter

    Public Sub New(ByVal owner As Control, ByVal provider As ISkinProvider)
        MyBase.New(owner, provider)
    End Sub

    ''' <summary>
    ''' The skinned caption draws its help button only when this returns True.
    ''' </summary>
    Protected Overrides Function ShouldAddHelpButton(ByVal form As Form) As Boolean
        Return form.HelpButton
    End Function
End Class
End Namespace
