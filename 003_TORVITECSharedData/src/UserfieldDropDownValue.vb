''' <summary>
''' Item for an entry list for a user-defined property.
''' </summary>
Public Class UserfieldDropDownValue
    Implements IUserfieldDropDownValue

#Region "Fields"

    ''' <summary>
    ''' Assigned only by the constructor and never reassigned.
    ''' </summary>
    Private _Typ As UserFieldType
    Private _Value As Object
    Private _Description As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores the arguments as given; nothing checks that value fits typ.
    ''' </summary>
    Public Sub New(ByVal typ As UserFieldType, ByVal value As Object, ByVal description As String)
        MyBase.New()

        _Typ = typ
        _Value = value
        _Description = description
    End Sub

#End Region

#Region "IUserfieldDropDownValue Implementation"

    Public ReadOnly Property Typ As UserFieldType Implements IUserfieldDropDownValue.Typ
        Get
            Return _Typ
        End Get
    End Property


    ''' <summary>
    ''' Validate compares field values with this by ToString, so 5 and "5" match, and an item in a
    ''' checked list must not be Nothing.
    ''' </summary>
    Public ReadOnly Property Value As Object Implements IUserfieldDropDownValue.Value
        Get
            Return _Value
        End Get
    End Property


    Public ReadOnly Property Description As String Implements IUserfieldDropDownValue.Description
        Get
            Return _Description
        End Get
    End Property


#End Region

End Class
