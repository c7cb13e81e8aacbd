' Holds the customer-specific fields of a Kontokorrent account on top of KontokorrentSharedBase,
' which it always creates with KtoArt.Kunde. Every setter stores through SetValue under the
' property name. String setters first pass the value through StringExtensions.Truncate with the
' length the repository reports via GetSqlMaxLength for that column. ZUGFeRD and ERechnungTyp keep
' each other in step, and ZUGFeRD is added to the ignored field list, so only ERechnungTyp is
' written. IsDeleteAllowed adds customer-specific usage checks to the base checks and decides on
' the collected Errors.
Imports TORVITEC.OfficeLine.Data.Sys.Entities
Imports TORVITEC.Shared.Data.Extensions
Imports TORVITEC.OfficeLine.Data.My.Resources

Namespace Sys.Base

    ''' <summary>
    ''' Basisklasse für Debitoren
    ''' </summary>
    Public MustInherit Class KontokorrentDebitorBase
        Inherits KontokorrentSharedBase

        Implements IKontokorrentDebitor

        ''' <summary>
        ''' The account kind is fixed to KtoArt.Kunde here, so derived classes supply only the
        ''' number, address id, Mandant id, timestamp and repository.
        ''' </summary>
        Protected Sub New(ByVal kto As String, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long,
         ByVal repository As KontokorrentRepositoryBase)
            MyBase.New(kto, adresseId, mandantId, KtoArt.Kunde, timestamp, repository)
        End Sub

#Region "Properties Kunde"
        Public Property VertreterId As String Implements IKontokorrentDebitor.VertreterId
            Set(value As String)
                ' The length limit comes from the VertreterId column as the repository reports it.
                ' RabattgruppeId, Tour, Rechnungsempfaenger, Rechnungskreis and Zahlungsmoral
                ' follow the same pattern, each with its own column name.
                SetValue("VertreterId", Me._vertreterId, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("VertreterId")))
            End Set
            Get
                Return Me._vertreterId
            End Get
        End Property
        Private _vertreterId As String

        Public Property ZUGFeRD As Boolean Implements IKontokorrentDebitor.ZUGFeRD
            Set(value As Boolean)
                ' The flag reassigns ERechnungTyp only when the two disagree. True with type kein
                ' selects ZUGFeRD_1_0, and False with any other type resets it to kein. True
                ' leaves an already chosen non-kein type as it is.
                SetValue("ZUGFeRD", Me._zUGFeRD, value)
                If value AndAlso ERechnungTyp = ERechnungTyp.kein Then
                    Me.ERechnungTyp = ERechnungTyp.ZUGFeRD_1_0
                ElseIf Not value AndAlso ERechnungTyp <> ERechnungTyp.kein Then
                    Me.ERechnungTyp = ERechnungTyp.kein
                End If
            End Set
            Get
                Return Me._zUGFeRD
            End Get
        End Property
        Private _zUGFeRD As Boolean

        Public Property ERechnungTyp As ERechnungTyp Implements IKontokorrentDebitor.ERechnungTyp
            Set(value As ERechnungTyp)
                ' ZUGFeRD always follows the type: kein gives False and every other value gives
                ' True. This is why ZUGFeRD itself is excluded from saving in GetIgnoredFieldList.
                SetValue("ERechnungTyp", Me._eRechnungTyp, value)
                If (value = ERechnungTyp.kein) Then
                    ZUGFeRD = False
                Else
                    ZUGFeRD = True
                End If
            End Set
            Get
                Return Me._eRechnungTyp
            End Get
        End Property
        Private _eRechnungTyp As ERechnungTyp

        Public Property IsProvisionsfaehig As Boolean Implements IKontokorrentDebitor.IsProvisionsfaehig
            Set(value As Boolean)
                SetValue("IsProvisionsfaehig", Me._isProvisionsfaehig, value)
            End Set
            Get
                Return Me._isProvisionsfaehig
            End Get
        End Property
        Private _isProvisionsfaehig As Boolean

        Public Property Zahlungsmoral As String Implements IKontokorrentDebitor.Zahlungsmoral
            Protected Set(value As String)
                SetValue("Zahlungsmoral", Me._zahlungsmoral, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Zahlungsmoral")))
            End Set
            Get
                Return Me._zahlungsmoral
            End Get
        End Property
        Private _zahlungsmoral As String

        Public Property Erloescode As Short Implements IKontokorrentDebitor.Erloescode
            Set(value As Short)
                SetValue("Erloescode", Me._erloescode, value)
            End Set
            Get
                Return Me._erloescode
            End Get
        End Property
        Private _erloescode As Short

        Public Property IsLiefersperre As Boolean Implements IKontokorrentDebitor.IsLiefersperre
            Set(value As Boolean)
                SetValue("IsLiefersperre", Me._isLiefersperre, value)
            End Set
            Get
                Return Me._isLiefersperre
            End Get
        End Property
        Private _isLiefersperre As Boolean

        Public Property PreislisteId As Integer Implements IKontokorrentDebitor.PreislisteId
            Set(value As Integer)
                SetValue("PreislisteId", Me._preislisteId, value)
            End Set
            Get
                Return Me._preislisteId
            End Get
        End Property
        Private _preislisteId As Integer

        Public Property RabattlisteId As Integer Implements IKontokorrentDebitor.RabattlisteId
            Set(value As Integer)
                SetValue("RabattlisteId", Me._rabattlisteId, value)
            End Set
            Get
                Return Me._rabattlisteId
            End Get
        End Property
        Private _rabattlisteId As Integer

        ''' <summary>
        ''' Nullable, so Nothing stays distinct from 0; SetDefaultValues assigns 0 explicitly.
        ''' </summary>
        Public Property Rabattsatz As Decimal? Implements IKontokorrentDebitor.Rabattsatz
            Set(value As Decimal?)
                SetValue("Rabattsatz", Me._rabattsatz, value)
            End Set
            Get
                Return Me._rabattsatz
            End Get
        End Property
        Private _rabattsatz As Decimal?

        Public Property RabattgruppeId As String Implements IKontokorrentDebitor.RabattgruppeId
            Set(value As String)
                SetValue("RabattgruppeId", Me._rabattgruppeId, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("RabattgruppeId")))
            End Set
            Get
                Return Me._rabattgruppeId
            End Get
        End Property
        Private _rabattgruppeId As String

        Public Property Tour As String Implements IKontokorrentDebitor.Tour
            Set(value As String)
                SetValue("Tour", Me._tour, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Tour")))
            End Set
            Get
                Return Me._tour
            End Get
        End Property
        Private _tour As String

        Public Property IsTeillieferungErlaubt As Boolean Implements IKontokorrentDebitor.IsTeillieferungErlaubt
            Set(value As Boolean)
                SetValue("IsTeillieferungErlaubt", Me._isTeillieferungErlaubt, value)
            End Set
            Get
                Return Me._isTeillieferungErlaubt
            End Get
        End Property
        Private _isTeillieferungErlaubt As Boolean

        Public Property Rechnungsempfaenger As String Implements IKontokorrentDebitor.Rechnungsempfaenger
            Set(value As String)
                SetValue("Rechnungsempfaenger", Me._rechnungsempfaenger, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Rechnungsempfaenger")))
            End Set
            Get
                Return Me._rechnungsempfaenger
            End Get
        End Property
        Private _rechnungsempfaenger As String

        Public Property Rechnungskreis As String Implements IKontokorrentDebitor.Rechnungskreis
            Set(value As String)
                SetValue("Rechnungskreis", Me._rechnungskreis, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Rechnungskreis")))
            End Set
            Get
                Return Me._rechnungskreis
            End Get
        End Property
        Private _rechnungskreis As String
#End Region

#Region "Default-Values"
        ''' <summary>
        ''' aktuell konstant Standartwerte ohne Berücksichtigung von Mandantenparametern etc.
        ''' von den InitializeXXX-Methoden werden automatisch die SetDefaultXXX-Methoden aufgerufen
        ''' </summary>
        Protected Overrides Sub SetDefaultValues()
            ' Defaults are no delivery block, price and discount list ids of 0, not provisionable,
            ' a discount rate of 0, partial deliveries allowed, and no e-invoice. ZUGFeRD is set
            ' before ERechnungTyp, so both end as False and kein. The base defaults are applied
            ' after these.
            Me.IsLiefersperre = False
            Me.PreislisteId = 0
            Me.RabattlisteId = 0
            Me.IsProvisionsfaehig = False
            Me.Rabattsatz = 0
            Me.IsTeillieferungErlaubt = True
            Me.ZUGFeRD = False
            Me.ERechnungTyp = ERechnungTyp.kein
            MyBase.SetDefaultValues()
        End Sub
#End Region

        Public Overrides Function IsDeleteAllowed() As Boolean
            ' The base result is discarded. The decision rests only on Errors after all checks, so
            ' any error already recorded there, including by the base call, also blocks deletion.
            MyBase.IsDeleteAllowed()

            ' Relies on _sqlHelper being a KontokorrentRepositoryBase; otherwise DirectCast throws
            ' InvalidCastException.
            Dim myRepos As KontokorrentRepositoryBase = DirectCast(_sqlHelper, KontokorrentRepositoryBase)    'wenn eine Methode nur hier aufgerufen wird, würde die nicht in der Repos-BasisKLasse liegen

            ' The three checks are separate If statements rather than a short-circuit chain, so
            ' every blocking reason is added to Errors before the count is taken.
            If myRepos.IsKtoInVKBelege(Me) Then AddError(Resources.KontokorrentDeleteErrorDebInVKBelegen)
            If myRepos.IsKtoInWdhVertraegen(Me) Then AddError(Resources.KontokorrentDeleteErrorDebInWdhVertraegen)
            If myRepos.IsKtoAbwRE(Me) Then AddError(Resources.KontokorrentDeleteErrorDebIsAbwRE)
            Return (Me.Errors.Count = 0)
        End Function

#Region "Ignorierten Felder beim Speichern"

        ''' <summary>
        ''' definiert, welche Felder nicht in DB gespeichert werden
        ''' Hier nur die Readonly-Properties
        ''' </summary>
        Protected NotOverridable Overrides Function GetIgnoredFieldList() As List(Of String)
            ' ZUGFeRD is appended to the inherited list so it is not written, because it is
            ' derived from ERechnungTyp. The repository's GetIgnoredFields then builds the final
            ' list from it.
            Dim ignoredFieldList As List(Of String) = MyBase.GetIgnoredFieldList()
            ignoredFieldList.Add("ZUGFeRD")
            Return DirectCast(_sqlHelper, KontokorrentRepositoryBase).GetIgnoredFields(ignoredFieldList)
        End Function
#End Region


    End Class
End Namespace
