' Holds the supplier-specific fields of a Kontokorrent account on KontokorrentSharedBase, always
' created with KtoArt.Lieferant. Setters store through SetValue, and the string setters bound the
' value via Truncate with the column length from GetSqlMaxLength. IsDeleteAllowed adds
' supplier-specific usage checks to Errors and allows deletion only when none were recorded.
Imports TORVITEC.Shared.Data.Extensions

Namespace Sys.Base
    ''' <summary>
    ''' Basisklasse für Kreditoren
    ''' </summary>
    Public MustInherit Class KontokorrentKreditorBase
        Inherits KontokorrentSharedBase
        Implements Entities.IKontokorrentKreditor

        Protected Sub New(ByVal kto As String, ByVal adresseId As Integer, ByVal mandantId As Short, ByVal timestamp As Long,
         ByVal repository As KontokorrentRepositoryBase)
            ' The account kind is fixed to Lieferant for every derived class.
            MyBase.New(kto, adresseId, mandantId, Entities.KtoArt.Lieferant, timestamp, repository)
        End Sub

#Region "Properties Lieferant"
        Public Property Wareneingangscode As Short Implements Entities.IKontokorrentKreditor.Wareneingangscode
            Set(value As Short)
                SetValue("Wareneingangscode", Me._wareneingangscode, value)
            End Set
            Get
                Return Me._wareneingangscode
            End Get
        End Property
        Private _wareneingangscode As Short

        Public Property Liefermoral As String Implements Entities.IKontokorrentKreditor.Liefermoral
            Protected Set(value As String)
                SetValue("Liefermoral", Me._liefermoral, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Liefermoral")))
            End Set
            Get
                Return Me._liefermoral
            End Get
        End Property
        Private _liefermoral As String

        Public Property Rechnungsersteller As String Implements Entities.IKontokorrentKreditor.Rechnungsersteller
            Set(value As String)
                SetValue("Rechnungsersteller", Me._rechnungsersteller, StringExtensions.Truncate(value, _sqlHelper.GetSqlMaxLength("Rechnungsersteller")))
            End Set
            Get
                Return Me._rechnungsersteller
            End Get
        End Property
        Private _rechnungsersteller As String
#End Region

        Public Overrides Function IsDeleteAllowed() As Boolean
            ' The base result is not used. All four checks run, and deletion is allowed only if
            ' Errors is empty afterwards, so each blocking reason is reported together. DirectCast
            ' throws InvalidCastException if _sqlHelper is not a KontokorrentRepositoryBase.
            MyBase.IsDeleteAllowed()

            Dim myRepos As KontokorrentRepositoryBase = DirectCast(_sqlHelper, KontokorrentRepositoryBase)    'wenn eine Methode nur hier aufgerufen wird, würde die nicht in der Repos-BasisKLasse liegen

            If myRepos.IsKtoInEKBelege(Me) Then AddError(My.Resources.Resources.KontokorrentDeleteErrorKredInEKBelegen)
            If myRepos.IsKtoHauptlieferant(Me) Then AddError(My.Resources.Resources.KontokorrentDeleteErrorKredIsHauptlieferant)
            If myRepos.IsKtoInDispoStapel(Me) Then AddError(My.Resources.Resources.KontokorrentDeleteErrorKredIsDispo)
            If myRepos.IsKtoAbwRE(Me) Then AddError(My.Resources.Resources.KontokorrentDeleteErrorKredIsAbwRE)
            Return (Me.Errors.Count = 0)
        End Function

#Region "Ignorierten Felder beim Speichern"

        ''' <summary>
        ''' definiert, welche Felder nicht in DB gespeichert werden
        ''' Hier nur die Readonly-Properties
        ''' </summary>
        Protected NotOverridable Overrides Function GetIgnoredFieldList() As List(Of String)
            ' Unlike the debtor class, no field is added here; only the inherited list is passed
            ' to the repository's GetIgnoredFields.
            Dim ignoredFieldList As List(Of String) = MyBase.GetIgnoredFieldList()
            Return DirectCast(_sqlHelper, KontokorrentRepositoryBase).GetIgnoredFields(ignoredFieldList)
        End Function
#End Region


    End Class

End Namespace
