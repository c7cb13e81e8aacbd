' Models a foreign bank connection on the shared bank-connection base, with the attribute fixed to
' Auslandszahlungsverkehr. Each string setter truncates its input to the SQL column length before
' storing it through SetValue. Setting the country key asks the repository whether it is an EU
' country; if it is, the transaction type switches to EU standard transfer. ValidateBankverbindung
' then uses that transaction type to decide whether the IBAN must be valid and whether the
' direct-debit flags stay set.
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class BankverbindungAuslandBase
    Inherits BankverbindungSharedBase
    Implements Entities.IBankverbindungAusland

    Protected Sub New(id As Integer, adresseId As Integer, mandantId As Short, timestamp As Long, repository As BankverbindungRepositoryBase)
        MyBase.New(id, adresseId, mandantId, Entities.BankverbindungAttribut.Auslandszahlungsverkehr, timestamp, repository)
        ' Binds the EU-country check to the given repository, so the Laenderschluessel setter can
        ' call it without holding the repository itself.
        _isEULand = AddressOf repository.IsEULand
    End Sub

    Private _strasse As String
    Public Property Strasse As String Implements Entities.IBankverbindungAusland.Strasse
        Get
            Return Me._strasse
        End Get
        Set(value As String)
            ' Truncate caps the value at the column's maximum length from _sqlHelper, so an
            ' overlong street is shortened rather than rejected.
            SetValue(NameOf(Me.Strasse), Me._strasse, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Strasse))))
        End Set
    End Property

    Private _ort As String
    Public Property Ort As String Implements Entities.IBankverbindungAusland.Ort
        Get
            Return Me._ort
        End Get
        Set(value As String)
            SetValue(NameOf(Me.Ort), Me._ort, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Ort))))
        End Set
    End Property

    Private _laenderschluessel As String
    Private _isEULand As Func(Of String, Boolean)
    Public Property Laenderschluessel As String Implements Entities.IBankverbindungAusland.Laenderschluessel
        Get
            Return Me._laenderschluessel
        End Get
        Set(value As String)
            ' Assigning the same key again skips the repository lookup and the change of
            ' transaction type.
            If IsNotEqual(Me._laenderschluessel, value) Then
                SetValue(NameOf(Me.Laenderschluessel), Me._laenderschluessel, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Laenderschluessel))))
                ' The EU check receives the untruncated value. A non-EU key leaves the current
                ' transaction type as it is; this setter never resets it.
                If _isEULand(value) Then
                    Me.Transaktionsart = Entities.BankverbindungTransaktionsart.EUStandardUeberweisung
                End If
            End If
        End Set
    End Property

    Private _entgeltregelung As Entities.BankverbindungEntgeltregelung
    Public Property Entgeltregelung As Entities.BankverbindungEntgeltregelung Implements Entities.IBankverbindungAusland.Entgeltregelung
        Get
            Return Me._entgeltregelung
        End Get
        Set(value As Entities.BankverbindungEntgeltregelung)
            SetValue(NameOf(Me.Entgeltregelung), Me._entgeltregelung, value)
        End Set
    End Property

    Private _transaktionsart As Entities.BankverbindungTransaktionsart
    Public Property Transaktionsart As Entities.BankverbindungTransaktionsart Implements Entities.IBankverbindungAusland.Transaktionsart
        Get
            Return Me._transaktionsart
        End Get
        Set(value As Entities.BankverbindungTransaktionsart)
            SetValue(NameOf(Me.Transaktionsart), Me._transaktionsart, value)
        End Set
    End Property

    Private _empfaenger As String
    Public Property Empfaenger As String Implements Entities.IBankverbindungAusland.Empfaenger
        Get
            Return Me._empfaenger
        End Get
        Set(value As String)
            SetValue(NameOf(Me.Empfaenger), Me._empfaenger, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Empfaenger))))
        End Set
    End Property

    ''' <summary>
    ''' Reports problems through AddError instead of throwing, so they all surface together. IBAN,
    ''' country key and BIC are required, and the BIC is checked against the country key.
    ''' </summary>
    Protected Overrides Sub ValidateBankverbindung()
        If String.IsNullOrWhiteSpace(Me.IBAN) Then
            Me.AddError(My.Resources.BankverbindungInvalidKtrOrIbanError)
        End If
        If String.IsNullOrWhiteSpace(Me.Laenderschluessel) Then
            Me.AddError(My.Resources.BankverbindungLaenderschluesselRequiredError)
        End If

        If String.IsNullOrWhiteSpace(Me.BicSwift) Then
            Me.AddError(My.Resources.BankverbindungBicOrSwiftRequiredError)
        ElseIf Not IsValidBic(Me.BicSwift, Me.Laenderschluessel) Then
            Me.AddError(My.Resources.BankverbindungBicOrSwiftInvalidError)
        End If

        ' A structurally invalid IBAN is an error only for EU standard transfers; other
        ' transaction types just need it to be non-blank.
        If Not IsValidIban(Me.IBAN) AndAlso
                Me.Transaktionsart = Entities.BankverbindungTransaktionsart.EUStandardUeberweisung Then
            Me.AddError(My.Resources.BankverbindungIbanInvalidForStandartError)
        End If

        'MUSS sepaMandate verfügbar sein
        Select Case Me.Transaktionsart
            ' This step changes state as well as validating. For collection orders and EU standard
            ' transfers with no mandate in status aktivStandard, both direct-debit flags are
            ' cleared.
            Case Entities.BankverbindungTransaktionsart.Inkassoauftrag,
                 Entities.BankverbindungTransaktionsart.EUStandardUeberweisung
                If Me.SepaMandatList.Where(Function(item) item.AktivierungsStatus = Entities.MandatsStatus.aktivStandard).Count = 0 Then
                    Me.IsLastschrift = False
                    Me.IsLastschriftStandard = False
                End If
        End Select
    End Sub

End Class
End Namespace
