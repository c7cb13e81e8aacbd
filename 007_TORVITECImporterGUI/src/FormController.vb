' Opens the import wizards for three data types and reports their outcome through the
' ImportCompleted event. Create must run first: it stores the importer that each wizard is
' initialised with and passes folders for the DevExpress assemblies to AddAssemblyResolveEvent.
' Each Open method goes through OpenWizardForm, which runs a modal wizard and, if the wizard
' produced a protocol, shows it in a modeless ProtokollForm held in _frmProtokoll. While that form
' exists, further Open calls only bring it forward; closing it clears the field and signals
' completion.
Imports TORVITEC.Framework
Imports TORVITEC.Importer.GUI.Forms
Imports TORVITEC.Importer.Logic
Public Class FormController
    Implements IFormController

    Friend Const MODULCAPTION As String = "TORVITEC Importer Plus+"

    ''' <summary>
    ''' Set by Create, handed to each wizard's InitWizard and disposed with this controller.
    ''' </summary>
    Private _importer As ISageImporter

    ''' <summary>
    ''' Nothing when no protocol window is open; a non-Nothing value stops a new wizard from
    ''' starting.
    ''' </summary>
    Private WithEvents _frmProtokoll As ProtokollForm

    Public Event ImportCompleted(ByVal sender As Object, ByVal e As EventArgs) Implements IFormController.ImportCompleted
    Public Event ExecuteCommand(ByVal sender As Object, ByVal e As ExecuteCommandArgs) Implements IFormController.ExecuteCommand

    Public Sub Create(ByVal importer As ISageImporter) Implements IFormController.Create
        _importer = importer

        Dim versionFolder As String = DevExpressVersion.GetDescription()
        ' Folders in fixed order: the importer's reference path, then
        ' TORVITEC\DevExpress\<version> under the 64-bit and the 32-bit Program Files folder, with
        ' <version> taken from the DX_17_2_6 description.
        AddAssemblyResolveEvent(importer.GetDevExpressReferencePath())
        AddAssemblyResolveEvent(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\TORVITEC\DevExpress\" & versionFolder & "\")
        AddAssemblyResolveEvent(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) & "\TORVITEC\DevExpress\" & versionFolder & "\")
    End Sub

#Region "DevExpress Version"
    Public ReadOnly Property DevExpressVersion As DevExpressVersion Implements IFormController.DevExpressVersion
        Get
            Return Logic.DevExpressVersion.DX_17_2_6
        End Get
    End Property
#End Region
#Region "Methods"
    Private Sub _frmProtokoll_Closed(sender As Object, e As EventArgs) Handles _frmProtokoll.Closed
        ' Clearing the field before raising the event lets the next Open call build a new wizard
        ' instead of fronting a closed form.
        _frmProtokoll = Nothing
        RaiseEvent ImportCompleted(Me, New EventArgs)
    End Sub

    Private Sub _frmProtokoll_ExecuteCommand(sender As Object, e As ExecuteCommandArgs) Handles _frmProtokoll.ExecuteCommand
        ' Keeps the original sender, so listeners see the protocol form rather than this
        ' controller.
        RaiseEvent ExecuteCommand(sender, e)
    End Sub

    Public Sub OpenStammdatenimportRewe() Implements IFormController.OpenStammdatenimportRewe
        OpenWizardForm(IWizard.DataType.StammdatenRewe)
    End Sub

    Public Sub OpenStammdatenimportWawi() Implements IFormController.OpenStammdatenimportWawi
        OpenWizardForm(IWizard.DataType.StammdatenWawi)
    End Sub

    Public Sub OpenBuchungsimport() Implements IFormController.OpenBuchungsimport
        OpenWizardForm(IWizard.DataType.Buchungsdaten)
    End Sub
#End Region
#Region "Internal Functions"

    Private Sub OpenWizardForm(ByVal type As IWizard.DataType)
        Try
            If (_frmProtokoll IsNot Nothing) Then
                _frmProtokoll.BringToFront()
            Else
                Dim wizard As TORVITEC.Importer.GUI.Controls.Wizard
                Select Case type
                    Case IWizard.DataType.StammdatenRewe
                        wizard = TORVITEC.Importer.GUI.Controls.Wizard.GetWizardForStammdatenRewe()
                    Case IWizard.DataType.StammdatenWawi
                        wizard = TORVITEC.Importer.GUI.Controls.Wizard.GetWizardForStammdatenWawi()
                    Case IWizard.DataType.Buchungsdaten
                        wizard = New TORVITEC.Importer.GUI.Controls.WizardBuchungsimport()
                    Case Else
                        Throw New Exception(String.Format(My.Resources.FormControllerTypeNotSupportedError, System.Enum.GetName(GetType(IWizard.DataType), type)))
                End Select
                ' If InitWizard returns False the dialog is skipped, but the protocol check below
                ' still runs.
                If wizard.InitWizard(_importer) Then
                    Using frmImport As New WizardForm(wizard)
                        frmImport.ShowDialog()
                    End Using
                End If

                ' With a protocol, completion is reported later by the Closed handler; without
                ' one, it is reported at once.
                If wizard.ImportProtokoll IsNot Nothing Then
                    Dim protokoll As IProtokollControl = wizard.ImportProtokoll
                    Dim width As Integer = protokoll.Control.Width
                    Dim height As Integer = protokoll.Control.Height
                    ' Modeless and sized to the protocol control, so this method returns while the
                    ' window stays open.
                    _frmProtokoll = New ProtokollForm(protokoll) With {.Width = width, .Height = height, .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = True}
                    _frmProtokoll.Show()
                Else
                    RaiseEvent ImportCompleted(Me, New EventArgs)
                End If
            End If
        Catch ex As Exception
            ' A plain Form is passed, so ShowMessageBox takes the standard MessageBox branch.
            ShowErrorMessage(New Form, ex.Message)
        End Try
    End Sub

    Friend Shared Sub ShowErrorMessage(ByVal parentForm As Form, ByVal msg As String)
        ShowMessageBox(parentForm, msg, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Friend Shared Sub ShowWarningMessage(ByVal parentForm As Form, ByVal msg As String)
        ShowMessageBox(parentForm, msg, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Friend Shared Function ShowMessageBox(ByVal parentForm As Form, ByVal msg As String, ByVal inputCaption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        ' With a blank inputCaption, an Exclamation icon appends the error text and other icons
        ' leave only the module name; otherwise inputCaption is appended.
        Dim caption As String = My.Resources.FormControllerModuleName
        If (String.IsNullOrWhiteSpace(inputCaption)) Then
            Select Case icon
                Case MessageBoxIcon.Exclamation
                    caption &= My.Resources.FormControllerError
            End Select
        Else
            caption &= inputCaption
        End If
        ' The joined caption then acts as a format string, with inputCaption filling any {0}.
        caption = String.Format(caption, inputCaption)

        ' XtraForm parents get a DevExpress box using their LookAndFeel.
        If (TypeOf (parentForm) Is DevExpress.XtraEditors.XtraForm) Then
            Return DevExpress.XtraEditors.XtraMessageBox.Show(CType(parentForm, DevExpress.XtraEditors.XtraForm).LookAndFeel, msg, caption, buttons, icon)
        Else
            Return MessageBox.Show(msg, caption, buttons, icon)
        End If
    End Function
#End Region
#Region "IDisposable"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Managed disposal releases the protocol form and the importer; the fields are cleared in
    ''' either mode, and later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                _frmProtokoll?.Dispose()
                _importer?.Dispose()
            End If
            _frmProtokoll = Nothing
            _importer = Nothing
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IFormController.Dispose
        Dispose(True)
    End Sub
#End Region
End Class
