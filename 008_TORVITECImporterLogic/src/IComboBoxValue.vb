''' <summary>
''' An item from IComboBoxFactory: a stored value plus two text forms.
''' </summary>
Public Interface IComboBoxValue
    ReadOnly Property Value As Object
    ReadOnly Property Description As String
    ReadOnly Property DisplayDescription As String
End Interface
