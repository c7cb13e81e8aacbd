Namespace Controls
''' <summary>
''' Angaben zum Buchungsimport: Sitzung, Buchungsdatum mit seiner Periode, Journal und ob die Sitzung
''' sofort verarbeitet wird.
''' </summary>
Public Class BuchungExtension
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Set by InitControl and read by SelectedBuchungsperiode, so InitControl must run before the
    ''' period is asked for or the date editor is validated.
    ''' </summary>
    Private _sageImporter As ISageImporter

    Friend WithEvents txtSitzung As New LabeledTextEdit With {.Caption = "Sitzung", .LabelWidth = 130}
    Friend WithEvents deBuchungsdatum As New LabeledDateEdit With {.Caption = "Buchungsdatum", .LabelWidth = 130}
    Friend WithEvents txtBuchungsperiode As New LabeledTextEdit With {.Caption = "Buchungsperiode", .LabelWidth = 130, .Enabled = False}
    Friend WithEvents cboBuchungskreis As New LabeledLookupEdit With {.Caption = "Journal", .LabelWidth = 130}
    Friend WithEvents chkSofortVerarbeiten As New LabeledFarCheckEdit With {.Caption = "Sofort verarbeiten", .LabelWidth = 130}

    Public Sub New()
        ' Docked to the top: the control added last is the topmost.
        For Each row As Control In New Control() {chkSofortVerarbeiten, cboBuchungskreis, txtBuchungsperiode, deBuchungsdatum, txtSitzung}
            row.Dock = DockStyle.Top
            ' Every row gets the same fixed height of 26, which the total height set below relies
            ' on.
            row.Height = 26
            Controls.Add(row)
        Next
        ' Five rows of 26 pixels each give 130 pixels, so the control is exactly as tall as its
        ' rows.
        Size = New Size(464, 5 * 26)
    End Sub

    ''' <summary>
    ''' Loads the journals of the company and proposes the importer's posting date.
    ''' </summary>
    Public Sub InitControl(ByVal sageImporter As ISageImporter)
        _sageImporter = sageImporter
        ' Each journal becomes a combo value whose key is its group number converted to Short and
        ' whose text is its description; a group number outside the Short range makes CShort throw
        ' OverflowException.
        Dim kreise As List(Of IComboBoxValue) = sageImporter.GruppeService.GetBuchungskreise().
            Select(Function(kreis) CType(ComboBoxValue.GetComboBoxValue(CShort(kreis.GruppeInt), kreis.Bezeichnung), IComboBoxValue)).ToList()
        cboBuchungskreis.InitControl(kreise)
        ' The first journal in the order the service returns them is preselected; LoadSettings may
        ' later replace this choice with the stored one.
        cboBuchungskreis.EditValue = kreise.Select(Function(kreis) kreis.Value).FirstOrDefault()
        deBuchungsdatum.EditValue = sageImporter.BelegDatum
        ' Validated is raised only when the user leaves the date editor, so after the date is set
        ' in code the period text is refreshed here directly.
        ShowBuchungsperiode()
    End Sub

#Region "Properties"
    Public Property Sitzung As String
        Get
            Return CStr(txtSitzung.EditValue)
        End Get
        Set(value As String)
            txtSitzung.EditValue = value
        End Set
    End Property

    Public ReadOnly Property SelectedBuchungsdatum As Date
        Get
            ' An empty date editor counts as today, and .Date drops any time part so that the
            ' period lookup compares whole days only.
            Return deBuchungsdatum.EditValue.GetValueOrDefault(Date.Today).Date
        End Get
    End Property

    ''' <summary>
    ''' The period of the posting date, year * 1000 + number (e.g. 2026003); 0 when the company has none.
    ''' </summary>
    Public ReadOnly Property SelectedBuchungsperiode As Integer
        Get
            ' Each read asks the importer again, so the value always follows the date currently in
            ' the editor and is never cached.
            Return _sageImporter.GetPeriodeForDate(SelectedBuchungsdatum)
        End Get
    End Property

    Public ReadOnly Property SelectedBuchungskreis As Short
        Get
            ' No selection reads as journal 0; otherwise the editor's value is converted with
            ' CShort and must lie in the Short range.
            Return CShort(If(cboBuchungskreis.EditValue, 0))
        End Get
    End Property

    Public ReadOnly Property SofortVerarbeiten As Boolean
        Get
            Return chkSofortVerarbeiten.Checked
        End Get
    End Property
#End Region

#Region "Settings"
    Public Sub LoadSettings(ByVal preferences As IUserPreferences, ByVal wizardName As String, ByVal type As IWizard.DataType)
        ' The current selection serves as the default when nothing is stored, so after InitControl
        ' that is the first journal, and before it 0.
        cboBuchungskreis.EditValue = preferences.GetUserPreferences(wizardName, type, "Buchungskreis", CStr(SelectedBuchungskreis))
        ' The flag is stored as the text of a Boolean; CBool parses it back, and without a stored
        ' value the box stays unchecked.
        chkSofortVerarbeiten.Checked = CBool(preferences.GetUserPreferences(wizardName, type, "SofortVerarbeiten", CStr(False)))
    End Sub

    Public Sub SaveSettings(ByVal preferences As IUserPreferences, ByVal wizardName As String, ByVal type As IWizard.DataType)
        ' Writes the same two keys that LoadSettings reads, both as text.
        preferences.SetUserPreferences(wizardName, type, "Buchungskreis", CStr(SelectedBuchungskreis))
        preferences.SetUserPreferences(wizardName, type, "SofortVerarbeiten", CStr(SofortVerarbeiten))
    End Sub
#End Region

    Private Sub deBuchungsdatum_Validated(sender As Object, e As EventArgs) Handles deBuchungsdatum.Validated
        ShowBuchungsperiode()
    End Sub

    Private Sub ShowBuchungsperiode()
        Dim periode As Integer = SelectedBuchungsperiode
        ' The period is split as the document's own example shows: 2026003 Mod 1000 = 3 and
        ' 2026003 \ 1000 = 2026 give "3 / 2026", while 0 shows "keine Periode".
        txtBuchungsperiode.EditValue = If(periode = 0, "keine Periode", String.Format("{0} / {1}", periode Mod 1000, periode \ 1000))
    End Sub

End Class
End Namespace
