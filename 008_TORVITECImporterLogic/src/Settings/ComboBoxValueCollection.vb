' Builds the item lists for settings combo boxes as a collection of ComboBoxValue. Each Friend
' overload starts from the public GetComboBoxValues(includeEmptyValue), so the optional empty item
' always comes first. It then converts every entity of one type with the matching ComboBoxValue
' factory and appends it in enumeration order. GetComboBoxValuesMahnwesen instead generates
' numbered entries up to a highest level.
Imports TORVITEC.OfficeLine.Data

Namespace Settings
Public Class ComboBoxValueCollection
  Inherits ObjectModel.Collection(Of ComboBoxValue)

  ''' <summary>
  ''' The entity list is enumerated once while filling. Passing Nothing makes For Each throw a
  ''' NullReferenceException, and an empty list leaves only the optional empty item.
  ''' </summary>
  Friend Shared Function GetComboBoxValues(gruppe As IEnumerable(Of Sys.Entities.IGruppe), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each g As Sys.Entities.IGruppe In gruppe
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(g)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(festkonto As IEnumerable(Of Rewe.Entities.IFestkonto), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each fk As Rewe.Entities.IFestkonto In festkonto
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(fk)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(vertreter As IEnumerable(Of Telrirel.Entities.IVertreter), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each v As Telrirel.Entities.IVertreter In vertreter
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(v)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(preisliste As IEnumerable(Of Telrirel.Entities.IPreisliste), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each v As Telrirel.Entities.IPreisliste In preisliste
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(v)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(steuercode As IEnumerable(Of Rewe.Entities.ISteuercode), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each v As Rewe.Entities.ISteuercode In steuercode
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(v)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(zkd As IEnumerable(Of Sys.Entities.IZahlungskondition), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each v As Sys.Entities.IZahlungskondition In zkd
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(v)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(inkassoart As IEnumerable(Of Sys.Entities.IInkassoart), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each v As Sys.Entities.IInkassoart In inkassoart
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(v)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  Friend Shared Function GetComboBoxValues(kto As IEnumerable(Of Sys.Entities.IKontokorrentShared), includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For Each k As Sys.Entities.IKontokorrentShared In kto
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(k)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  ''' <summary>
  ''' Creates one entry per level from 1 to maxMahnstufe; a value of 0 or less skips the loop, so
  ''' only the optional empty item remains.
  ''' </summary>
  Friend Shared Function GetComboBoxValuesMahnwesen(maxMahnstufe As Short, includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As ComboBoxValueCollection = ComboBoxValueCollection.GetComboBoxValues(includeEmptyValue)

    For i As Short = 1 To maxMahnstufe
      ' The value is the level as text, and the description is the level followed by a resource
      ' string, so level 3 gives value "3" and a description of "3" plus that resource text.
      Dim cv As ComboBoxValue = ComboBoxValue.GetComboBoxValue(i.ToString(), CStr(i) & My.Resources.ComboBoxValueCollectionDunningLevel)
      cvc.Add(cv)
    Next

    Return cvc
  End Function

  ''' <summary>
  ''' Base for every overload: returns a new collection holding one GetEmptyValue entry when
  ''' includeEmptyValue is True and nothing otherwise. It is also used directly for types that have
  ''' no data.
  ''' </summary>
  Public Shared Function GetComboBoxValues(includeEmptyValue As Boolean) As ComboBoxValueCollection
    Dim cvc As New ComboBoxValueCollection

    If includeEmptyValue Then
      cvc.Add(ComboBoxValue.GetEmptyValue())
    End If

    Return cvc
  End Function

  ''' <summary>
  ''' Protected, so outside derived classes, instances come only from the shared builder functions.
  ''' </summary>
  Protected Sub New()
  End Sub
End Class
End Namespace
