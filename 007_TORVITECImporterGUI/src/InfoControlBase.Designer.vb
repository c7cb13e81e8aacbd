<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoControlBase
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InfoControlBase))
        Me.panLeftContent = New DevExpress.XtraEditors.PanelControl()
        Me.panSocialMedia = New DevExpress.XtraEditors.PanelControl()
        Me.picXing = New DevExpress.XtraEditors.PictureEdit()
        Me.panSpaceFbXing = New DevExpress.XtraEditors.PanelControl()
        Me.picFacebook = New DevExpress.XtraEditors.PictureEdit()
        Me.panSpaceTwFb = New DevExpress.XtraEditors.PanelControl()
        Me.picTwitter = New DevExpress.XtraEditors.PictureEdit()
        Me.panSpaceTw = New DevExpress.XtraEditors.PanelControl()
        Me.panCopyright = New DevExpress.XtraEditors.PanelControl()
        Me.lblCopyright = New DevExpress.XtraEditors.LabelControl()
        Me.picImporter = New DevExpress.XtraEditors.PictureEdit()
        Me.picTorvitec = New DevExpress.XtraEditors.PictureEdit()
        Me.lblDescription = New DevExpress.XtraEditors.LabelControl()
        Me.panBottom = New DevExpress.XtraEditors.PanelControl()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.panAdressePlzOrt = New DevExpress.XtraEditors.PanelControl()
        Me.lblPlzOrt = New DevExpress.XtraEditors.LabelControl()
        Me.lblEmail = New DevExpress.XtraEditors.LabelControl()
        Me.lblTelefaxCaption = New DevExpress.XtraEditors.LabelControl()
        Me.lblTelefonCaption = New DevExpress.XtraEditors.LabelControl()
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.lblAdresseCaption = New DevExpress.XtraEditors.LabelControl()
        Me.lblStrasse = New DevExpress.XtraEditors.LabelControl()
        Me.panAdresseStrasse = New DevExpress.XtraEditors.PanelControl()
        Me.lblTelefax = New DevExpress.XtraEditors.LabelControl()
        Me.linkTorvitecEmail = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.panAdresseName = New DevExpress.XtraEditors.PanelControl()
        Me.panTelefon = New DevExpress.XtraEditors.PanelControl()
        Me.lblTelefon = New DevExpress.XtraEditors.LabelControl()
        Me.panTelefax = New DevExpress.XtraEditors.PanelControl()
        Me.panEmail = New DevExpress.XtraEditors.PanelControl()
        Me.panContactInfo = New DevExpress.XtraEditors.PanelControl()
        Me.panRightContent = New DevExpress.XtraEditors.PanelControl()
        Me.panAdresseContent = New DevExpress.XtraEditors.PanelControl()
        CType(Me.panLeftContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panLeftContent.SuspendLayout()
        CType(Me.panSocialMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSocialMedia.SuspendLayout()
        CType(Me.picXing.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSpaceFbXing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFacebook.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSpaceTwFb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTwitter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panSpaceTw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panCopyright, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panCopyright.SuspendLayout()
        CType(Me.picImporter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTorvitec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        CType(Me.panAdressePlzOrt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAdressePlzOrt.SuspendLayout()
        CType(Me.panAdresseStrasse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAdresseStrasse.SuspendLayout()
        CType(Me.panAdresseName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAdresseName.SuspendLayout()
        CType(Me.panTelefon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTelefon.SuspendLayout()
        CType(Me.panTelefax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTelefax.SuspendLayout()
        CType(Me.panEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panEmail.SuspendLayout()
        CType(Me.panContactInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panRightContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panRightContent.SuspendLayout()
        CType(Me.panAdresseContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAdresseContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'panLeftContent
        '
        Me.panLeftContent.Appearance.BackColor = CType(resources.GetObject("panLeftContent.Appearance.BackColor"), System.Drawing.Color)
        Me.panLeftContent.Appearance.Options.UseBackColor = True
        Me.panLeftContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panLeftContent.Controls.Add(Me.panSocialMedia)
        Me.panLeftContent.Controls.Add(Me.picImporter)
        Me.panLeftContent.Controls.Add(Me.picTorvitec)
        resources.ApplyResources(Me.panLeftContent, "panLeftContent")
        Me.panLeftContent.Name = "panLeftContent"
        '
        'panSocialMedia
        '
        Me.panSocialMedia.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panSocialMedia.Controls.Add(Me.picXing)
        Me.panSocialMedia.Controls.Add(Me.panSpaceFbXing)
        Me.panSocialMedia.Controls.Add(Me.picFacebook)
        Me.panSocialMedia.Controls.Add(Me.panSpaceTwFb)
        Me.panSocialMedia.Controls.Add(Me.picTwitter)
        Me.panSocialMedia.Controls.Add(Me.panSpaceTw)
        Me.panSocialMedia.Controls.Add(Me.panCopyright)
        resources.ApplyResources(Me.panSocialMedia, "panSocialMedia")
        Me.panSocialMedia.Name = "panSocialMedia"
        '
        'picXing
        '
        resources.ApplyResources(Me.picXing, "picXing")
        Me.picXing.EditValue = Global.TORVITEC.Importer.GUI.My.Resources.Resources.xing_32px
        Me.picXing.Name = "picXing"
        Me.picXing.Properties.Appearance.BackColor = CType(resources.GetObject("picXing.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picXing.Properties.Appearance.Options.UseBackColor = True
        Me.picXing.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picXing.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        '
        'panSpaceFbXing
        '
        Me.panSpaceFbXing.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.panSpaceFbXing, "panSpaceFbXing")
        Me.panSpaceFbXing.Name = "panSpaceFbXing"
        '
        'picFacebook
        '
        resources.ApplyResources(Me.picFacebook, "picFacebook")
        Me.picFacebook.EditValue = Global.TORVITEC.Importer.GUI.My.Resources.Resources.facebook_32px
        Me.picFacebook.Name = "picFacebook"
        Me.picFacebook.Properties.Appearance.BackColor = CType(resources.GetObject("picFacebook.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picFacebook.Properties.Appearance.Options.UseBackColor = True
        Me.picFacebook.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picFacebook.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        '
        'panSpaceTwFb
        '
        Me.panSpaceTwFb.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.panSpaceTwFb, "panSpaceTwFb")
        Me.panSpaceTwFb.Name = "panSpaceTwFb"
        '
        'picTwitter
        '
        resources.ApplyResources(Me.picTwitter, "picTwitter")
        Me.picTwitter.EditValue = Global.TORVITEC.Importer.GUI.My.Resources.Resources.twitter_alt_32px
        Me.picTwitter.Name = "picTwitter"
        Me.picTwitter.Properties.Appearance.BackColor = CType(resources.GetObject("picTwitter.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picTwitter.Properties.Appearance.Options.UseBackColor = True
        Me.picTwitter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picTwitter.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        '
        'panSpaceTw
        '
        Me.panSpaceTw.Appearance.BackColor = CType(resources.GetObject("panSpaceTw.Appearance.BackColor"), System.Drawing.Color)
        Me.panSpaceTw.Appearance.Options.UseBackColor = True
        Me.panSpaceTw.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.panSpaceTw, "panSpaceTw")
        Me.panSpaceTw.Name = "panSpaceTw"
        '
        'panCopyright
        '
        Me.panCopyright.Appearance.BackColor = CType(resources.GetObject("panCopyright.Appearance.BackColor"), System.Drawing.Color)
        Me.panCopyright.Appearance.Options.UseBackColor = True
        Me.panCopyright.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panCopyright.Controls.Add(Me.lblCopyright)
        resources.ApplyResources(Me.panCopyright, "panCopyright")
        Me.panCopyright.Name = "panCopyright"
        '
        'lblCopyright
        '
        resources.ApplyResources(Me.lblCopyright, "lblCopyright")
        Me.lblCopyright.Name = "lblCopyright"
        '
        'picImporter
        '
        resources.ApplyResources(Me.picImporter, "picImporter")
        Me.picImporter.EditValue = Global.TORVITEC.Importer.GUI.My.Resources.Resources.Mockup_TORVITEC_Importer_Plus
        Me.picImporter.Name = "picImporter"
        Me.picImporter.Properties.Appearance.BackColor = CType(resources.GetObject("picImporter.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picImporter.Properties.Appearance.Options.UseBackColor = True
        Me.picImporter.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picImporter.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.picImporter.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'picTorvitec
        '
        resources.ApplyResources(Me.picTorvitec, "picTorvitec")
        Me.picTorvitec.EditValue = Global.TORVITEC.Importer.GUI.My.Resources.Resources.TORVITEC_Logo_mit_Slogan
        Me.picTorvitec.Name = "picTorvitec"
        Me.picTorvitec.Properties.Appearance.BackColor = CType(resources.GetObject("picTorvitec.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.picTorvitec.Properties.Appearance.Options.UseBackColor = True
        Me.picTorvitec.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picTorvitec.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        '
        'lblDescription
        '
        Me.lblDescription.Appearance.BackColor = CType(resources.GetObject("lblDescription.Appearance.BackColor"), System.Drawing.Color)
        Me.lblDescription.Appearance.Font = CType(resources.GetObject("lblDescription.Appearance.Font"), System.Drawing.Font)
        Me.lblDescription.Appearance.Options.UseBackColor = True
        Me.lblDescription.Appearance.Options.UseFont = True
        Me.lblDescription.Appearance.Options.UseTextOptions = True
        Me.lblDescription.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblDescription.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'panBottom
        '
        Me.panBottom.Appearance.BackColor = CType(resources.GetObject("panBottom.Appearance.BackColor"), System.Drawing.Color)
        Me.panBottom.Appearance.Options.UseBackColor = True
        Me.panBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panBottom.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.panBottom, "panBottom")
        Me.panBottom.Name = "panBottom"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'panAdressePlzOrt
        '
        Me.panAdressePlzOrt.Appearance.BackColor = CType(resources.GetObject("panAdressePlzOrt.Appearance.BackColor"), System.Drawing.Color)
        Me.panAdressePlzOrt.Appearance.Options.UseBackColor = True
        Me.panAdressePlzOrt.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panAdressePlzOrt.Controls.Add(Me.lblPlzOrt)
        resources.ApplyResources(Me.panAdressePlzOrt, "panAdressePlzOrt")
        Me.panAdressePlzOrt.Name = "panAdressePlzOrt"
        '
        'lblPlzOrt
        '
        Me.lblPlzOrt.Appearance.Font = CType(resources.GetObject("lblPlzOrt.Appearance.Font"), System.Drawing.Font)
        Me.lblPlzOrt.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblPlzOrt, "lblPlzOrt")
        Me.lblPlzOrt.Name = "lblPlzOrt"
        '
        'lblEmail
        '
        Me.lblEmail.Appearance.Font = CType(resources.GetObject("lblEmail.Appearance.Font"), System.Drawing.Font)
        Me.lblEmail.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        '
        'lblTelefaxCaption
        '
        Me.lblTelefaxCaption.Appearance.Font = CType(resources.GetObject("lblTelefaxCaption.Appearance.Font"), System.Drawing.Font)
        Me.lblTelefaxCaption.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblTelefaxCaption, "lblTelefaxCaption")
        Me.lblTelefaxCaption.Name = "lblTelefaxCaption"
        '
        'lblTelefonCaption
        '
        Me.lblTelefonCaption.Appearance.Font = CType(resources.GetObject("lblTelefonCaption.Appearance.Font"), System.Drawing.Font)
        Me.lblTelefonCaption.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblTelefonCaption, "lblTelefonCaption")
        Me.lblTelefonCaption.Name = "lblTelefonCaption"
        '
        'lblName
        '
        Me.lblName.Appearance.Font = CType(resources.GetObject("lblName.Appearance.Font"), System.Drawing.Font)
        Me.lblName.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'lblAdresseCaption
        '
        Me.lblAdresseCaption.Appearance.Font = CType(resources.GetObject("lblAdresseCaption.Appearance.Font"), System.Drawing.Font)
        Me.lblAdresseCaption.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblAdresseCaption, "lblAdresseCaption")
        Me.lblAdresseCaption.Name = "lblAdresseCaption"
        '
        'lblStrasse
        '
        Me.lblStrasse.Appearance.Font = CType(resources.GetObject("lblStrasse.Appearance.Font"), System.Drawing.Font)
        Me.lblStrasse.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblStrasse, "lblStrasse")
        Me.lblStrasse.Name = "lblStrasse"
        '
        'panAdresseStrasse
        '
        Me.panAdresseStrasse.Appearance.BackColor = CType(resources.GetObject("panAdresseStrasse.Appearance.BackColor"), System.Drawing.Color)
        Me.panAdresseStrasse.Appearance.Options.UseBackColor = True
        Me.panAdresseStrasse.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panAdresseStrasse.Controls.Add(Me.lblStrasse)
        resources.ApplyResources(Me.panAdresseStrasse, "panAdresseStrasse")
        Me.panAdresseStrasse.Name = "panAdresseStrasse"
        '
        'lblTelefax
        '
        Me.lblTelefax.Appearance.Font = CType(resources.GetObject("lblTelefax.Appearance.Font"), System.Drawing.Font)
        Me.lblTelefax.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblTelefax, "lblTelefax")
        Me.lblTelefax.Name = "lblTelefax"
        '
        'linkTorvitecEmail
        '
        Me.linkTorvitecEmail.Appearance.Font = CType(resources.GetObject("linkTorvitecEmail.Appearance.Font"), System.Drawing.Font)
        Me.linkTorvitecEmail.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.linkTorvitecEmail, "linkTorvitecEmail")
        Me.linkTorvitecEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.linkTorvitecEmail.Name = "linkTorvitecEmail"
        '
        'panAdresseName
        '
        Me.panAdresseName.Appearance.BackColor = CType(resources.GetObject("panAdresseName.Appearance.BackColor"), System.Drawing.Color)
        Me.panAdresseName.Appearance.Options.UseBackColor = True
        Me.panAdresseName.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panAdresseName.Controls.Add(Me.lblName)
        Me.panAdresseName.Controls.Add(Me.lblAdresseCaption)
        resources.ApplyResources(Me.panAdresseName, "panAdresseName")
        Me.panAdresseName.Name = "panAdresseName"
        '
        'panTelefon
        '
        Me.panTelefon.Appearance.BackColor = CType(resources.GetObject("panTelefon.Appearance.BackColor"), System.Drawing.Color)
        Me.panTelefon.Appearance.Options.UseBackColor = True
        Me.panTelefon.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panTelefon.Controls.Add(Me.lblTelefon)
        Me.panTelefon.Controls.Add(Me.lblTelefonCaption)
        resources.ApplyResources(Me.panTelefon, "panTelefon")
        Me.panTelefon.Name = "panTelefon"
        '
        'lblTelefon
        '
        Me.lblTelefon.Appearance.Font = CType(resources.GetObject("lblTelefon.Appearance.Font"), System.Drawing.Font)
        Me.lblTelefon.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblTelefon, "lblTelefon")
        Me.lblTelefon.Name = "lblTelefon"
        '
        'panTelefax
        '
        Me.panTelefax.Appearance.BackColor = CType(resources.GetObject("panTelefax.Appearance.BackColor"), System.Drawing.Color)
        Me.panTelefax.Appearance.Options.UseBackColor = True
        Me.panTelefax.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panTelefax.Controls.Add(Me.lblTelefax)
        Me.panTelefax.Controls.Add(Me.lblTelefaxCaption)
        resources.ApplyResources(Me.panTelefax, "panTelefax")
        Me.panTelefax.Name = "panTelefax"
        '
        'panEmail
        '
        Me.panEmail.Appearance.BackColor = CType(resources.GetObject("panEmail.Appearance.BackColor"), System.Drawing.Color)
        Me.panEmail.Appearance.Options.UseBackColor = True
        Me.panEmail.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panEmail.Controls.Add(Me.linkTorvitecEmail)
        Me.panEmail.Controls.Add(Me.lblEmail)
        resources.ApplyResources(Me.panEmail, "panEmail")
        Me.panEmail.Name = "panEmail"
        '
        'panContactInfo
        '
        Me.panContactInfo.Appearance.BackColor = CType(resources.GetObject("panContactInfo.Appearance.BackColor"), System.Drawing.Color)
        Me.panContactInfo.Appearance.Options.UseBackColor = True
        Me.panContactInfo.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.panContactInfo, "panContactInfo")
        Me.panContactInfo.Name = "panContactInfo"
        '
        'panRightContent
        '
        Me.panRightContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panRightContent.Controls.Add(Me.lblDescription)
        Me.panRightContent.Controls.Add(Me.panAdresseContent)
        resources.ApplyResources(Me.panRightContent, "panRightContent")
        Me.panRightContent.Name = "panRightContent"
        '
        'panAdresseContent
        '
        Me.panAdresseContent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.panAdresseContent.Controls.Add(Me.panEmail)
        Me.panAdresseContent.Controls.Add(Me.panTelefax)
        Me.panAdresseContent.Controls.Add(Me.panTelefon)
        Me.panAdresseContent.Controls.Add(Me.panAdressePlzOrt)
        Me.panAdresseContent.Controls.Add(Me.panAdresseStrasse)
        Me.panAdresseContent.Controls.Add(Me.panAdresseName)
        Me.panAdresseContent.Controls.Add(Me.panContactInfo)
        resources.ApplyResources(Me.panAdresseContent, "panAdresseContent")
        Me.panAdresseContent.Name = "panAdresseContent"
        '
        'InfoControlBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panRightContent)
        Me.Controls.Add(Me.panLeftContent)
        Me.Controls.Add(Me.panBottom)
        Me.Name = "InfoControlBase"
        CType(Me.panLeftContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panLeftContent.ResumeLayout(False)
        CType(Me.panSocialMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSocialMedia.ResumeLayout(False)
        CType(Me.picXing.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSpaceFbXing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFacebook.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSpaceTwFb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTwitter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panSpaceTw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panCopyright, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panCopyright.ResumeLayout(False)
        Me.panCopyright.PerformLayout()
        CType(Me.picImporter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTorvitec.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        CType(Me.panAdressePlzOrt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAdressePlzOrt.ResumeLayout(False)
        CType(Me.panAdresseStrasse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAdresseStrasse.ResumeLayout(False)
        CType(Me.panAdresseName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAdresseName.ResumeLayout(False)
        CType(Me.panTelefon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTelefon.ResumeLayout(False)
        CType(Me.panTelefax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTelefax.ResumeLayout(False)
        CType(Me.panEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panEmail.ResumeLayout(False)
        CType(Me.panContactInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panRightContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panRightContent.ResumeLayout(False)
        CType(Me.panAdresseContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAdresseContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picImporter As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picTorvitec As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents panLeftContent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panSocialMedia As DevExpress.XtraEditors.PanelControl
    Friend WithEvents picXing As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents panSpaceFbXing As DevExpress.XtraEditors.PanelControl
    Friend WithEvents picFacebook As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents panSpaceTwFb As DevExpress.XtraEditors.PanelControl
    Friend WithEvents picTwitter As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents panSpaceTw As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panCopyright As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panAdressePlzOrt As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblPlzOrt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTelefaxCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTelefonCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAdresseCaption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStrasse As DevExpress.XtraEditors.LabelControl
    Friend WithEvents panAdresseStrasse As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblTelefax As DevExpress.XtraEditors.LabelControl
    Friend WithEvents linkTorvitecEmail As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents panAdresseName As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panTelefon As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblTelefon As DevExpress.XtraEditors.LabelControl
    Friend WithEvents panTelefax As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panEmail As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panContactInfo As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents lblDescription As DevExpress.XtraEditors.LabelControl
    Protected Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblCopyright As DevExpress.XtraEditors.LabelControl
    Protected Friend WithEvents panBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents panAdresseContent As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents panRightContent As DevExpress.XtraEditors.PanelControl
End Class
