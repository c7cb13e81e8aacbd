Imports System.ComponentModel
Imports TORVITEC.[Shared].Data.Extensions

''' <summary>
''' Base class of the attribute of an entity.
''' </summary>
Public MustInherit Class UserFieldBase
    Implements IUserField

#Region "Fields"

    Private _name As String
    Private _typ As UserFieldType
    Private _isNullable As Boolean
    Private _defaultValue As Object

    ' The max length of the value.
    Private _size As Integer

    ' The current value.
    Private _currentValue As Object

    ' Last value.
    Private _oldValue As Object

#End Region


#Region "Constructor"

    ''' <summary>
    ''' Initializes a non-catalog attribute.
    ''' </summary>
    ''' <param name="name">The external identifier.</param>
    ''' <param name="typ">The data type of this attribute.</param>
    ''' <param name="defaultValue">The default value on initialisation.</param>
    ''' <param name="isNullable">True if the value of this attribute may be empty, otherwise False.</param>
    ''' <param name="size">The max length of the value.</param>
    Protected Sub New(ByVal name As String,
                       ByVal typ As UserFieldType,
                       ByVal defaultValue As Object,
                       ByVal isNullable As Boolean,
                       ByVal size As Integer)
        MyBase.New()

        ' All fields must be assigned before Value is set below, because GetTypedValue reads type,
        ' size, nullability and default. Value is Overridable, so a derived setter runs here
        ' before the derived constructor body.
        _name = name
        _typ = typ
        _isNullable = isNullable
        _size = size
        _defaultValue = defaultValue

        'Init the value
        Me.Value = defaultValue

        'Reset dirty flag
        _oldValue = Me.Value

    End Sub

#End Region

    ''' <summary>
    ''' Raised with the field's Name as the property name, not "Value".
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Returns true if the current property value does not match the original value.
    ''' </summary>
    Public ReadOnly Property IsDirty As Boolean
        Get
            ' Compares with the value captured at construction or at the last ResetDirtyFlag, so
            ' setting the old value back makes the field clean again.
            Return IsNotEqual(_currentValue, _oldValue)
        End Get
    End Property

    ''' <summary>
    ''' Returns the internal identifier.
    ''' </summary>
    ''' <returns>Internal identifier.</returns>
    Public ReadOnly Property Name As String Implements IUserField.Name
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Returns the data type of this attribute.
    ''' </summary>
    ''' <returns>Data type of this attribute.</returns>
    Public ReadOnly Property Typ As UserFieldType Implements IUserField.Typ
        Get
            Return _typ
        End Get
    End Property


    ''' <summary>
    ''' The CLR type for Typ. GetFieldValues uses it as the property type when Value is Nothing.
    ''' </summary>
    Public ReadOnly Property ValueType As Type
        Get
            Select Case Typ
                Case UserFieldType.Boolean : Return GetType(Boolean)
                Case UserFieldType.Date : Return GetType(Date)
                Case UserFieldType.Int16 : Return GetType(Int16)
                Case UserFieldType.Int32 : Return GetType(Int32)
                Case UserFieldType.Money : Return GetType(Decimal)
                Case UserFieldType.Text : Return GetType(String)
                Case Else : Return GetType(Object)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the current value of this property
    ''' </summary>
    ''' <value>The current value of this property.</value>
    ''' <returns>The current value of this property.</returns>
    Public Overridable Property Value() As Object Implements IUserField.Value
        Get
            Return _currentValue
        End Get
        Set(ByVal value As Object)
            'Convert value to target data type
            value = GetTypedValue(value)

            ' Compares the converted value, so on an Int32 field "5" and 5 count as equal and
            ' raise no PropertyChanged.
            If IsNotEqual(_currentValue, value) Then
                _currentValue = value

                'raise event
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Converts value to the CLR type of _typ. Throws when a non-null value is not accepted, for
    ''' example "abc", 5.0 or a Decimal on an Int32 field.
    ''' </summary>
    Private Function GetTypedValue(ByVal value As Object) As Object
        ' Nothing falls back to the default only on non-nullable fields that have a default. In
        ' every other case Nothing goes on to the conversion.
        If value Is Nothing Then
            If _defaultValue IsNot Nothing AndAlso _isNullable = False Then Return _defaultValue
        End If

        'Convert den Wert in den entsprechenden Datentypen
        Select Case _typ
            Case UserFieldType.Text
                If value IsNot Nothing Then
                    ' Any input is turned into text with ToString, so Text fields never reach the
                    ' type error below.
                    Return StringExtensions.Truncate(value.ToString, _size)
                Else
                    Dim res As String = Nothing
                    If Me._isNullable = False Then res = String.Empty
                    Return res
                End If

            Case UserFieldType.Int16
                Select Case True
                    ' Accepts Int16, Int32 and Int64 input; how out-of-range values are handled is
                    ' left to ConversionHelper.
                    Case TypeOf value Is Int16, TypeOf value Is Int16?, TypeOf value Is Int32, TypeOf value Is Int32?, TypeOf value Is Int64, TypeOf value Is Int64?, value Is Nothing
                        If _isNullable Then
                            Return ConversionHelper.ToNullableInt16(value)
                        ElseIf _isNullable = False AndAlso value Is Nothing Then
                            Return Nothing
                        Else
                            Return ConversionHelper.ToInt16(value)
                        End If

                    Case TypeOf value Is String
                        ' Blank text clears a nullable field. On a non-nullable field it fails
                        ' TryParse and throws.
                        If _isNullable AndAlso String.IsNullOrWhiteSpace(value.ToString) Then Return Nothing

                        Dim target As Int16
                        ' Parses with the integer number style, so "1,000" or "1.5" fail and
                        ' throw.
                        If Int16.TryParse(value.ToString, target) Then
                            Return target
                        End If

                End Select

            ' Same rules as Int16, with Int32 as the target type.
            Case UserFieldType.Int32
                Select Case True
                    Case TypeOf value Is Int16, TypeOf value Is Int16?, TypeOf value Is Int32, TypeOf value Is Int32?, TypeOf value Is Int64, TypeOf value Is Int64?, value Is Nothing
                        If _isNullable Then
                            Return ConversionHelper.ToNullableInt32(value)
                        ElseIf _isNullable = False AndAlso value Is Nothing Then
                            Return Nothing
                        Else
                            Return ConversionHelper.ToInt32(value)
                        End If

                    Case TypeOf value Is String
                        If _isNullable AndAlso String.IsNullOrWhiteSpace(value.ToString) Then Return Nothing

                        Dim target As Int32
                        If Int32.TryParse(value.ToString, target) Then
                            Return target
                        End If

                End Select

            ' Every input goes to ConversionHelper, so this branch never reaches the type error.
            Case UserFieldType.Date
                If _isNullable Then
                    Return ConversionHelper.ToNullableDateTime(value)
                Else
                    Return ConversionHelper.ToDateTime(value)
                End If

            Case UserFieldType.Money
                If _isNullable Then
                    Return ConversionHelper.ToNullableDecimal(value)
                Else
                    Return ConversionHelper.ToDecimal(value)
                End If

            ' Boolean has no nullable branch: every input goes to ToBoolean.
            Case UserFieldType.Boolean
                Return ConversionHelper.ToBoolean(value)

            ' None and unlisted types keep the value unconverted.
            Case Else
                Return value

        End Select

        ' Reached only from Int16 and Int32, when the input type is not accepted or the text does
        ' not parse.
        If value IsNot Nothing Then
            Throw New Exception(String.Concat(Name, ": Der Wert '", value.ToString, "' entspricht nicht dem erwarteten Datentypen."))
        End If

        Return value
    End Function

    ''' <summary>
    ''' Nothing equals only Nothing. Boxed values are compared with Equals, so the types must match:
    ''' Int16 5 and Int32 5 count as different.
    ''' </summary>
    Protected Function IsNotEqual(Of T)(ByVal currentValue As T, ByVal newValue As T) As Boolean
        If (currentValue Is Nothing AndAlso newValue IsNot Nothing) OrElse (currentValue IsNot Nothing AndAlso Not currentValue.Equals(newValue)) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Sets the current value as the original value.
    ''' </summary>
    Protected Friend Sub ResetDirtyFlag()
        ' Makes the current value the new baseline so IsDirty becomes False. Raises no event. It
        ' is Protected Friend so the collection can call it.
        _oldValue = _currentValue
    End Sub

End Class
