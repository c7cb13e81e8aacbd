' Shows the demo-licence notice for one import format and lets the user request an offer by mail.
' InitControl must be called first. It stores the format, record limit, customer number and
' version, then fills the description by replacing the placeholders in the template. The offer
' button builds a mail subject and body from these same fields and opens them as a mailto link
' through the system shell.
Imports DevExpress.XtraEditors
Imports TORVITEC.Core.Data
Imports TORVITEC.Importer.Logic.DataAccess
Imports TORVITEC.Core.Framework
Imports System.Text

Friend Class DemoInfoControl
    Inherits InfoControlBase

    ''' <summary>
    ''' These tokens must match the text in the template exactly, or Replace leaves them visible in
    ''' the description.
    ''' </summary>
    Private Const PLATZHALTER_FORMAT As String = "{{FORMAT}}"
    Private Const PLATZHALTER_DATENSAETZE As String = "{{DATENSÄTZE}}"

    Private _vorlageInformation As String = "Es liegt keine gültige Lizenz des {{FORMAT}}-Formats vor." & Environment.NewLine & _
                                            Environment.NewLine & _
                                            "Sie können das {{FORMAT}}-Format des TORVITEC Importer Plus+ in vollem Funktionsumfang mit bis zu {{DATENSÄTZE}} Datensätzen testen. " & Environment.NewLine & _
                                            Environment.NewLine & _
                                            "Bei Interesse können Sie gerne ein Angebot bei uns anfordern."

    ''' <summary>
    ''' These defaults are what the offer mail contains if InitControl has not been called.
    ''' </summary>
    Private _format As String = "unbekannt"
    Private _anzahlDatensaetze As Integer = 0
    Private _sageKundennummer As String = "0"
    Private _sageVersionsInformation As String = "nicht bekannt"

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub InitControl(ByVal format As String, ByVal anzahlDatensatze As Integer, ByVal sageKundennummer As String, ByVal sageVersion As String, ByVal importerVersion As String)
        _format = format
        _anzahlDatensaetze = anzahlDatensatze
        _sageKundennummer = sageKundennummer
        _sageVersionsInformation = sageVersion

        ' String.Replace swaps every occurrence, so format CSV with 500 records turns both format
        ' tokens into CSV and the record token into 500.
        lblDescription.Text = _vorlageInformation.Replace(PLATZHALTER_FORMAT, _format).Replace(PLATZHALTER_DATENSAETZE, _anzahlDatensaetze.ToString())
    End Sub

    ''' <summary>
    ''' Bitte um Angebot-Mail öffnen.
    ''' </summary>
    Private Sub btnAngebot_Click(sender As Object, e As EventArgs) Handles btnAngebot.Click
        Dim subject As String = "Anfrage Angebot TORVITEC Importer Plus+ " & _format & "-Format"
        Dim body As New StringBuilder

        With body
            ' The body pieces contain percent escapes because the text travels inside a mailto URL
            ' rather than being handed to a mail client directly.
            .Append("Hallo TORVITEC-Team,%0D%0A")
            .Append(MAIL_TO_NEWLINE)
            .Append("bitte senden Sie uns zeitnah ein Angebot f%C3%BCr das " & _format & "-Format des TORVITEC Importer Plus+ zu.%0D%0A")
            .Append(MAIL_TO_NEWLINE)
            .Append("Sage Kundennummer: " & _sageKundennummer & MAIL_TO_NEWLINE)
            .Append("Sage Office Line / Sage 100 Version: " & _sageVersionsInformation & MAIL_TO_NEWLINE)
            .Append(MAIL_TO_NEWLINE)
            .Append("Vielen Dank,")
        End With

        ' Process.Start passes the mailto URL to the shell, which opens the default mail client.
        ' Subject and body go through HtmlEncode before being appended as query parameters.
        Process.Start("mailto:vertrieb@anbieter.example?subject=" & System.Web.HttpUtility.HtmlEncode(subject) & "&body=" & System.Web.HttpUtility.HtmlEncode(body.ToString()))
    End Sub

End Class
