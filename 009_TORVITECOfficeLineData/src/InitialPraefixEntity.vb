Imports TORVITEC.Shared.Data

''' <summary>
''' Entity, that contains the current initial praefix nr.
''' </summary>
Friend Class InitialPraefixEntity
  Inherits EntityBase

  ''' <summary>
  ''' Property name passed to SetValue; it must stay equal to the InitialPraefix property name.
  ''' </summary>
  Private Const PROPNAME_INITIAL_PRAEFIX As String = "InitialPraefix"

  Private _initialPraefix As String
  ''' <summary>
  ''' Current initial praefix nr.
  ''' </summary>
  Public Property InitialPraefix As String
    Get
      Return _initialPraefix
    End Get
    Set(value As String)
      SetValue(PROPNAME_INITIAL_PRAEFIX, _initialPraefix, value)
    End Set
  End Property

  ''' <summary>
  ''' Reset IsDirty flag
  ''' </summary>
  Friend Sub ResetDirty()
    ' Lets code in this assembly clear the dirty state that is otherwise only reachable from
    ' inside the entity.
    ResetDirtyFlag()
  End Sub
End Class
