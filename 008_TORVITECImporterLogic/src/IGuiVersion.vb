''' <summary>
''' Exposes one DevExpressVersion value; IFormController inherits it.
''' </summary>
Public Interface IGuiVersion
    ReadOnly Property DevExpressVersion As DevExpressVersion
End Interface
