Namespace My.Resources

    ''' <summary>
    ''' Zugriff auf die Texte in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then
                    _resourceManager = New Global.System.Resources.ResourceManager("TORVITEC.OfficeLine.Data.Resources", GetType(Resources).Assembly)
                End If
                Return _resourceManager
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property AdresseDeleteErrorIsUsedInKontokorrent() As String
            Get
                Return ResourceManager.GetString("AdresseDeleteErrorIsUsedInKontokorrent", Culture)
            End Get
        End Property

        Friend ReadOnly Property AdresseValidateErrorMatchcode() As String
            Get
                Return ResourceManager.GetString("AdresseValidateErrorMatchcode", Culture)
            End Get
        End Property

        Friend ReadOnly Property AnsprechpartnerValidateErrorMatchcode() As String
            Get
                Return ResourceManager.GetString("AnsprechpartnerValidateErrorMatchcode", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungBicOrSwiftInvalidError() As String
            Get
                Return ResourceManager.GetString("BankverbindungBicOrSwiftInvalidError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungBicOrSwiftRequiredError() As String
            Get
                Return ResourceManager.GetString("BankverbindungBicOrSwiftRequiredError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungIbanInvalidForStandartError() As String
            Get
                Return ResourceManager.GetString("BankverbindungIbanInvalidForStandartError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungInvalidBicError() As String
            Get
                Return ResourceManager.GetString("BankverbindungInvalidBicError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungInvalidIbanError() As String
            Get
                Return ResourceManager.GetString("BankverbindungInvalidIbanError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungInvalidKtrOrIbanError() As String
            Get
                Return ResourceManager.GetString("BankverbindungInvalidKtrOrIbanError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungLaenderschluesselRequiredError() As String
            Get
                Return ResourceManager.GetString("BankverbindungLaenderschluesselRequiredError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BankverbindungRequiredIbanError() As String
            Get
                Return ResourceManager.GetString("BankverbindungRequiredIbanError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BelegEkNotEinkaufsbelegError() As String
            Get
                Return ResourceManager.GetString("BelegEkNotEinkaufsbelegError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BelegEkQuellbelegUnsavedError() As String
            Get
                Return ResourceManager.GetString("BelegEkQuellbelegUnsavedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BelegVkNotVerkaufsbelegError() As String
            Get
                Return ResourceManager.GetString("BelegVkNotVerkaufsbelegError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungAlreadySavedError() As String
            Get
                Return ResourceManager.GetString("BuchungAlreadySavedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungBetragMissingError() As String
            Get
                Return ResourceManager.GetString("BuchungBetragMissingError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungBuchungsartInvalidError() As String
            Get
                Return ResourceManager.GetString("BuchungBuchungsartInvalidError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungBuchungsartNotAllowedError() As String
            Get
                Return ResourceManager.GetString("BuchungBuchungsartNotAllowedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungKontoNotFoundError() As String
            Get
                Return ResourceManager.GetString("BuchungKontoNotFoundError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungPeriodeNotFoundError() As String
            Get
                Return ResourceManager.GetString("BuchungPeriodeNotFoundError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungSitzungNotFoundError() As String
            Get
                Return ResourceManager.GetString("BuchungSitzungNotFoundError", Culture)
            End Get
        End Property

        Friend ReadOnly Property BuchungSteuerartNotAllowedError() As String
            Get
                Return ResourceManager.GetString("BuchungSteuerartNotAllowedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property DummyErrorTimestamp() As String
            Get
                Return ResourceManager.GetString("DummyErrorTimestamp", Culture)
            End Get
        End Property

        Friend ReadOnly Property ItemErrorSaveAlreadyDeleted() As String
            Get
                Return ResourceManager.GetString("ItemErrorSaveAlreadyDeleted", Culture)
            End Get
        End Property

        Friend ReadOnly Property ItemErrorSaveAlreadyModified() As String
            Get
                Return ResourceManager.GetString("ItemErrorSaveAlreadyModified", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDebitornummerNotDeterminedError() As String
            Get
                Return ResourceManager.GetString("KontokorrentDebitornummerNotDeterminedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorDebInVKBelegen() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorDebInVKBelegen", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorDebInWdhVertraegen() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorDebInWdhVertraegen", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorDebIsAbwRE() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorDebIsAbwRE", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorKredInEKBelegen() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorKredInEKBelegen", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorKredIsAbwRE() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorKredIsAbwRE", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorKredIsDispo() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorKredIsDispo", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentDeleteErrorKredIsHauptlieferant() As String
            Get
                Return ResourceManager.GetString("KontokorrentDeleteErrorKredIsHauptlieferant", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentKontonummerFixedKontoBookedError() As String
            Get
                Return ResourceManager.GetString("KontokorrentKontonummerFixedKontoBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentKreditornummerNotDeterminedError() As String
            Get
                Return ResourceManager.GetString("KontokorrentKreditornummerNotDeterminedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentPlannedKtrAlreadyTakenError() As String
            Get
                Return ResourceManager.GetString("KontokorrentPlannedKtrAlreadyTakenError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentSammelkontoFixedKontoBookedError() As String
            Get
                Return ResourceManager.GetString("KontokorrentSammelkontoFixedKontoBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentSonderfunktionFixedKontonummerBookedError() As String
            Get
                Return ResourceManager.GetString("KontokorrentSonderfunktionFixedKontonummerBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property KontokorrentValidateErrorMatchcode() As String
            Get
                Return ResourceManager.GetString("KontokorrentValidateErrorMatchcode", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleDeleteErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstStelleDeleteErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleDeleteErrorIsVerdichtung() As String
            Get
                Return ResourceManager.GetString("KstStelleDeleteErrorIsVerdichtung", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorIdNotDetermined() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorIdNotDetermined", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorInvalidReferenceVerdichtungskonto() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorInvalidReferenceVerdichtungskonto", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorIsVerdichtungskonto() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorIsVerdichtungskonto", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorIsZielKostenumlage() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorIsZielKostenumlage", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorMissingBezeichnung() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorMissingBezeichnung", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorMissingNummer() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorMissingNummer", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorPlannedIdAlreadyTaken() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorPlannedIdAlreadyTaken", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstStelleValidateErrorVerdichtungBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstStelleValidateErrorVerdichtungBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerDeleteErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstTraegerDeleteErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerDeleteErrorIsVerdichtung() As String
            Get
                Return ResourceManager.GetString("KstTraegerDeleteErrorIsVerdichtung", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorIdNotDetermined() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorIdNotDetermined", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorInvalidReferenceVerdichtungskonto() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorInvalidReferenceVerdichtungskonto", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorIsVerdichtungskonto() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorIsVerdichtungskonto", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorIsZielKostenumlage() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorIsZielKostenumlage", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorMissingNummer() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorMissingNummer", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorPlannedIdAlreadyTaken() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorPlannedIdAlreadyTaken", Culture)
            End Get
        End Property

        Friend ReadOnly Property KstTraegerValidateErrorVerdichtungBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("KstTraegerValidateErrorVerdichtungBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property OpInkassoartNotFoundError() As String
            Get
                Return ResourceManager.GetString("OpInkassoartNotFoundError", Culture)
            End Get
        End Property

        Friend ReadOnly Property OpZahlungskonditionNotFoundError() As String
            Get
                Return ResourceManager.GetString("OpZahlungskonditionNotFoundError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoBezeichnungRequiredError() As String
            Get
                Return ResourceManager.GetString("SachkontoBezeichnungRequiredError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoDeleteErrorBereitsBebucht() As String
            Get
                Return ResourceManager.GetString("SachkontoDeleteErrorBereitsBebucht", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoKontenartUndefinedError() As String
            Get
                Return ResourceManager.GetString("SachkontoKontenartUndefinedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoNummerNotDeterminedError() As String
            Get
                Return ResourceManager.GetString("SachkontoNummerNotDeterminedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoPlannedSaKtoAlreadyTakenError() As String
            Get
                Return ResourceManager.GetString("SachkontoPlannedSaKtoAlreadyTakenError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoSaKtoFixedKontoBookedError() As String
            Get
                Return ResourceManager.GetString("SachkontoSaKtoFixedKontoBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoSteuercodeFixedKontoBookedError() As String
            Get
                Return ResourceManager.GetString("SachkontoSteuercodeFixedKontoBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SachkontoWkzFixedKontoBookedError() As String
            Get
                Return ResourceManager.GetString("SachkontoWkzFixedKontoBookedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatActiveReferenceFixedError() As String
            Get
                Return ResourceManager.GetString("SepaMandatActiveReferenceFixedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatFixedLastSchriftError() As String
            Get
                Return ResourceManager.GetString("SepaMandatFixedLastSchriftError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatFixedSignierungsDatumError() As String
            Get
                Return ResourceManager.GetString("SepaMandatFixedSignierungsDatumError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatInUseError() As String
            Get
                Return ResourceManager.GetString("SepaMandatInUseError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatInvalidSignierungsDatumError() As String
            Get
                Return ResourceManager.GetString("SepaMandatInvalidSignierungsDatumError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatOpenLastSchriftError() As String
            Get
                Return ResourceManager.GetString("SepaMandatOpenLastSchriftError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatReferenceMissingError() As String
            Get
                Return ResourceManager.GetString("SepaMandatReferenceMissingError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatReferenzAlreadyUsed() As String
            Get
                Return ResourceManager.GetString("SepaMandatReferenzAlreadyUsed", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatRevokedReferenceFixedError() As String
            Get
                Return ResourceManager.GetString("SepaMandatRevokedReferenceFixedError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatVorSignierungError() As String
            Get
                Return ResourceManager.GetString("SepaMandatVorSignierungError", Culture)
            End Get
        End Property

        Friend ReadOnly Property SepaMandatWiderrufenError() As String
            Get
                Return ResourceManager.GetString("SepaMandatWiderrufenError", Culture)
            End Get
        End Property

        Friend ReadOnly Property TooManyResults() As String
            Get
                Return ResourceManager.GetString("TooManyResults", Culture)
            End Get
        End Property

        Friend ReadOnly Property UnknownType() As String
            Get
                Return ResourceManager.GetString("UnknownType", Culture)
            End Get
        End Property

        Friend ReadOnly Property VertreterDeleteErrorIsUsedInDebitor() As String
            Get
                Return ResourceManager.GetString("VertreterDeleteErrorIsUsedInDebitor", Culture)
            End Get
        End Property

        Friend ReadOnly Property VertreterDeleteErrorIsUsedInVKBelegen() As String
            Get
                Return ResourceManager.GetString("VertreterDeleteErrorIsUsedInVKBelegen", Culture)
            End Get
        End Property

        Friend ReadOnly Property VertreterValidateErrorNummerNotDetermined() As String
            Get
                Return ResourceManager.GetString("VertreterValidateErrorNummerNotDetermined", Culture)
            End Get
        End Property

        Friend ReadOnly Property VertreterValidateErrorPlannedIdAlreadyTaken() As String
            Get
                Return ResourceManager.GetString("VertreterValidateErrorPlannedIdAlreadyTaken", Culture)
            End Get
        End Property
    End Module

End Namespace
