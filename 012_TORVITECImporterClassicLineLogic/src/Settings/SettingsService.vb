Namespace Settings
''' <summary>
''' Keeps the settings per company in TORVITECClassicLineEinstellungen (created by the format's update
''' module): one row for each value of a section (ExternerWert empty) and one for each entry of its
''' mapping lists.
''' </summary>
Public Class SettingsService
    Inherits ComboBoxFactoryBase
    Implements ISettingsService

    Public Sub New(ByVal sageImporter As ISageImporter)
        MyBase.New(sageImporter)
    End Sub

    Private ReadOnly Property Connection As MsSqlConnection
        Get
            Return CType(_sageImporter.DBConnection, MsSqlConnection)
        End Get
    End Property

    Public Function GetSettings() As ISettings Implements ISettingsService.GetSettings
        Dim settings As New ClassicLineSettings(_sageImporter)
        Dim sections = settings.Sections
        Dim rows = Connection.GetDataTable("SELECT Bereich, Name, ExternerWert, Wert FROM TORVITECClassicLineEinstellungen WHERE Mandant = @Mandant",
                                           New List(Of SqlClient.SqlParameter) From {Connection.CreateDataParameter("@Mandant", _sageImporter.MandantID)}).Rows
        For Each row As DataRow In rows
            If Not sections.ContainsKey(CStr(row("Bereich"))) Then Continue For
            Dim section = sections(CStr(row("Bereich")))
            Dim prop = GetProperties(section).FirstOrDefault(Function(p) p.Name = CStr(row("Name")))
            Dim wert = If(row.IsNull("Wert"), Nothing, CStr(row("Wert")))
            If prop Is Nothing Then
                Continue For
            ElseIf GetType(IMappingValueList).IsAssignableFrom(prop.PropertyType) Then
                Dim list As IMappingValueList = CType(prop.GetValue(section), IMappingValueList)
                Dim item = list.GetNewItem()
                item.ExternalValue = CStr(row("ExternerWert"))
                item.TargetValue = wert
                CType(list, ICollection(Of IMappingValue)).Add(item)
            ElseIf prop.CanWrite Then
                prop.SetValue(section, Convert.ChangeType(wert, prop.PropertyType, CultureInfo.InvariantCulture))
            End If
        Next
        settings.AcceptChanges()
        Return settings
    End Function

    Public Function IsDirty(ByVal settings As ISettings) As Boolean Implements ISettingsService.IsDirty
        Return CType(settings, ClassicLineSettings).Sections.Values.Any(Function(s) s.IsDirty)
    End Function

    ''' <summary>
    ''' Replaces the company's rows by the settings' values and mapping entries, in one transaction.
    ''' </summary>
    Public Sub Save(ByVal settings As ISettings) Implements ISettingsService.Save
        Dim startedTransaction As Boolean = Connection.BeginTransaction()
        Try
            Connection.ExecuteNonQuery("DELETE FROM TORVITECClassicLineEinstellungen WHERE Mandant = @Mandant",
                                       New List(Of SqlClient.SqlParameter) From {Connection.CreateDataParameter("@Mandant", _sageImporter.MandantID)})
            For Each section In CType(settings, ClassicLineSettings).Sections
                For Each prop In GetProperties(section.Value)
                    If GetType(IMappingValueList).IsAssignableFrom(prop.PropertyType) Then
                        For Each item As IMappingValue In CType(prop.GetValue(section.Value), IMappingValueList)
                            Insert(section.Key, prop.Name, item.ExternalValue, item.TargetValue)
                        Next
                    ElseIf prop.CanWrite AndAlso prop.DeclaringType.Assembly Is GetType(SettingsService).Assembly Then
                        Insert(section.Key, prop.Name, String.Empty, Convert.ToString(prop.GetValue(section.Value), CultureInfo.InvariantCulture))
                    End If
                Next
            Next
            If startedTransaction Then Connection.CommitTransaction()
        Catch
            If startedTransaction Then Connection.RollbackTransaction()
            Throw
        End Try
        CType(settings, ClassicLineSettings).AcceptChanges()
    End Sub

    Private Sub Insert(ByVal bereich As String, ByVal name As String, ByVal externerWert As String, ByVal wert As String)
        Connection.ExecuteNonQuery("INSERT INTO TORVITECClassicLineEinstellungen (Mandant, Bereich, Name, ExternerWert, Wert) VALUES (@Mandant, @Bereich, @Name, @ExternerWert, @Wert)",
                                   New List(Of SqlClient.SqlParameter) From {Connection.CreateDataParameter("@Mandant", _sageImporter.MandantID), Connection.CreateDataParameter("@Bereich", bereich),
                                       Connection.CreateDataParameter("@Name", name), Connection.CreateDataParameter("@ExternerWert", externerWert), Connection.CreateDataParameter("@Wert", wert)})
    End Sub

    ''' <summary>
    ''' The section's public properties without parameters: those the editors bind and the mapping lists.
    ''' </summary>
    Private Shared Function GetProperties(ByVal section As SettingsEntityBase) As IEnumerable(Of Reflection.PropertyInfo)
        Return section.GetType.GetProperties().Where(Function(p) p.GetIndexParameters.Length = 0)
    End Function

    ''' <summary>
    ''' The choices that the imports honour; the collection types offer the company's collection types.
    ''' </summary>
    Public Overloads Function GetComboBoxValues(ByVal cboType As ExtendedComboBoxType, ByVal includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue) Implements ISettingsService.GetComboBoxValues
        Dim values As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyItem)
        Select Case cboType
            Case ExtendedComboBoxType.Adressen_Matchcode
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Name 1, Ort"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Name 1"))
            Case ExtendedComboBoxType.Kreditoren_Matchcode
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Wie die Adresse"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Name 1"))
            Case ExtendedComboBoxType.Debitoren_SepaMandat
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Kein SEPA-Mandat"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "SEPA-Basislastschrift-Mandat"))
                values.Add(ComboBoxValue.GetComboBoxValue(2S, "SEPA-Firmenlastschrift-Mandat"))
            Case ExtendedComboBoxType.Buchungen_Verwendungszweck
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Buchungstext der Datei"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Belegnummer und Buchungstext der Datei"))
            Case ExtendedComboBoxType.Diverse_FileHandler
                values.Add(ComboBoxValue.GetComboBoxValue(0S, "Datei behalten"))
                values.Add(ComboBoxValue.GetComboBoxValue(1S, "Datei in das Zielverzeichnis verschieben"))
                values.Add(ComboBoxValue.GetComboBoxValue(2S, "Datei löschen"))
            Case ExtendedComboBoxType.Debitoren_Selbstzahler, ExtendedComboBoxType.Debitoren_Bankeinzug, ExtendedComboBoxType.Debitoren_Nachnahme,
                 ExtendedComboBoxType.Kreditoren_Selbstzahler, ExtendedComboBoxType.Kreditoren_Bankeinzug, ExtendedComboBoxType.Kreditoren_Nachnahme
                Return GetComboBoxValues(ComboBoxValueType.Inkassoarten, includeEmptyItem)
        End Select
        Return values
    End Function
End Class
End Namespace
