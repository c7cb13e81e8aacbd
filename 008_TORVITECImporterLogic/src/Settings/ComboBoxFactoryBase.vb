' Turns a ComboBoxValueType into the list of choices for a settings combo box. It asks the
' matching service on the shared _sageImporter for the data and passes the result to the
' ComboBoxValueCollection overload for that entity type. Derived classes supply the importer
' through the protected constructor. Nothing is cached here, so every call queries the service
' again. When includeEmptyItem is True, the empty entry comes first, followed by the service items
' in the order they arrive.
Imports TORVITEC.OfficeLine.Data


Namespace Settings
Public MustInherit Class ComboBoxFactoryBase
  Implements IComboBoxFactory

  ''' <summary>
  ''' Set once by the constructor and read by every case except Case Else; if it is Nothing, any
  ''' such case fails with a NullReferenceException.
  ''' </summary>
  Protected _sageImporter As ISageImporter

  Protected Sub New(sageImporter As ISageImporter)
    _sageImporter = sageImporter
  End Sub

  ''' <summary>
  ''' The ComboBoxValueCollection.GetComboBoxValues overload is picked at compile time from the
  ''' element type each service returns, so a new case only compiles if an overload exists for that
  ''' entity type.
  ''' </summary>
  Public Function GetComboBoxValues(cboType As ComboBoxValueType, includeEmptyItem As Boolean) As IEnumerable(Of IComboBoxValue) Implements IComboBoxFactory.GetComboBoxValues
    Select Case cboType
      Case ComboBoxValueType.Adressgruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetAdressen(), includeEmptyItem)
      Case ComboBoxValueType.Laender
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetLaenderkennzeichen(), includeEmptyItem)
      Case ComboBoxValueType.Sprachen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetSprachen(), includeEmptyItem)
      Case ComboBoxValueType.Formularvarianten
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetFormularvarianten(), includeEmptyItem)
      Case ComboBoxValueType.Zahlungskonditionen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.ZahlungskonditionService.GetZahlungskonditionen(), includeEmptyItem)
      Case ComboBoxValueType.Inkassoarten
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.ZahlungskonditionService.GetInkassoarten(), includeEmptyItem)
      Case ComboBoxValueType.SammelkontoDeb
        ' SammelkontoDeb and SammelkontoKred make the same service call and differ only in the
        ' SammelkontoTyp passed: Debitor here and Kreditor further down.
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.FestkontoService.GetSammelkonten(Rewe.SammelkontoTyp.Debitor), includeEmptyItem)
      Case ComboBoxValueType.Touren
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetTouren(), includeEmptyItem)
      Case ComboBoxValueType.Vertreter
        Dim filter = New Telrirel.IVertreterService.VertreterFilter(True)
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.VertreterService.GetVertreterList(filter), includeEmptyItem)
      Case ComboBoxValueType.Kundengruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetKunden(), includeEmptyItem)
      Case ComboBoxValueType.Preislisten
        Dim filter = New Telrirel.IPreislisteService.PreislisteFilter(True)
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.PreislisteService.GetPreislisteList(filter), includeEmptyItem)
      Case ComboBoxValueType.Rabattgruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetRabattgruppen(), includeEmptyItem)
      Case ComboBoxValueType.Einmaldebitoren
        ' The filter limits the list to accounts of type Einmalkto.
        Dim filter = New Sys.IKontokorrentService.KontokorrentFilter(False) With {.KtoTyp = Sys.Entities.KtoTyp.Einmalkto}
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.KontokorrentService.GetDebitorList(filter), includeEmptyItem)
      Case ComboBoxValueType.SammelkontoKred
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.FestkontoService.GetSammelkonten(Rewe.SammelkontoTyp.Kreditor), includeEmptyItem)
      Case ComboBoxValueType.Lieferantengruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetLieferanten(), includeEmptyItem)
      Case ComboBoxValueType.Einmalkreditoren
        ' Same Einmalkto filter as for Einmaldebitoren, but applied to the Kreditor list instead
        ' of the Debitor list.
        Dim filter = New Sys.IKontokorrentService.KontokorrentFilter(False) With {.KtoTyp = Sys.Entities.KtoTyp.Einmalkto}
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.KontokorrentService.GetKreditorList(filter), includeEmptyItem)
      Case ComboBoxValueType.Kostenstellengruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetKostenstellen(), includeEmptyItem)
      Case ComboBoxValueType.Kostentraegergruppen
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.GruppeService.GetKostentraeger(), includeEmptyItem)
      Case ComboBoxValueType.Steuercodes
        Return ComboBoxValueCollection.GetComboBoxValues(_sageImporter.SteuercodeService.GetSteuercodes(), includeEmptyItem)
      Case ComboBoxValueType.Mahnstufen
        ' Mahnstufen has no entity list; only the highest level is read, and the collection
        ' generates entries 1 through that number.
        Return ComboBoxValueCollection.GetComboBoxValuesMahnwesen(_sageImporter.MahnwesenService.GetMaxMahnstufe(), includeEmptyItem)
      ' Unhandled types get no service data: the result holds only the empty item when
      ' includeEmptyItem is True and has no entries otherwise.
      Case Else
        Return ComboBoxValueCollection.GetComboBoxValues(includeEmptyItem)
    End Select
  End Function
End Class
End Namespace
