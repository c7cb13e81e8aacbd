Namespace My.Resources

    ''' <summary>
    ''' Zugriff auf die Bilder in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private ReadOnly _resourceManager As New Global.System.Resources.ResourceManager("TORVITEC.Core.Updater.GUI.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property torvitec() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("torvitec"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
