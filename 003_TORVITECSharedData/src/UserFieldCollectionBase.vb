' Holds a fixed set of user fields keyed by name, together with their definitions, and keeps one
' dirty flag for the whole set. Each field's change is re-raised as PropertyChanged with the
' field's name. The flag is then recomputed over all fields, and IsDirtyChanged fires only when it
' flips. ResetDirtyFlag rebaselines every field and recomputes the flag the same way, while
' Validate checks keys and changed values against the definitions.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' Base class of a collection with entities consisting of IUserField.
''' </summary>
Public MustInherit Class UserFieldCollectionBase
    Inherits ReadOnlyDictionary(Of String, IUserField)
    Implements IUserFieldCollection

#Region "Fields"

    ''' <summary>
    ''' Validate reports every key without a definition as an error.
    ''' </summary>
    Protected _definition As IReadOnlyDictionary(Of String, UserFieldDefinitionBase)
    ''' <summary>
    ''' Toggled only after comparing with GetCurrentIsDirty, and starts False even if a field is
    ''' already dirty.
    ''' </summary>
    Private _isDirty As Boolean

#End Region

    Protected Sub New(ByVal fields As IDictionary(Of String, IUserField), ByVal definition As IReadOnlyDictionary(Of String, UserFieldDefinitionBase))
        MyBase.New(fields)
        _definition = definition
        ' Every field is later cast to UserFieldBase, so each value here must derive from it or
        ' those casts throw.
        For Each field In fields.Values
            AddHandler field.PropertyChanged, AddressOf UserfieldValueChanged
        Next
    End Sub

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Event IsDirtyChanged(sender As Object, e As EventArgs) Implements IUserFieldCollection.IsDirtyChanged

    Public ReadOnly Property IsDirty As Boolean Implements IUserFieldCollection.IsDirty
        Get
            Return _isDirty
        End Get
    End Property

    ''' <summary>
    ''' Scans all fields, not just the sender: with A and B dirty, restoring A leaves B dirty, so no
    ''' IsDirtyChanged is raised.
    ''' </summary>
    Private Sub UserfieldValueChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        'raise event
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(CType(sender, UserFieldBase).Name))

        If _isDirty <> GetCurrentIsDirty() Then
            _isDirty = Not _isDirty

            RaiseEvent IsDirtyChanged(Me, New EventArgs)
        End If
    End Sub


    ''' <summary>
    ''' Stops at the first dirty field; an empty collection yields False.
    ''' </summary>
    Private Function GetCurrentIsDirty() As Boolean
        For Each key As String In Me.Keys
            If CType(Me(key), UserFieldBase).IsDirty Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Each field takes its current value as its baseline, so a dirty collection drops to False and
    ''' raises IsDirtyChanged once.
    ''' </summary>
    Public Sub ResetDirtyFlag()
        For Each key In Me.Keys
            CType(Me(key), UserFieldBase).ResetDirtyFlag()
        Next

        If _isDirty <> GetCurrentIsDirty() Then
            _isDirty = Not _isDirty

            RaiseEvent IsDirtyChanged(Me, New EventArgs)
        End If
    End Sub

    Public Function GetAllFields() As IEnumerable(Of PropertyValue)
        Return GetFieldValues(False)
    End Function

    Public Function GetChangedFields() As IEnumerable(Of PropertyValue)
        Return GetFieldValues(True)
    End Function

    ''' <summary>
    ''' With changedOnly True, only dirty fields are kept; the SQL name and value are copied
    ''' unchanged from the key and value.
    ''' </summary>
    Private Function GetFieldValues(ByVal changedOnly As Boolean) As IEnumerable(Of PropertyValue)
        Dim res As New List(Of PropertyValue)

        For Each key In Me.Keys
            Dim prop As UserFieldBase = CType(Me(key), UserFieldBase)
            If changedOnly = False OrElse prop.IsDirty Then
                Dim v As New PropertyValue

                v.PropertyName = key
                v.Value = prop.Value
                ' A field holding Nothing reports its declared ValueType, e.g. Int32 for an Int32
                ' field; otherwise the value's runtime type is used.
                v.PropertyType = If(prop.Value Is Nothing, prop.ValueType, prop.Value.GetType)
                v.SqlFieldName = v.PropertyName
                v.SqlValue = v.Value

                res.Add(v)
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Checks all changed attributes against their definitions.
    ''' </summary>
    ''' <param name="msgList">List of messages (errors and warnings). If it is no list, the messages are thrown as an exception.</param>
    ''' <returns>Returns True if messages were added.</returns>
    Public Function Validate(ByRef msgList As IMessageList) As Boolean
        ' Messages go into msgList only when it also implements IList(Of IMessage); otherwise,
        ' including when it is Nothing, a private list collects them for the exception below.
        Dim list As IList(Of IMessage)
        If TypeOf msgList Is IList(Of IMessage) Then
            list = CType(msgList, IList(Of IMessage))
        Else
            list = New List(Of IMessage)
        End If

        For Each key In Me.Keys
            ' Undefined keys are reported even when unchanged; the other checks need a definition,
            ' so they are skipped.
            If _definition.ContainsKey(key) = False Then
                list.Add(New Message(MessageType.Err, "Das Userfeld " & key & " ist nicht definiert."))
                Continue For
            End If

            If CType(Me(key), UserFieldBase).IsDirty Then
                Dim def As UserFieldDefinitionBase = _definition(key)

                If def.IsNullable = False AndAlso Me(key).Value Is Nothing Then
                    list.Add(New Message(MessageType.Err, "Das Userfeld " & key & " ist ein Pflichtfeld."))
                End If

                ' Compares by ToString, so 5 and "5" match. A field value of Nothing is not
                ' checked here.
                If def.IsDropDownList AndAlso def.IsAllowedFreeTextEntry = False AndAlso Me(key).Value IsNot Nothing AndAlso def.DropDownValueList.Where(Function(item) item.Value.ToString() = Me(key).Value.ToString).FirstOrDefault() Is Nothing Then
                    list.Add(New Message(MessageType.Err, "Der Wert " & Me(key).Value.ToString & " für das Userfeld " & key & " ist nicht zulässig."))
                End If
            End If
        Next

        ' True only for the private list, whose messages are joined one per line into the
        ' exception text.
        If list IsNot msgList AndAlso list.Count > 0 Then
            Dim message As New StringBuilder

            For Each item As IMessage In list
                message.AppendLine(item.Message)
            Next

            Throw New Exception(message.ToString)
        End If

        ' Messages already in the caller's list are counted too, so passing a non-empty list gives
        ' True.
        Return list.Count > 0
    End Function

End Class
