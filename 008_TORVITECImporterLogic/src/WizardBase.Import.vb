''' <summary>
''' What the formats' imports share: the file's records with the progress meter, a transaction for
''' each record, the demo limit, mapping lists, the file's handling afterwards and the format's GUI
''' factory.
''' </summary>
Partial Public MustInherit Class WizardBase

    Protected ReadOnly Property DemoMessage As String
        Get
            Return $"Demoversion: es werden höchstens {LicenseInfo.MaxDatensaetze} Datensätze importiert."
        End Get
    End Property

    ''' <summary>
    ''' Calls the action with the line number and the trimmed fields of each line of the file that is
    ''' not blank, with the progress meter.
    ''' </summary>
    Protected Sub ReadRecords(ByVal fileName As String, ByVal action As Action(Of Integer, String()))
        Dim lines As String() = IO.File.ReadAllLines(fileName, Text.Encoding.UTF8)
        RaiseMeterInitEvent(Me, New MeterInitEventArgs(lines.Length))
        Try
            For index As Integer = 0 To lines.Length - 1
                RaiseMeterUpdateEvent(Me, New MeterUpdateEventArgs(index + 1, lines.Length))
                If String.IsNullOrWhiteSpace(lines(index)) Then Continue For
                action(index + 1, lines(index).Split(";"c).Select(Function(f) f.Trim).ToArray)
            Next
        Finally
            RaiseMeterRemoveEvent(Me, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' The log of the master-data records of the file: import saves each record in a transaction of
    ''' its own and sets its outcome; a failure is logged with status 0. Under the demo licence the
    ''' records after LicenseInfo.MaxDatensaetze imported or updated ones are ignored (status 1).
    ''' </summary>
    Protected Function ImportRecords(Of T As IImportProtokollEintrag)(ByVal fileName As String, ByVal newEintrag As Func(Of Integer, String(), T), ByVal import As Action(Of String(), T)) As List(Of T)
        Dim protokoll As New List(Of T)
        Dim saved As Integer = 0
        ReadRecords(fileName, Sub(zeile, fields)
                                  Dim eintrag As T = newEintrag(zeile, fields)
                                  If saved >= LicenseInfo.MaxDatensaetze Then
                                      eintrag.Status = 1
                                      eintrag.Message = DemoMessage
                                  Else
                                      Try
                                          InTransaction(Sub() import(fields, eintrag))
                                          If eintrag.Status >= 2 Then saved += 1
                                      Catch ex As Exception
                                          eintrag.Status = 0
                                          eintrag.Message = ex.Message
                                          eintrag.ImportedID = Nothing
                                      End Try
                                  End If
                                  protokoll.Add(eintrag)
                              End Sub)
        Return protokoll
    End Function

    ''' <summary>
    ''' The record's status (1 ignored, 2 updated, 3 imported) with its message; its account number is
    ''' the one in the company database.
    ''' </summary>
    Protected Shared Sub SetOutcome(ByVal eintrag As IImportProtokollEintrag, ByVal status As Short, ByVal id As String)
        eintrag.Status = status
        eintrag.Kontonummer = id
        eintrag.ImportedID = id
        eintrag.Message = {"", "Bereits vorhanden, nicht aktualisiert.", "Aktualisiert.", "Importiert."}(status)
    End Sub

    ''' <summary>
    ''' Runs the action in the main-device transaction, which a failure rolls back.
    ''' </summary>
    Protected Sub InTransaction(ByVal action As Action)
        _sageImporter.BeginnMainDeviceTransaction()
        Try
            action()
            _sageImporter.CommitMainDeviceTransaction()
        Catch
            _sageImporter.RollbackMainDeviceTransaction()
            Throw
        End Try
    End Sub

    Protected Shared Function Feld(ByVal fields As String(), ByVal index As Integer) As String
        Return If(index < fields.Length, fields(index), String.Empty)
    End Function

    ''' <summary>
    ''' The target value of the file's value in the mapping list; the default when the list has none.
    ''' </summary>
    Protected Shared Function Map(ByVal list As IMappingValueList, ByVal value As String, ByVal defaultValue As String) As String
        If Not String.IsNullOrEmpty(value) AndAlso list.Contains(value) Then Return list.GetMappedValue(value)
        Return defaultValue
    End Function

    ''' <summary>
    ''' Keeps, moves or deletes the file by FileHandler (Settings.SettingsServiceBase.GetFileHandlerValues);
    ''' a failure is shown, the import stays.
    ''' </summary>
    Protected Sub HandleFile(ByVal fileName As String, ByVal settings As Settings.DiverseSettingsBase)
        Try
            Select Case settings.FileHandler
                Case 1
                    If String.IsNullOrWhiteSpace(settings.TargetFolder) Then Throw New Exception("Es ist kein Zielverzeichnis eingestellt.")
                    IO.File.Move(fileName, IO.Path.Combine(settings.TargetFolder, IO.Path.GetFileName(fileName)))
                Case 2
                    IO.File.Delete(fileName)
            End Select
        Catch ex As Exception
            RaiseShowMessageBoxEvent(Me, New MessageBoxEventArgs With {.Message = $"Die Datei '{fileName}' konnte nicht verschoben oder gelöscht werden: {ex.Message}",
                                                                      .Caption = Name, .Buttons = MessageBoxButtons.OK, .Icon = MessageBoxIcon.Warning})
        End Try
    End Sub

    ''' <summary>
    ''' The factory of the format's GUI assembly beside the format's own whose DevExpress version is the
    ''' importer's; Nothing when there is none.
    ''' </summary>
    Protected Function FindGuiFactory(Of T As IGuiVersion)(ByVal guiAssembly As String) As T
        Dim file = IO.Path.Combine(IO.Path.GetDirectoryName(Me.GetType().Assembly.Location), guiAssembly)
        If Not IO.File.Exists(file) Then Return Nothing
        Return Reflection.Assembly.LoadFrom(file).GetTypes().
            Where(Function(candidate) GetType(T).IsAssignableFrom(candidate) AndAlso Not candidate.IsAbstract).
            Select(Function(candidate) CType(Activator.CreateInstance(candidate), T)).
            FirstOrDefault(Function(factory) factory.DevExpressVersion = _sageImporter.DevExpressVersion)
    End Function

End Class
