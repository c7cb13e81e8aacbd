Namespace Settings
''' <summary>
''' Keeps a format's settings per company in the format's own table (created by its update module;
''' columns Mandant, Bereich, Name, ExternerWert, Wert): one row for each value of a section
''' (ExternerWert empty) and one for each entry of its mapping lists. The sections are the public
''' properties of the format's settings whose type is a SettingsEntityBase (Bereich: their name).
''' </summary>
Public MustInherit Class SettingsServiceBase
  Inherits ComboBoxFactoryBase

  Private ReadOnly _table As String

  Protected Sub New(sageImporter As ISageImporter, table As String)
    MyBase.New(sageImporter)
    _table = table
  End Sub

  Private ReadOnly Property Connection As Core.Data.MsSql.MsSqlConnection
    Get
      Return CType(_sageImporter.DBConnection, Core.Data.MsSql.MsSqlConnection)
    End Get
  End Property

  Private Shared Function GetSections(settings As Object) As Dictionary(Of String, SettingsEntityBase)
    Return settings.GetType().GetProperties().Where(Function(p) GetType(SettingsEntityBase).IsAssignableFrom(p.PropertyType)).
      ToDictionary(Function(p) p.Name, Function(p) CType(p.GetValue(settings), SettingsEntityBase))
  End Function

  ''' <summary>
  ''' The settings with the values and mapping entries of the company's rows; they count as unchanged.
  ''' </summary>
  Protected Function LoadSections(Of T)(settings As T) As T
    Dim sections = GetSections(settings)
    Dim rows = Connection.GetDataTable($"SELECT Bereich, Name, ExternerWert, Wert FROM {_table} WHERE Mandant = @Mandant",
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
        prop.SetValue(section, Convert.ChangeType(wert, prop.PropertyType, Globalization.CultureInfo.InvariantCulture))
      End If
    Next
    AcceptChanges(sections)
    Return settings
  End Function

  Protected Shared Function IsAnyDirty(settings As Object) As Boolean
    Return GetSections(settings).Values.Any(Function(s) s.IsDirty)
  End Function

  ''' <summary>
  ''' Replaces the company's rows by the sections' values (the properties the settings classes
  ''' declare, not those of EntityBase) and mapping entries, in one transaction.
  ''' </summary>
  Protected Sub SaveSections(settings As Object)
    Dim sections = GetSections(settings)
    Dim startedTransaction As Boolean = Connection.BeginTransaction()
    Try
      Connection.ExecuteNonQuery($"DELETE FROM {_table} WHERE Mandant = @Mandant",
                                 New List(Of SqlClient.SqlParameter) From {Connection.CreateDataParameter("@Mandant", _sageImporter.MandantID)})
      For Each section In sections
        For Each prop In GetProperties(section.Value)
          If GetType(IMappingValueList).IsAssignableFrom(prop.PropertyType) Then
            For Each item As IMappingValue In CType(prop.GetValue(section.Value), IMappingValueList)
              Insert(section.Key, prop.Name, item.ExternalValue, item.TargetValue)
            Next
          ElseIf prop.CanWrite AndAlso prop.DeclaringType.IsSubclassOf(GetType(SettingsEntityBase)) Then
            Insert(section.Key, prop.Name, String.Empty, Convert.ToString(prop.GetValue(section.Value), Globalization.CultureInfo.InvariantCulture))
          End If
        Next
      Next
      If startedTransaction Then Connection.CommitTransaction()
    Catch
      If startedTransaction Then Connection.RollbackTransaction()
      Throw
    End Try
    AcceptChanges(sections)
  End Sub

  Private Shared Sub AcceptChanges(sections As Dictionary(Of String, SettingsEntityBase))
    For Each section In sections.Values
      section.ResetDirty()
    Next
  End Sub

  Private Sub Insert(bereich As String, name As String, externerWert As String, wert As String)
    Connection.ExecuteNonQuery($"INSERT INTO {_table} (Mandant, Bereich, Name, ExternerWert, Wert) VALUES (@Mandant, @Bereich, @Name, @ExternerWert, @Wert)",
                               New List(Of SqlClient.SqlParameter) From {Connection.CreateDataParameter("@Mandant", _sageImporter.MandantID), Connection.CreateDataParameter("@Bereich", bereich),
                                   Connection.CreateDataParameter("@Name", name), Connection.CreateDataParameter("@ExternerWert", externerWert), Connection.CreateDataParameter("@Wert", wert)})
  End Sub

  ''' <summary>
  ''' The section's public properties without parameters: those the editors bind and the mapping lists.
  ''' </summary>
  Private Shared Function GetProperties(section As SettingsEntityBase) As IEnumerable(Of Reflection.PropertyInfo)
    Return section.GetType.GetProperties().Where(Function(p) p.GetIndexParameters.Length = 0)
  End Function

  ''' <summary>
  ''' What becomes of the file after the import (WizardBase.HandleFile): 0 kept, 1 moved to the
  ''' target folder, 2 deleted.
  ''' </summary>
  Protected Shared Function GetFileHandlerValues(includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue)
    Dim values As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyItem)
    values.Add(ComboBoxValue.GetComboBoxValue(0S, "Datei behalten"))
    values.Add(ComboBoxValue.GetComboBoxValue(1S, "Datei in das Zielverzeichnis verschieben"))
    values.Add(ComboBoxValue.GetComboBoxValue(2S, "Datei löschen"))
    Return values
  End Function
End Class
End Namespace
