' Contract for a contact person. It has read-only keys Id, MandantId and AdresseId, editable
' personal, role and communication fields marked for two-way binding, and a user-field collection.
' It also offers the same parameterless UpdateMatchcode and Boolean Validate pair as IAdresse.
' AdresseId has the same Integer type as IAdresse.AdresseId, and GruppeId is again a String.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IAnsprechpartner
        Inherits IEntityWithErrorCollection

        ReadOnly Property Id As Integer

        ReadOnly Property MandantId As Short

        ReadOnly Property AdresseId As Integer

        <Bindable(True, BindingDirection.TwoWay)>
        Property Matchcode As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property GruppeId As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Titel As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Vorname As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Nachname As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Position As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Abteilung As String

        ''' <summary>
        ''' Anrede, Briefanrede and ZuHaendenText are three separate strings. The interface derives
        ''' none of them from another.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Anrede As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Briefanrede As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property ZuHaendenText As String

        ''' <summary>
        ''' Five telephone-type fields are kept apart: Telefon, Telefax, Mobilfunk, TelefonPrivat
        ''' and Autotelefon.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefon As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefax As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Mobilfunk As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property TelefonPrivat As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Autotelefon As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Email As String

        ''' <summary>
        ''' Nullable, so an unknown birth date is Nothing rather than a placeholder date.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Geburtsdatum As Date?

        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Transferadresse As String

        ''' <summary>
        ''' Has only a getter, so the collection is used in place, not reassigned.
        ''' </summary>
        ReadOnly Property UserFields As IUserFieldCollection

        Sub UpdateMatchcode()

        Function Validate() As Boolean

    End Interface

End Namespace
