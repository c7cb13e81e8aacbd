' Provides base classes for dunning levels and dunning texts. The service forwards both of its
' queries to the repository that a derived class returns from Repostory. The text entity has key
' fields fixed at construction, while its texts can be set only by derived classes.
Imports TORVITEC.Shared.Data

Namespace Rewe.Base

    Public MustInherit Class MahnwesenRepositoryBase

        Public MustOverride Function GetMaxMahnstufe() As Short
        ''' <summary>
        ''' Callers that omit sprache pass an empty string; what that selects is left to the
        ''' implementation.
        ''' </summary>
        Public MustOverride Function GetMahntexte(Optional sprache As String = "") As IEnumerable(Of MahntextBase)

        Protected Sub New()
        End Sub

    End Class

    Public MustInherit Class MahnwesenServiceBase
        Implements IMahnwesenService

        Protected MustOverride ReadOnly Property Repostory() As MahnwesenRepositoryBase

        Public Function GetMahntexte() As IEnumerable(Of Entities.IMahntext) Implements IMahnwesenService.GetMahntexte
            ' No language is passed, so the repository's default empty sprache applies.
            Return Repostory.GetMahntexte()
        End Function

        Public Function GetMaxMahnstufe() As Short Implements IMahnwesenService.GetMaxMahnstufe
            Return Repostory.GetMaxMahnstufe
        End Function

        Protected Sub New()
        End Sub

    End Class

    Public MustInherit Class MahntextBase
        Inherits EntityBase
        Implements Entities.IMahntext

        Private _mandantID As Short

        Private _mahnstufeID As Short
        Private _sprache As String
        Private _titel As String
        Private _ansprache As String
        Private _prolog As String
        Private _epilog As String

        ''' <summary>
        ''' The key fields are assigned directly, not through SetValue as the text properties are,
        ''' and have no setters afterwards.
        ''' </summary>
        Protected Sub New(mahnstufeID As Short, mandantID As Short, sprache As String)
            _mahnstufeID = mahnstufeID
            _mandantID = mandantID
            _sprache = sprache
        End Sub

        Public ReadOnly Property MahnstufeID As Short Implements Entities.IMahntext.MahnstufeID
            Get
                Return _mahnstufeID
            End Get
        End Property

        Public ReadOnly Property MandantID As Short Implements Entities.IMahntext.MandantID
            Get
                Return _mandantID
            End Get
        End Property

        Public ReadOnly Property Sprache As String Implements Entities.IMahntext.Sprache
            Get
                Return _sprache
            End Get
        End Property

        ''' <summary>
        ''' The setter is Protected, so only a derived class can set the text; like the other texts
        ''' it goes through SetValue with its property name.
        ''' </summary>
        Public Property Titel As String Implements Entities.IMahntext.Titel
            Get
                Return _titel
            End Get
            Protected Set(value As String)
                SetValue(NameOf(Titel), _titel, value)
            End Set
        End Property

        Public Property Ansprache As String Implements Entities.IMahntext.Ansprache
            Get
                Return _ansprache
            End Get
            Protected Set(value As String)
                SetValue(NameOf(Ansprache), _ansprache, value)
            End Set
        End Property

        Public Property Prolog As String Implements Entities.IMahntext.Prolog
            Get
                Return _prolog
            End Get
            Protected Set(value As String)
                SetValue(NameOf(Prolog), _prolog, value)
            End Set
        End Property

        Public Property Epilog As String Implements Entities.IMahntext.Epilog
            Get
                Return _epilog
            End Get
            Protected Set(value As String)
                SetValue(NameOf(Epilog), _epilog, value)
            End Set
        End Property

    End Class

End Namespace
