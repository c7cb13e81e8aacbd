Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data

Namespace Sys
    ''' <summary>
    ''' The factory overloads return IBankverbindungShared, IBankverbindungInland or
    ''' IBankverbindungAusland, depending on the method. Save, Delete and the queries all work on
    ''' IBankverbindungShared.
    ''' </summary>
    Public Interface IBankverbindungService

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="adresse">Adresse zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <param name="ibanOrAuslandkontonr">IBAN bzw. Kontonummer</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewBankverbindung(adresse As IAdresse, ibanOrAuslandkontonr As String) As IBankverbindungShared

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="adresseID">ID der Adresse zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <param name="ibanOrAuslandkontonr">IBAN bzw. Kontonummer</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewBankverbindung(adresseID As Integer, ibanOrAuslandkontonr As String) As IBankverbindungShared

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="kto">Adresskto zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <param name="ibanOrAuslandkontonr">IBAN bzw. Kontonummer</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewBankverbindung(kto As IKontokorrentShared, ibanOrAuslandkontonr As String) As IBankverbindungShared


        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="adresse">Adresse zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewInlandsbankverbindung(adresse As IAdresse) As IBankverbindungInland


        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="adresseID">ID der Adresse zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewInlandsbankverbindung(adresseID As Integer) As IBankverbindungInland


        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung 
        ''' </summary>
        ''' <param name="kto">Adresskto zu der die neue Bankverbindung erzeugt werden soll</param> 
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Inlandskonto handelt.
        ''' </remarks>
        Function GetNewInlandsbankverbindung(kto As IKontokorrentShared) As IBankverbindungInland

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung mit Auslandskonto
        ''' </summary>
        ''' <param name="adresse">Adresse zu der die neue Bankverbindung erzeugt werden soll</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Auslandskonto handelt.
        ''' </remarks>
        Function GetNewAuslandsbankverbindung(adresse As IAdresse) As IBankverbindungAusland

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung mit Auslandskonto
        ''' </summary>
        ''' <param name="adresseID">ID der Adresse zu der die neue Bankverbindung erzeugt werden soll</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Auslandskonto handelt.
        ''' </remarks>
        Function GetNewAuslandsbankverbindung(adresseID As Integer) As IBankverbindungAusland

        ''' <summary>
        ''' Erzeugt und initialisiert eine neue Bankverbindung mit Auslandskonto
        ''' </summary>
        ''' <param name="kto">Adresskto zu der die neue Bankverbindung erzeugt werden soll</param>
        ''' <returns></returns>
        ''' <remarks>Die Funktion bindet nicht an und speichert auch nichts. Das Ergebnis muss selbst gespeichert werden.
        ''' Die Funktion geht davon aus dass es sich um eine Auslandskonto handelt.
        ''' </remarks>
        Function GetNewAuslandsbankverbindung(kto As IKontokorrentShared) As IBankverbindungAusland

        ''' <summary>
        ''' Gibt die Bankverbindung für die angegebene ID zurück
        ''' </summary>
        ''' <param name="id"></param>
        ''' <returns></returns> 
        Function GetBankverbindung(id As Integer) As IBankverbindungShared

        ''' <summary>
        ''' This overload is not marked Obsolete, unlike the single-address lookups in the other
        ''' services. BankverbindungFilter.AdresseIdList accepts the same Integer IDs for several
        ''' addresses at once.
        ''' </summary>
        Function GetBankverbindungList(adresseID As Integer) As IEnumerable(Of IBankverbindungShared)
        ''' <summary>
        ''' The filter has no IsAktiv and no constructor. A new instance starts with empty lists,
        ''' False exclusion flags and all four Boolean? properties set to Nothing.
        ''' </summary>
        Function GetBankverbindungList(filter As BankverbindungFilter) As IEnumerable(Of IBankverbindungShared)

        ''' <summary>
        ''' Speichert eine Bankverbindung
        ''' </summary>
        ''' <param name="bankverbindung">Die zu speichernde Bankverbindung</param>
        Sub Save(bankverbindung As IBankverbindungShared)

        ''' <summary>
        ''' Speichert eine Liste von Bankverbindungen
        ''' </summary>
        ''' <param name="bankverbindungList">Die zu speichernden Bankverbindungen</param>
        ''' <returns>ResultInfos die angeben ob Speichern erfolgreich war.</returns>
        ''' <remarks>Wird eine Bankverbindung mit DR-Fehler nicht gespeichert. Weitere Fehler wie zB. Eingabefehler-> siehe ResultInfos</remarks>
        Function Save(bankverbindungList As IEnumerable(Of IBankverbindungShared)) As ResultInfo(Of IBankverbindungShared)

        ''' <summary>
        ''' Löscht eine Bankverbindung
        ''' </summary>
        ''' <param name="bankverbindung">Die zu löschende Bankverbindung</param>
        Sub Delete(bankverbindung As IBankverbindungShared)

        ''' <summary>
        ''' Löscht eine Liste von Bankverbindungen
        ''' </summary>
        ''' <param name="bankverbindungList">Die zu löschenden Bankverbindungen</param>
        ''' <returns>ResultInfos die angeben ob Speichern erfolgreich war.</returns>
        ''' <remarks>Wird eine Bankverbindung mit DR-Fehler nicht gelöscht. Weitere Fehler wie zB. Eingabefehler-> siehe ResultInfos</remarks>
        Function Delete(bankverbindungList As IEnumerable(Of IBankverbindungShared)) As ResultInfo(Of IBankverbindungShared)

        ''' <summary>
        ''' This contract has no GetUserfieldDefinition, and BankverbindungFilter has no
        ''' UserfieldValueList, so only maximum lengths are exposed. Callers must handle a Nothing
        ''' result.
        ''' </summary>
        Function GetMaxPropertyLength(propertyName As String) As Integer?

#Region "BankverbindungFilter"
        ''' <summary>
        ''' All lists are created by field initializers, so the properties can be used directly
        ''' after New BankverbindungFilter().
        ''' </summary>
        Class BankverbindungFilter
            Private _IdList As New List(Of Integer)
            ''' <summary>
            ''' There is no setter, so add to the returned list in place. It cannot be replaced or
            ''' set to Nothing.
            ''' </summary>
            Public ReadOnly Property IdList As List(Of Integer)
                Get
                    Return _IdList
                End Get
            End Property
            ''' <summary>
            ''' Each list has its own IsExcluded flag. The flags are False by default and set
            ''' independently.
            ''' </summary>
            Public Property IsExcludedIdList As Boolean = False

            Private _AdresseIdList As New List(Of Integer)
            Public ReadOnly Property AdresseIdList As List(Of Integer)
                Get
                    Return _AdresseIdList
                End Get
            End Property
            Public Property IsExcludedAdresseIdList As Boolean = False

            ''' <summary>
            ''' This property is named KtoIdLikeList here, while AdresseFilter has KtoIdList and
            ''' AnsprechpartnerFilter has KtoList. They are distinct properties, so code copied
            ''' between filters must be renamed.
            ''' </summary>
            Private _KtoIdLikeList As New List(Of String)
            Public ReadOnly Property KtoIdLikeList As List(Of String)
                Get
                    Return _KtoIdLikeList
                End Get
            End Property
            Public Property IsExcludedKtoIdLikeList As Boolean = False

            Private _IbanLikeList As New List(Of String)
            Public ReadOnly Property IbanLikeList As List(Of String)
                Get
                    Return _IbanLikeList
                End Get
            End Property
            Public Property IsExcludedIbanLikeList As Boolean = False

            Private _BicLikeList As New List(Of String)
            Public ReadOnly Property BicLikeList As List(Of String)
                Get
                    Return _BicLikeList
                End Get
            End Property
            Public Property IsExcludedBicLikeList As Boolean = False

            Private _MatchcodeLikeList As New List(Of String)
            Public ReadOnly Property MatchcodeLikeList As List(Of String)
                Get
                    Return _MatchcodeLikeList
                End Get
            End Property
            Public Property IsExcludedMatchcodeLikeList As Boolean = False

            ''' <summary>
            ''' Nothing is the default and leaves this flag unset. AdresseFilter uses Nothing the
            ''' same way for its GetFilterAll case.
            ''' </summary>
            Public Property IsLastschrift As Boolean?
            ''' <summary>
            ''' This flag is independent of IsLastschrift, so both, either one, or neither can be
            ''' set.
            ''' </summary>
            Public Property IsZahlung As Boolean?

            ''' <summary>
            ''' Setting IsStandardLastschrift does not change IsLastschrift, because each is its own
            ''' property.
            ''' </summary>
            Public Property IsStandardLastschrift As Boolean?
            ''' <summary>
            ''' This is separate from IsZahlung and is likewise Nothing by default.
            ''' </summary>
            Public Property IsStandardZahlung As Boolean?

        End Class
#End Region

    End Interface
End Namespace
