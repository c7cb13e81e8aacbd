Namespace My.Resources

    ''' <summary>
    ''' Zugriff auf die Texte in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private ReadOnly _resourceManager As New Global.System.Resources.ResourceManager("TORVITEC.Importer.Logic.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property ComboBoxValueCollectionDunningLevel() As String
            Get
                Return _resourceManager.GetString("ComboBoxValueCollectionDunningLevel")
            End Get
        End Property

        Friend ReadOnly Property WizardBaseNoLicenseFoundError() As String
            Get
                Return _resourceManager.GetString("WizardBaseNoLicenseFoundError")
            End Get
        End Property

    End Module

End Namespace
