' Contract for an address record. It holds fixed identifying keys, many editable text fields
' marked for two-way data binding, a user-field collection and two parameterless operations.
' Callers can read AdresseId, MandantId and Kategorie but cannot assign them through the
' interface. Every member with a setter is open to bound controls. The interface also takes on the
' members of IEntityWithErrorCollection.
Imports System.ComponentModel
Imports TORVITEC.Shared.Data
Imports TORVITEC.Shared.Data.ErrorHandling

Namespace Sys.Entities

    Public Interface IAdresse
        Inherits IEntityWithErrorCollection

        ''' <summary>
        ''' The key values have only getters here, so the implementing object supplies them.
        ''' </summary>
        ReadOnly Property AdresseId As Integer

        ReadOnly Property MandantId As Short

        ''' <summary>
        ''' Kategorie maps its Short value to an Adresskategorie name, such as Mandant (1) or Lager
        ''' (43). Other values cast without error but match no name.
        ''' </summary>
        ReadOnly Property Kategorie As Adresskategorie

        <Bindable(True, BindingDirection.TwoWay)>
        Property Matchcode As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Anrede As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Name1 As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property Name2 As String
        ''' <summary>
        ''' The Liefer-prefixed block and the Post-prefixed block below are two independent sets of
        ''' fields. Each has its own Zusatz, street, country, postal code and place.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property LieferZusatz As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property LieferStrasse As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property LieferLand As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property LieferPLZ As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property LieferOrt As String


        <Bindable(True, BindingDirection.TwoWay)>
        Property PostZusatz As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property PostStrasse As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property PostLand As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property PostPLZ As String
        <Bindable(True, BindingDirection.TwoWay)>
        Property PostOrt As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Ansprache As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefon As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Telefax As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Mobilfunk As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property EMail As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Homepage As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Memo As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Sprache As String

        ''' <summary>
        ''' Nullable, so Nothing means no first-contact date is held, and it is distinct from any
        ''' real date.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property Erstkontakt As Date?

        ''' <summary>
        ''' Group keys are held as strings on this interface.
        ''' </summary>
        <Bindable(True, BindingDirection.TwoWay)>
        Property GruppeId As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsA1Besteuerung As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Auswertungskennzeichen As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Referenz As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property IsAktiv As Boolean

        <Bindable(True, BindingDirection.TwoWay)>
        Property Abladestelle As String

        <Bindable(True, BindingDirection.TwoWay)>
        Property Werkschluessel As String

        ''' <summary>
        ''' Has only a getter, so callers work on the returned collection instead of replacing it.
        ''' </summary>
        ReadOnly Property UserFields As IUserFieldCollection

        Sub UpdateMatchcode()

        ''' <summary>
        ''' Returns a Boolean outcome. The interface does not fix what is checked.
        ''' </summary>
        Function Validate() As Boolean

    End Interface

End Namespace
