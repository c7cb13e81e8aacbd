Namespace My.Resources

    ''' <summary>
    ''' Zugriff auf die Texte und Bilder in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private ReadOnly _resourceManager As New Global.System.Resources.ResourceManager("TORVITEC.Importer.GUI.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property FormControllerTypeNotSupportedError() As String
            Get
                Return _resourceManager.GetString("FormControllerTypeNotSupportedError")
            End Get
        End Property

        Friend ReadOnly Property FormControllerModuleName() As String
            Get
                Return _resourceManager.GetString("FormControllerModuleName")
            End Get
        End Property

        Friend ReadOnly Property FormControllerError() As String
            Get
                Return _resourceManager.GetString("FormControllerError")
            End Get
        End Property

        Friend ReadOnly Property TORVITEC() As Global.System.Drawing.Icon
            Get
                Return CType(_resourceManager.GetObject("TORVITEC"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property xing_32px() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("xing_32px"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property facebook_32px() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("facebook_32px"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property twitter_alt_32px() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("twitter_alt_32px"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mockup_TORVITEC_Importer_Plus() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("Mockup_TORVITEC_Importer_Plus"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TORVITEC_Logo_mit_Slogan() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("TORVITEC_Logo_mit_Slogan"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
