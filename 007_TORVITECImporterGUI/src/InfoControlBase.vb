Imports System.Web

Friend Class InfoControlBase
    Protected Const MAIL_TO_NEWLINE As String = "%0D%0A"
    Protected Const MAIL_TO_UUMLAUT As String = "%C3%BC"

    Friend Sub New()
        InitializeComponent()
        lblCopyright.Text = My.Application.Info.Copyright.Replace("Copyright", String.Empty).Trim()
    End Sub

#Region "Controls Event-Handlers"
    Private Sub picTwitter_Click(sender As Object, e As EventArgs) Handles picImporter.Click, picTorvitec.Click, picXing.Click, picFacebook.Click, picTwitter.Click
        ' Each of the five pictures uses its tooltip text as the Process.Start target, so editing
        ' a tooltip changes what opens.
        Process.Start(CType(sender, DevExpress.XtraEditors.PictureEdit).ToolTip)
    End Sub

    Private Sub linkTorvitecEmail_HyperlinkClick(sender As Object, e As DevExpress.Utils.HyperlinkClickEventArgs) Handles linkTorvitecEmail.HyperlinkClick
        Process.Start("mailto:info@importer-support.example?subject=" & HttpUtility.HtmlEncode("Frage zum TORVITEC Importer Plus+") & "&body=" & HttpUtility.HtmlEncode("Hallo TORVITEC-Team," & MAIL_TO_NEWLINE))
    End Sub
#End Region

#Region "Events"
    '''<summary>
    ''' Gets raised when the hosting form should be closed.
    '''</summary>
    Public Event CloseForm(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raises Event <see cref="CloseForm"/>
    ''' </summary>
    Protected Sub RaiseCloseFormEvent()
        RaiseEvent CloseForm(Me, New EventArgs())
    End Sub

    Protected Overridable Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Passes on the click's arguments, unlike RaiseCloseFormEvent, which creates new ones.
        RaiseEvent CloseForm(Me, e)
    End Sub
#End Region
End Class
