' Abstract base for IWizard. Init stores the ISageImporter and DataType and builds the license
' info from them. Both public import calls run CheckLicense first and only then delegate to the
' abstract IntoSage methods. Derived classes supply the name, settings, file filter, demo flag,
' supported types and update module, while the base gives defaults for the UI members and raises
' the interface events through protected helpers. The update module and the Updater are created on
' first use and then reused.
Imports TORVITEC.Core.Updater
Imports TORVITEC.Core.Updater.Interfaces

Public MustInherit Class WizardBase
    Implements IWizard


    ''' <summary>
    ''' Set only by Init; derived classes read these during their imports.
    ''' </summary>
    Protected _sageImporter As ISageImporter
    Protected _type As IWizard.DataType
    ''' <summary>
    ''' Stays Nothing until Init runs, and CheckLicense reads it through LicenseInfo.
    ''' </summary>
    Private _licenseInfo As ILicenseInfo


#Region "Update"
    ''' <summary>
    ''' Built by IsUpdateRequired on its first call that has a module, then reused.
    ''' </summary>
    Private _updater As Updater
    Private _updateModule As IUpdate
#End Region

#Region "Properties"
    Public MustOverride ReadOnly Property Name As String Implements IWizard.Name
    Public MustOverride ReadOnly Property HasSettings As Boolean Implements IWizard.HasSettings
    Public MustOverride ReadOnly Property SettingsControl As ISettingsControl Implements IWizard.SettingsControl
    Public MustOverride ReadOnly Property OpenFileDialogFilter As String Implements IWizard.OpenFileDialogFilter
    Public Overridable ReadOnly Property AssemblyVersion As String Implements IWizard.AssemblyVersion
        Get
            Dim version As String = Me.GetType().Assembly.GetName.Version.ToString
            Return version
        End Get
    End Property

    Public Overridable ReadOnly Property AssemblyProductName As String Implements IWizard.AssemblyProductName
        Get
            Dim sResult As String
            Dim sProduct As String = String.Empty
            ' Only the first found AssemblyProductAttribute is used.
            Dim attributes() As Object = Me.GetType().Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), True)

            If attributes.Length > 0 Then
                Dim titleAttribute As Reflection.AssemblyProductAttribute = CType(attributes(0), Reflection.AssemblyProductAttribute)
                sProduct = titleAttribute.Product
            End If

            ' A missing, empty or whitespace-only product (for example "   ") falls back to Name.
            If Not String.IsNullOrWhiteSpace(sProduct) Then
                sResult = sProduct
            Else
                sResult = Name
            End If

            Return sResult
        End Get
    End Property


    Public ReadOnly Property WizardInstance As IWizard Implements IWizard.WizardInstance
        Get
            Return Me
        End Get
    End Property
    Public Overridable ReadOnly Property HelpNamespace As String Implements IWizard.HelpNamespace
        Get
            Return String.Empty
        End Get
    End Property


    Public Overridable ReadOnly Property UseDefaultConfigPanel As Boolean Implements IWizard.UseDefaultConfigPanel
        Get
            Return True
        End Get
    End Property
    Public Overridable ReadOnly Property CustomizedConfigPanel As Control Implements IWizard.CustomizedConfigPanel
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' The default is Nothing, not an empty sequence, so callers must check for it.
    ''' </summary>
    Public Overridable ReadOnly Property WizardControls As IEnumerable(Of Control) Implements IWizard.WizardControls
        Get
            Return Nothing
        End Get
    End Property


    Public ReadOnly Property LicenseInfo As ILicenseInfo Implements IWizard.LicenseInfo
        Get
            Return _licenseInfo
        End Get
    End Property
    ''' <summary>
    ''' Passed into the LicenseInfo built in GetNewLicenseInfo.
    ''' </summary>
    Protected MustOverride ReadOnly Property HasDemoMode As Boolean


    Public ReadOnly Property UpdateModule As IUpdate Implements IWizard.UpdateModule
        Get
            ' Caching only works for a non-Nothing result; if the derived class returns Nothing,
            ' it is asked again on every access.
            If _updateModule Is Nothing Then
                _updateModule = GetDerivedUpdateModule()
            End If
            Return _updateModule
        End Get
    End Property
    Public ReadOnly Property IsUpdateRequired As Updater.UpdateRequiredEnum Implements IWizard.IsUpdateRequired
        Get
            ' Without a module no Updater is built and the database is not touched.
            If UpdateModule Is Nothing Then Return Updater.UpdateRequiredEnum.NoUpdateRequired
            If _updater Is Nothing Then
                _updater = GetNewUpdater()
            End If

            Return _updater.IsUpdateRequired
        End Get
    End Property
    Protected MustOverride Function GetDerivedUpdateModule() As IUpdate


#End Region

#Region "Events"
    Public Event MeterInit(ByVal sender As Object, ByVal e As MeterInitEventArgs) Implements IWizard.MeterInit
    Public Event MeterRemove(ByVal sender As Object, ByVal e As System.EventArgs) Implements IWizard.MeterRemove
    Public Event MeterUpdate(ByVal sender As Object, ByVal e As MeterUpdateEventArgs) Implements IWizard.MeterUpdate

    Public Event ShowMessageBox(ByVal sender As System.Object, ByVal e As MessageBoxEventArgs) Implements IWizard.ShowMessageBox
    Public Event ShowDemoInfoForm(sender As Object, e As DemoInfoFormEventArgs) Implements IWizard.ShowDemoInfoForm

    ''' <summary>
    ''' VB events can be raised only by their declaring class, so derived wizards raise them through
    ''' these helpers.
    ''' </summary>
    Protected Sub RaiseMeterInitEvent(ByVal sender As Object, ByVal e As MeterInitEventArgs)
        RaiseEvent MeterInit(sender, e)
    End Sub
    Protected Sub RaiseMeterUpdateEvent(ByVal sender As Object, ByVal e As MeterUpdateEventArgs)
        RaiseEvent MeterUpdate(sender, e)
    End Sub
    Protected Sub RaiseMeterRemoveEvent(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent MeterRemove(sender, e)
    End Sub
    Protected Sub RaiseShowMessageBoxEvent(ByVal sender As System.Object, ByVal e As MessageBoxEventArgs)
        RaiseEvent ShowMessageBox(sender, e)
    End Sub
    Protected Sub RaiseShowDemoInfoFormEvent(sender As Object, e As DemoInfoFormEventArgs)
        RaiseEvent ShowDemoInfoForm(sender, e)
    End Sub
#End Region


    ''' <summary>
    ''' _sageImporter is assigned before GetNewLicenseInfo because that call passes it on. An
    ''' override that skips the base call leaves _licenseInfo Nothing, and CheckLicense then fails
    ''' on it.
    ''' </summary>
    Public Overridable Sub Init(ByVal sageImporter As ISageImporter, ByVal type As IWizard.DataType) Implements IWizard.Init
        _sageImporter = sageImporter
        _type = type
        _licenseInfo = GetNewLicenseInfo()
    End Sub


    Protected Overridable Function GetNewLicenseInfo() As ILicenseInfo
        Return New LicenseInfo(_sageImporter, Name, HasDemoMode)
    End Function
    Protected Overridable Function GetNewUpdater() As Updater
        ' The CType cast requires DBConnection to be an MsSqlConnection. UpdateModule is already
        ' non-Nothing when this is reached from IsUpdateRequired.
        Return New Updater(CType(_sageImporter.DBConnection, Core.Data.MsSql.MsSqlConnection), UpdateModule)
    End Function

    Public Function ImportStammdaten(ByVal fileName As String) As IProtokollControl Implements IWizard.ImportStammdaten
        ' A failed check returns Nothing instead of running the import. An unlicensed wizard
        ' throws from CheckLicense, and that exception reaches the caller.
        If CheckLicense(True) Then
            Return ImportStammdatenIntoSage(fileName)
        End If
        Return Nothing
    End Function
    Public Function ImportBuchungen(ByVal fileName As String, ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short, ByVal sofortVerarbeiten As Boolean) As IProtokollControl Implements IWizard.ImportBuchungen
        If CheckLicense(True) Then
            Return ImportBuchungenIntoSage(fileName, sitzung, periode, datum, journal, sofortVerarbeiten)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Derived classes do the actual import here. ImportStammdaten and ImportBuchungen call these
    ''' only after CheckLicense returns True.
    ''' </summary>
    Public MustOverride Function ImportStammdatenIntoSage(ByVal fileName As String) As IProtokollControl
    Public MustOverride Function ImportBuchungenIntoSage(ByVal fileName As String, ByVal sitzung As String, ByVal periode As Integer, ByVal datum As Date, ByVal journal As Short, ByVal sofortVerarbeiten As Boolean) As IProtokollControl

    Public MustOverride Function SupportsDataType(ByVal type As IWizard.DataType) As Boolean Implements IWizard.SupportsDataType


    ''' <summary>
    ''' IsNotLicensed throws with Name formatted into the resource message. IsDemoLicense with
    ''' showInfoIfDemoLicense True raises ShowDemoInfoForm and returns the inverse of args.Cancel;
    ''' for example, a handler that sets Cancel makes this False, so ImportStammdaten returns
    ''' Nothing. Every other value, including IsValidLicense, returns True.
    ''' </summary>
    Protected Function CheckLicense(showInfoIfDemoLicense As Boolean) As Boolean
        Dim result As LicenseResult = LicenseInfo.License
        Select Case result
            Case LicenseResult.IsNotLicensed
                Throw New Exception(String.Format(My.Resources.WizardBaseNoLicenseFoundError, Name))
            Case LicenseResult.IsDemoLicense
                If showInfoIfDemoLicense Then
                    Dim args As New DemoInfoFormEventArgs
                    RaiseShowDemoInfoFormEvent(Me, args)
                    Return Not args.Cancel
                Else
                    Return True
                End If
            Case Else
                Return True
        End Select
    End Function

End Class
