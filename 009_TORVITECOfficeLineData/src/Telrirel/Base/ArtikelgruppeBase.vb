' Represents one article group in a three-level hierarchy of main group, parent group and group,
' owned by a client (Mandant). The key levels are fixed in the constructor and cannot change. The
' descriptive values are changed through EntityBase.SetValue. The repository builds its group
' select from the field list this class returns, and treats the EMPTY sentinel set here as an open
' level when child groups are included.
Imports TORVITEC.Shared.Data

Namespace Telrirel.Base

    Public MustInherit Class ArtikelgruppeBase
        Inherits EntityBase
        Implements Entities.IArtikelgruppe

#Region "declarations"

        ''' <summary>
        ''' Sentinel for a missing parent level. The repository's article filter compares against
        ''' this literal text.
        ''' </summary>
        Private Const EMPTY As String = "EMPTY"
        Private _mandantId As System.Int16
        Private _hauptArtikelgruppe As String
        Private _vaterArtikelgruppe As String
        Private _artikelgruppe As String
        Private _bezeichnung As String
        Private _gruppenebene As System.Int16
        Private _hatUntergruppen As Boolean

#End Region

#Region "ctor"

        ''' <summary>
        ''' Top-level group: it has no parent, so the parent is set to EMPTY and the group is its
        ''' own main group. For example, main group A is stored as (A, EMPTY, A).
        ''' </summary>
        Protected Sub New(mandantId As System.Int16, hauptartikelgruppe As String)
            Me.New(mandantId, hauptartikelgruppe, EMPTY, hauptartikelgruppe)
        End Sub

        ''' <summary>
        ''' Second-level group: the main group also acts as the parent, so main group A with group B
        ''' is stored as (A, A, B).
        ''' </summary>
        Protected Sub New(mandantId As System.Int16, hauptartikelgruppe As String, artikelgruppe As String)
            Me.New(mandantId, hauptartikelgruppe, hauptartikelgruppe, artikelgruppe)
        End Sub

        Protected Sub New(mandantId As System.Int16, hauptartikelgruppe As String, vaterartikelgruppe As String, artikelgruppe As String)
            _mandantId = mandantId
            _hauptArtikelgruppe = hauptartikelgruppe
            _vaterArtikelgruppe = vaterartikelgruppe
            _artikelgruppe = artikelgruppe
        End Sub

#End Region

#Region "public properties"
        Public ReadOnly Property MandantId As System.Int16 Implements Entities.IArtikelgruppe.MandantId
            Get
                Return _mandantId
            End Get
        End Property

        Public ReadOnly Property Hauptartikelgruppe As String Implements Entities.IArtikelgruppe.Hauptartikelgruppe
            Get
                Return _hauptArtikelgruppe
            End Get
        End Property

        Public ReadOnly Property Vaterartikelgruppe As String Implements Entities.IArtikelgruppe.Vaterartikelgruppe
            Get
                Return _vaterArtikelgruppe
            End Get
        End Property

        Public ReadOnly Property Artikelgruppe As String Implements Entities.IArtikelgruppe.Artikelgruppe
            Get
                Return _artikelgruppe
            End Get
        End Property

        Public Property Bezeichnung As String Implements Entities.IArtikelgruppe.Bezeichnung
            Get
                Return _bezeichnung
            End Get
            Protected Set(value As String)
                ' Goes through EntityBase.SetValue rather than assigning the field, so changes are
                ' handled by the base entity logic. The setter is protected, so only subclasses
                ' can change the value.
                SetValue(NameOf(Bezeichnung), _bezeichnung, value)
            End Set
        End Property

        Public Property Gruppenebene As System.Int16 Implements Entities.IArtikelgruppe.Gruppenebene
            Get
                Return _gruppenebene
            End Get
            Protected Set(value As Int16)
                SetValue(NameOf(Gruppenebene), _gruppenebene, value)
            End Set
        End Property

        Public Property HatUntergruppen As Boolean Implements Entities.IArtikelgruppe.HatUntergruppen
            Get
                Return _hatUntergruppen
            End Get
            Protected Set(value As Boolean)
                SetValue(NameOf(HatUntergruppen), _hatUntergruppen, value)
            End Set
        End Property

#End Region

#Region "protected methods for saving"

        ''' <summary>
        ''' Copies the base entity's SQL field list into a new list. The repository calls this on a
        ''' dummy group to decide which columns to select.
        ''' </summary>
        Friend Function GetAllSqlFieldValues() As IEnumerable(Of PropertyValue)

            Dim retList As List(Of PropertyValue) = New List(Of PropertyValue)

            retList.AddRange(GetAllSQlFields())

            Return retList

        End Function

#End Region

    End Class

End Namespace
