''' <summary>
''' Works the program's windows as its user does, under Xvfb. The tests that create controls run one
''' after another in the collection "Controls": Mono's drawing is not safe across threads.
''' </summary>
Public Module UserInterface

    ''' <summary>
    ''' Runs the call, then lets the program run on until every step is done, while a timer hands each
    ''' step in turn the newest window of this thread once that window is of the step's type (a step is
    ''' not handed the window whose step still runs). A dialog that no step waits for is closed after
    ''' three seconds, so that no test hangs. Returns the windows handed to the steps, a message box as
    ''' its message.
    ''' </summary>
    Public Function Operate(programCall As Action, ParamArray steps As (Window As String, Act As Action(Of Form))()) As List(Of String)
        Dim pending As New Queue(Of (Window As String, Act As Action(Of Form)))(steps)
        Dim windows As New List(Of String)
        Dim busy As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim waiting As Form = Nothing, since As Date
        Using timer As New Timer() With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(form) form.Visible AndAlso Not form.InvokeRequired)
                    If top Is Nothing OrElse busy.Contains(top) Then Return
                    If failure Is Nothing AndAlso pending.Count > 0 AndAlso top.GetType().Name = pending.Peek().Window Then
                        windows.Add(Shown(top))
                        busy.Add(top)
                        Dim act = pending.Dequeue().Act
                        ' Run from the message loop: a timer does not tick again while its Tick runs.
                        top.BeginInvoke(New Action(Sub()
                                                       Try
                                                           act(top)
                                                       Catch ex As Exception
                                                           failure = If(failure, ex)
                                                       End Try
                                                       busy.Remove(top)
                                                   End Sub))
                    ElseIf top IsNot waiting Then
                        waiting = top
                        since = Date.Now
                    ElseIf top.Modal AndAlso Date.Now > since.AddSeconds(3) Then
                        windows.Add(Shown(top) & " closed unanswered")
                        top.Close()
                    End If
                End Sub
            timer.Start()
            programCall()
            Dim until As Date = Date.Now.AddSeconds(10)
            Do While failure Is Nothing AndAlso pending.Count > 0 AndAlso Date.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(pending.Count = 0, $"No window for the step '{pending.FirstOrDefault().Window}' after: {String.Join(", ", windows)}")
        Return windows
    End Function

    ''' <summary>A message box's message, else the window's type.</summary>
    Private Function Shown(window As Form) As String
        If window.GetType().Name <> "MessageBoxForm" Then Return window.GetType().Name
        Return CStr(window.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(window))
    End Function

    ''' <summary>The control of the name in the window or control.</summary>
    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Click(parent As Control, buttonName As String)
        Find(Of Button)(parent, buttonName).PerformClick()
    End Sub

    ''' <summary>The drop-down list of the list editor of the name.</summary>
    Public Function List(parent As Control, editorName As String) As ComboBox
        Return Find(Of Control)(parent, editorName).Controls.OfType(Of ComboBox)().Single()
    End Function

    ''' <summary>
    ''' Opens the tab pages of the text editor of the name, types the text into it and leaves it;
    ''' returns the error the editor then shows.
    ''' </summary>
    Public Function Enter(parent As Control, editorName As String, text As String) As String
        Dim editor = Find(Of DevExpress.XtraEditors.TextEdit)(Find(Of Control)(parent, editorName), "txtValue")
        Dim page As Control = editor
        Do While page IsNot parent
            If TypeOf page Is TabPage Then DirectCast(page.Parent, TabControl).SelectedTab = DirectCast(page, TabPage)
            page = page.Parent
        Loop
        editor.Text = text
        editor.DoValidate()
        Return editor.ErrorText
    End Function

    ''' <summary>
    ''' Answers an open or save file dialog: picks the file type of the index (from 1; 0 keeps it),
    ''' enters the file name and confirms. Returns what the dialog showed first: "type index, type, file name".
    ''' </summary>
    Public Function AnswerFileDialog(dialog As Form, fileName As String, Optional filterIndex As Integer = 0) As String
        Dim lists = dialog.Controls.OfType(Of ComboBox)().Where(Function(list) list.GetType() Is GetType(ComboBox))
        Dim nameField = lists.Single(Function(list) list.DropDownStyle = ComboBoxStyle.DropDown)
        Dim types = lists.Single(Function(list) list.DropDownStyle = ComboBoxStyle.DropDownList)
        Dim shown As String = $"{types.SelectedIndex + 1}, {types.Text}, {nameField.Text}"
        Dim confirm = dialog.Controls.OfType(Of Button)().Single(Function(button) button.Text = "Open" OrElse button.Text = "Save")
        If filterIndex > 0 Then types.SelectedIndex = filterIndex - 1
        ' The dialog starts where the last one ended, or in a desktop folder that this machine may lack,
        ' and refuses every name while it is in a folder that does not exist: a full name goes home first.
        If IO.Path.IsPathRooted(fileName) Then
            Dim folders = dialog.Controls.OfType(Of ComboBox)().Single(Function(list) list.GetType() IsNot GetType(ComboBox))
            folders.SelectedIndex = folders.Items.Cast(Of Object)().Select(Function(folder) folder.ToString()).ToList().IndexOf("Personal folder")
            UserEvent(folders, "OnSelectionChangeCommitted", EventArgs.Empty)
        End If
        nameField.Text = fileName
        confirm.PerformClick()
        Return shown
    End Function

    ''' <summary>Double-clicks the row of the log's table.</summary>
    Public Sub DoubleClickRow(log As Control, row As Integer)
        UserEvent(Find(Of Control)(log, "grdImportprotokoll").Controls.OfType(Of DataGridView)().Single(), "OnCellMouseDoubleClick",
                  New DataGridViewCellMouseEventArgs(0, row, 1, 1, New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)))
    End Sub

    ''' <summary>Raises the event of a mouse click or a choice of the user through the control's protected method.</summary>
    Private Sub UserEvent(control As Control, method As String, e As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>The rows of a log control.</summary>
    Public Function Rows(Of T)(log As IProtokollControl) As List(Of T)
        Return CType(ListBindingHelper.GetList(Find(Of DevExpress.XtraGrid.GridControl)(log.Control, "grdImportprotokoll").DataSource), IEnumerable).Cast(Of T)().ToList()
    End Function

End Module
