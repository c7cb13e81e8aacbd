' Models a German domestic bank connection on the shared base, covering BLZ, account number,
' institution and direct-debit code. Setting the IBAN splits it into BLZ and account. Setting the
' BLZ fills in the institution and BIC through repository delegates. Any change to the BLZ or the
' account rebuilds the match code. Validation requires a German IBAN that passes the MOD-97-10
' check-digit test, and Lastschriftkennzeichen is written to SQL as two-digit text.
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
Public MustInherit Class BankverbindungInlandBase
    Inherits BankverbindungSharedBase
    Implements Entities.IBankverbindungInland

    Protected Sub New(id As Integer, adresseId As Integer, mandantId As Short, timestamp As Long, repository As BankverbindungRepositoryBase)
        MyBase.New(id, adresseId, mandantId, Entities.BankverbindungAttribut.Inlandszahlungsverkehr, timestamp, repository)
        ' Binds the BIC and institution lookups to the repository, so the BLZ setter can fill in
        ' both.
        _getBIC = AddressOf repository.GetBIC
        _getInstitut = AddressOf repository.GetInstitut
    End Sub

    Private _konto As String
    Public Property Konto As String Implements Entities.IBankverbindungInland.Konto
        Get
            Return Me._konto
        End Get
        Set(value As String)
            ' Only an actual change stores the value and rebuilds the match code.
            If IsNotEqual(Me._konto, value) Then
                SetValue(NameOf(Me.Konto), Me._konto, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Konto))))
                UpdateMatchcode()
            End If
        End Set
    End Property

    Private _blz As String
    Private _getBIC As Func(Of String, String)
    Private _getInstitut As Func(Of String, String)
    Public Property BLZ As String Implements Entities.IBankverbindungInland.BLZ
        Get
            Return Me._blz
        End Get
        Set(value As String)
            If IsNotEqual(Me._blz, value) Then
                SetValue(NameOf(Me.BLZ), Me._blz, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.BLZ))))
                ' A changed BLZ overwrites Institut and BicSwift with the repository lookups for
                ' the untruncated value, replacing anything entered by hand.
                Me.Institut = _getInstitut(value)
                Me.BicSwift = _getBIC(value)
                UpdateMatchcode()
            End If
        End Set
    End Property

    Private _institut As String
    Public Property Institut As String Implements Entities.IBankverbindungInland.Institut
        Get
            Return Me._institut
        End Get
        Set(value As String)
            SetValue(NameOf(Me.Institut), Me._institut, value.Truncate(_sqlHelper.GetSqlMaxLength(NameOf(Me.Institut))))
        End Set
    End Property

    Private _lastschriftkennzeichen As Entities.BankverbindungLastschriftKZ
    Public Property Lastschriftkennzeichen As Entities.BankverbindungLastschriftKZ Implements Entities.IBankverbindungInland.Lastschriftkennzeichen
        Get
            Return Me._lastschriftkennzeichen
        End Get
        Set(value As Entities.BankverbindungLastschriftKZ)
            SetValue(NameOf(Me.Lastschriftkennzeichen), Me._lastschriftkennzeichen, value)
        End Set
    End Property

    ''' <summary>
    ''' When the mandate list reports a change of its active mandate, the connection switches to
    ''' SEPA direct debit.
    ''' </summary>
    Private Sub _sepaMandate_SepaAktivMandatChanged(sender As Object, e As EventArgs) Handles _sepaMandatList.SepaAktivMandatChanged
        Me.IsLastschrift = True
        Me.Lastschriftkennzeichen = Entities.BankverbindungLastschriftKZ.SEPALastschrift
    End Sub
    ''' <summary>
    ''' Builds the match code from the non-blank parts. BLZ "12345678" with Konto "99" gives "Blz
    ''' 12345678 Kto 99"; Konto alone gives "Kto 99" once Trim removes the leading space; both blank
    ''' give an empty string.
    ''' </summary>
    Private Sub UpdateMatchcode()
        Dim result = String.Empty

        If Not String.IsNullOrWhiteSpace(Me.BLZ) Then
            result = "Blz " & Me.BLZ
        End If
        If Not String.IsNullOrWhiteSpace(Me.Konto) Then
            result = Trim(result & " Kto " & Me.Konto)
        End If
        Me.Matchcode = result
    End Sub

    ''' <summary>
    ''' For "DE" plus two check digits plus an 8-digit BLZ plus the account number, positions 4 to
    ''' 11 hold the BLZ and the rest holds the account. For example, "DE", kk, "12345678",
    ''' "0123456789" yields BLZ "12345678" and Konto "0123456789", and those setters then run their
    ''' lookups and the match-code update. An IBAN of 12 characters or fewer leaves both fields
    ''' unchanged.
    ''' </summary>
    Protected Overrides Sub AfterSetIBAN()
        'Abschneiden deutscher IBAN vom Typ DEkk BLZz KTKT

        If Me.IBAN.Length > 12 Then
            Me.BLZ = Me.IBAN.Substring(4, 8)
            Me.Konto = Me.IBAN.Substring(12)
        End If
    End Sub

    ''' <summary>
    ''' A blank IBAN and a malformed IBAN get different messages. The BIC is optional, but a
    ''' non-blank BIC must be valid for country "DE".
    ''' </summary>
    Protected Overrides Sub ValidateBankverbindung()
        If String.IsNullOrWhiteSpace(Me.IBAN) Then
            Me.AddError(My.Resources.BankverbindungRequiredIbanError)
        ElseIf Not IsValidGermanIbanFormat(IBAN) Then
            Me.AddError(String.Format(My.Resources.BankverbindungInvalidIbanError, Me.IBAN))
        End If
        If Not String.IsNullOrWhiteSpace(Me.BicSwift) AndAlso
                Not IsValidBic(Me.BicSwift, "DE") Then
            Me.AddError(String.Format(My.Resources.BankverbindungInvalidBicError, Me.BicSwift))
        End If
    End Sub

    ''' <summary>
    ''' Accepts only "DE" followed by exactly 20 digits, then applies the MOD-97-10 check.
    ''' </summary>
    Private Function IsValidGermanIbanFormat(iban As String) As Boolean
        ' Quelle: https://de.wikipedia.org/wiki/IBAN

        ' Prüfung Ländercode
        If Not iban.StartsWith("DE") Then
            Return False
        End If

        ' Prüfung Anzahl der Zeichen
        If iban.Length <> 22 Then
            Return False
        End If

        If Not iban.Substring(2).All(AddressOf Char.IsDigit) Then
            Return False
        End If

        ' IBAN um die ersten 4 Zeichen verschieben
        ' Bsp.: IBAN verschieben, Prüfziffer durch Ländercode ersetzen (z. B. DE ersetzen durch 1314)
        Dim newIbanString = iban.Substring(4)
        ' Appends the country letters as numbers, then the check digits, to the part after
        ' position 4. "DE" kk followed by 18 digits becomes those 18 digits followed by "1314" and
        ' kk.
        newIbanString += GetTransformedIBANLetterToDigitString(iban(0))
        newIbanString += GetTransformedIBANLetterToDigitString(iban(1))
        newIbanString += iban.Substring(2, 2)


        'MOD-97-10-Berechnung
        Dim result As Integer
        ' Reduces the long number piece by piece. The first nine digits at most fit in an Integer;
        ' their remainder mod 97, at most two digits, is put in front of the remaining digits, and
        ' this repeats until no digits are left. A valid IBAN leaves a remainder of 1.
        Do
            Dim leftDigits = CInt(Left(newIbanString, 9))
            Dim rightDigits = Mid(newIbanString, 10)

            result = leftDigits Mod 97
            If rightDigits = "" Then Exit Do
            newIbanString = result.ToString() & rightDigits
        Loop
        Return result = 1
    End Function

    ''' <summary>
    ''' Maps a letter to its alphabet position plus 10, so A gives "10", D gives "13" and E gives
    ''' "14"; digits and blanks give an empty string.
    ''' </summary>
    Private Function GetTransformedIBANLetterToDigitString(ibanLetter As Char) As String
        If Not String.IsNullOrWhiteSpace(ibanLetter) AndAlso
                Not IsNumeric(ibanLetter) Then
            'Länderprüfziffern werden wie folgt umgesetzt:
            Return ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".IndexOf((ibanLetter)) + 10).ToString
        Else
            Return String.Empty
        End If
    End Function
#Region "SqlPersistence"
    ''' <summary>
    ''' Lastschriftkennzeichen goes to SQL as two-digit text, so enum value 5 becomes "05"; every
    ''' other property uses the base conversion.
    ''' </summary>
    Protected Overrides Function GetSqlValue(prop As Reflection.PropertyInfo) As Object
        Select Case prop.Name
            Case NameOf(Lastschriftkennzeichen)
                '!!!Führende Null notwendig!!
                Return CInt(Lastschriftkennzeichen).ToString("00")
            Case Else
                Return MyBase.GetSqlValue(prop)
        End Select
    End Function
#End Region

End Class
End Namespace
