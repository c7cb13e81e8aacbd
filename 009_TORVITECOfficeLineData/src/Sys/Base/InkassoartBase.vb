' Holds one KHKInkassoarten row as a change-tracked entity. Its setters route through
' MyBase.SetValue, and it relies on InkassoartRepositoryBase for column names, the primary key
' name and length limits. The constructor stores the starting timestamp, binds the length lookup
' to the repository's shared table and applies the defaults. The repository later calls ResetDirty
' on loaded entities. GetAllSqlFieldValues and GetChangedSqlFieldValues pass the base class's
' field lists on to the code that builds or writes SQL.
Imports TORVITEC.OfficeLine.Data.Sys.Base
Imports TORVITEC.OfficeLine.Data.Sys.Entities

Namespace Sys.Base
    Public MustInherit Class InkassoartBase
        Inherits TORVITEC.Shared.Data.EntityBase
        Implements Entities.IInkassoart

        ' primary keys
        Private _inkassoartId As String
        ' normal fields
        Private _bezeichnung As String
        Private _isZahlungsverkehr As Boolean
        Private _isMahnwesen As Boolean
        Private _isKreditkarte As Boolean
        Private _isWeb As Boolean
        Private _isDruck As Boolean

        ' Field getter
        Private _getMaxLength As Delegators.GetMaxLength

        Protected Friend MustOverride Sub SetInkassoartValues(inkassoart As IInkassoart)

        ''' <summary>
        ''' An InkassoartRepositoryBase subclass must be constructed before any entity.
        ''' SetDefaultValues assigns InkassoartId, whose setter calls _getMaxLength, which reads the
        ''' shared length table that only the repository constructor fills. SetDefaultValues is
        ''' overridable and runs here, before a derived class's field initializers and constructor
        ''' body, so overrides cannot rely on derived state.
        ''' </summary>
        Protected Sub New(initialTimestamp As Long)

            MyBase.Timestamp = initialTimestamp
            _getMaxLength = New Delegators.GetMaxLength(AddressOf InkassoartRepositoryBase.GetMaxLenghtForProperty)
            SetDefaultValues()
        End Sub

#Region "Read-only Properties"
        Public Property InkassoartId As String Implements IInkassoart.InkassoartId
            Get
                Return _inkassoartId
            End Get
            Protected Friend Set(ByVal value As String)
                ' The value is passed through Truncate with the limit looked up for InkassoartId
                ' (10 in the repository table). The blank check below reads the field after
                ' SetValue, not the raw argument.
                MyBase.SetValue(NameOf(InkassoartId), _inkassoartId, TORVITEC.Shared.Data.Extensions.StringExtensions.Truncate(value, _getMaxLength(NameOf(InkassoartId))))
                ' Because SetDefaultValues assigns String.Empty, every newly constructed entity
                ' starts with Bezeichnung "Selbstzahler". A whitespace-only id has the same
                ' effect.
                If String.IsNullOrWhiteSpace(_inkassoartId) Then
                    ' use special value for the main "No Ink" for easier identification
                    Me.Bezeichnung = "Selbstzahler"
                End If
            End Set
        End Property
        Public Property Bezeichnung As String Implements IInkassoart.Bezeichnung
            Get
                Return _bezeichnung
            End Get
            Protected Friend Set(ByVal value As String)
                MyBase.SetValue(NameOf(Bezeichnung), Me._bezeichnung, value)
            End Set
        End Property
        Public Property IsMahnwesen As Boolean Implements IInkassoart.IsMahnwesen
            Get
                Return _isMahnwesen
            End Get
            Protected Friend Set(ByVal value As Boolean)
                MyBase.SetValue(NameOf(IsMahnwesen), Me._isMahnwesen, value)
            End Set
        End Property
        Public Property IsZahlungsverkehr As Boolean Implements IInkassoart.IsZahlungsverkehr
            Get
                Return _isZahlungsverkehr
            End Get
            Protected Friend Set(ByVal value As Boolean)
                MyBase.SetValue(NameOf(IsZahlungsverkehr), Me._isZahlungsverkehr, value)
            End Set
        End Property
        Public Property IsKreditkarte As Boolean Implements IInkassoart.IsKreditkarte
            Get
                Return _isKreditkarte
            End Get
            Protected Friend Set(ByVal value As Boolean)
                MyBase.SetValue(NameOf(IsKreditkarte), Me._isKreditkarte, value)
            End Set
        End Property
        Public Property IsWeb As Boolean Implements IInkassoart.IsWeb
            Get
                Return _isWeb
            End Get
            Protected Friend Set(ByVal value As Boolean)
                MyBase.SetValue(NameOf(IsWeb), Me._isWeb, value)
            End Set
        End Property
        Public Property IsDruck As Boolean Implements IInkassoart.IsDruck
            Get
                Return _isDruck
            End Get
            Protected Friend Set(ByVal value As Boolean)
                MyBase.SetValue(NameOf(IsDruck), Me._isDruck, value)
            End Set
        End Property
#End Region

        Protected Overridable Sub SetDefaultValues()
            ' Assigning the empty id also sets Bezeichnung through the InkassoartId setter.
            ' ResetDirty comes after these assignments so that the flag reset covers them, and it
            ' keeps the timestamp passed to the constructor.
            InkassoartId = String.Empty
            ResetDirty(Timestamp)
            IsNew = True
        End Sub

        ''' <summary>
        ''' The repository calls this after loading, passing each row's own timestamp. The timestamp
        ''' is set first, then the base dirty flag is cleared.
        ''' </summary>
        Friend Sub ResetDirty(newTimestamp As Long)
            MyBase.Timestamp = newTimestamp
            MyBase.ResetDirtyFlag()
        End Sub

        ''' <summary>
        ''' Returns a single entry keyed by the SQL column name "Inkassoart", not by the property
        ''' name, for example {"Inkassoart", "X1"}.
        ''' </summary>
        Public Function GetPrimaryKeyValues() As IReadOnlyDictionary(Of String, Object) Implements TORVITEC.Shared.Data.IEntity.GetPrimaryKeyValues
            Dim result As New Dictionary(Of String, Object)
            result.Add(InkassoartRepositoryBase.PRIMARYKEY_ID, InkassoartId)
            Return result
        End Function

        ''' <summary>
        ''' Maps a property to its column through the repository table and falls back to the
        ''' property name. For example, IsDruck gives "AusweisZKD", while Bezeichnung and any
        ''' unmapped property such as Timestamp keep their own names. Both branches return the same
        ''' value as the lookup alone.
        ''' </summary>
        Protected Overrides Function GetSqlColumnName(prop As Reflection.PropertyInfo) As String
            Dim SqlFieldName As String = InkassoartRepositoryBase.GetSqlFieldName(prop.Name)

            If Not SqlFieldName.Equals(prop.Name) Then
                Return SqlFieldName
            End If
            Return prop.Name
        End Function

        ''' <summary>
        ''' Copies the base class's field list into a new list. The repository calls this on a dummy
        ''' entity to build its SELECT column list.
        ''' </summary>
        Public Function GetAllSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) Implements TORVITEC.Shared.Data.IEntity.GetAllSqlFieldValues
            Dim result As New List(Of TORVITEC.Shared.Data.PropertyValue)

            'Add all properties in this class
            result.AddRange(MyBase.GetAllSQlFields())

            Return result
        End Function

        ''' <summary>
        ''' Copies, in the same way, the fields the base class reports as changed since the last
        ''' ResetDirty.
        ''' </summary>
        Public Function GetChangedSqlFieldValues() As IEnumerable(Of TORVITEC.Shared.Data.PropertyValue) Implements TORVITEC.Shared.Data.IEntity.GetChangedSqlFieldValues
            Dim result As New List(Of TORVITEC.Shared.Data.PropertyValue)

            result.AddRange(MyBase.GetChangedSqlFields())

            Return result
        End Function
    End Class
End Namespace
