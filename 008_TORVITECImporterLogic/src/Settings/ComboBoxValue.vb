' Wraps one selectable combo box entry as a value plus a description, built through shared factory
' methods that each take the identifying field and the text from one entity type. DisplayValue
' reduces the value to text, and DisplayDescription joins that text with the description for
' display.
Imports TORVITEC.OfficeLine.Data


Namespace Settings
Public Class ComboBoxValue
  Implements IComboBoxValue

  Private _Value As Object
  Private _Description As String

  Public Shared Function GetComboBoxValue(gruppe As Sys.Entities.IGruppe) As ComboBoxValue
    Return New ComboBoxValue With {._Value = gruppe.Gruppe, ._Description = gruppe.Bezeichnung}
  End Function

  Public Shared Function GetComboBoxValue(festkonto As Rewe.Entities.IFestkonto) As ComboBoxValue
    ' The value is the Steuercode text, while the description appends the Kto in parentheses, so a
    ' Bezeichnung X with Kto 1600 is shown as "X (1600)".
    Return New ComboBoxValue With {._Value = festkonto.Steuercode.ToString(), ._Description = festkonto.Bezeichnung & " (" & festkonto.Kto & ")"}
  End Function

  Public Shared Function GetComboBoxValue(vertreter As Telrirel.Entities.IVertreter) As ComboBoxValue
    Return New ComboBoxValue With {._Value = vertreter.VertreternummerId, ._Description = vertreter.Matchcode}
  End Function

  Public Shared Function GetComboBoxValue(preisliste As Telrirel.Entities.IPreisliste) As ComboBoxValue
    Return New ComboBoxValue With {._Value = preisliste.Id.ToString(), ._Description = preisliste.Bezeichnung}
  End Function

  Public Shared Function GetComboBoxValue(steuercode As Rewe.Entities.ISteuercode) As ComboBoxValue
    ' The rate is formatted with "n2", two decimals under the current culture, so a rate of 19
    ' shows as "(19.00%)" or "(19,00%)" depending on culture.
    Return New ComboBoxValue With {._Value = steuercode.SteuercodeId.ToString(), ._Description = steuercode.Bezeichnung & " (" & steuercode.Steuersatz.Value.ToString("n2") & "%)"}
  End Function

  Public Shared Function GetComboBoxValue(zkd As Sys.Entities.IZahlungskondition) As ComboBoxValue
    Return New ComboBoxValue With {._Value = zkd.ZahlungskondId, ._Description = zkd.Bezeichnung}
  End Function

  Public Shared Function GetComboBoxValue(inkassoart As Sys.Entities.IInkassoart) As ComboBoxValue
    Return New ComboBoxValue With {._Value = inkassoart.InkassoartId, ._Description = inkassoart.Bezeichnung}
  End Function

  Public Shared Function GetComboBoxValue(kto As Sys.Entities.IKontokorrentShared) As ComboBoxValue
    Return New ComboBoxValue With {._Value = kto.KtoId, ._Description = kto.Matchcode}
  End Function

  Public Shared Function GetComboBoxValue(value As Object, description As String) As ComboBoxValue
    Return New ComboBoxValue With {._Value = value, ._Description = description}
  End Function

  ''' <summary>
  ''' Both fields stay Nothing, so DisplayValue is empty and DisplayDescription returns the Nothing
  ''' description.
  ''' </summary>
  Public Shared Function GetEmptyValue() As ComboBoxValue
    Return New ComboBoxValue
  End Function

  ''' <summary>
  ''' Protected, so outside derived classes, instances only come from the shared factory methods.
  ''' </summary>
  Protected Sub New()
  End Sub

  Public ReadOnly Property Value As Object Implements IComboBoxValue.Value
    Get
      Return _Value
    End Get
  End Property

  Public ReadOnly Property Description As String Implements IComboBoxValue.Description
    Get
      Return _Description
    End Get
  End Property

  ''' <summary>
  ''' Reference types other than String yield an empty string, enums give their numeric value (a
  ''' member with value 2 gives "2"), and other value types and strings use ToString.
  ''' </summary>
  Public ReadOnly Property DisplayValue As String
    Get
      If _Value Is Nothing Then
        Return String.Empty
      ElseIf Not _Value.GetType().IsValueType AndAlso Not TypeOf _Value Is String Then
        Return String.Empty
      ElseIf _Value.GetType().IsEnum Then
        Return CInt(_Value).ToString()
      Else
        Return _Value.ToString()
      End If
    End Get
  End Property

  ''' <summary>
  ''' Joins both parts as "value | description", for example "10 | Netto 30"; if either part is
  ''' blank or whitespace, only the other part is returned.
  ''' </summary>
  Public ReadOnly Property DisplayDescription As String Implements IComboBoxValue.DisplayDescription
    Get
      Dim displayText As String = Me.DisplayValue

      If String.IsNullOrWhiteSpace(displayText) Then
        Return Me.Description
      ElseIf String.IsNullOrWhiteSpace(Me.Description) Then
        Return displayText
      Else
        Return displayText & " | " & Me.Description
      End If
    End Get
  End Property
End Class
End Namespace
