Namespace Sys

''' <summary>
''' One row of KHKInkassoarten, or the collection type a payment term holds.
''' </summary>
Public Class Inkassoart
   Inherits Base.InkassoartBase

   Friend Sub New(ByVal timestamp As Long)
      MyBase.New(timestamp)
   End Sub

   ''' <summary>
   ''' Takes the values of the given collection type; Nothing gives the one without collection.
   ''' </summary>
   Protected Friend Overrides Sub SetInkassoartValues(ByVal inkassoart As Entities.IInkassoart)
      ' When inkassoart is Nothing, the values come from a fresh Inkassoart with timestamp 0. A
      ' Nothing argument therefore overwrites all seven fields with what a new instance carries;
      ' it does not leave the previous values in place.
      Dim source = If(inkassoart, New Inkassoart(0))
      ' Only the seven values below are copied. The timestamp this object was built with stays its
      ' own.
      InkassoartId = source.InkassoartId
      Bezeichnung = source.Bezeichnung
      IsZahlungsverkehr = source.IsZahlungsverkehr
      IsMahnwesen = source.IsMahnwesen
      IsKreditkarte = source.IsKreditkarte
      IsWeb = source.IsWeb
      IsDruck = source.IsDruck
   End Sub
End Class

''' <summary>
''' Reads KHKInkassoarten on the importer's connection.
''' </summary>
Public Class InkassoartRepository
   Inherits Base.InkassoartRepositoryBase

   ''' <summary>
   ''' Every read of this repository goes through this helper, so it runs on whatever connection and
   ''' transaction the helper holds.
   ''' </summary>
   Private ReadOnly _helper As RepositoryHelper

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
   End Sub

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal inkassoart As Base.InkassoartBase) As Long
      ' Returns the timestamp now stored for the row of TABLENAME whose primary key matches the
      ' entity's key values.
      Return _helper.GetTimestamp(TABLENAME, inkassoart.GetPrimaryKeyValues)
   End Function

   Protected Overrides Function GetDummyInkassoart() As Base.InkassoartBase
      ' Placeholder with timestamp 0; it is built in memory and not read from the table.
      Return New Inkassoart(0)
   End Function

   Protected Overrides Function GetInkassoartList(ByVal selectQry As String) As IEnumerable(Of Base.InkassoartBase)
      ' Only the row's TIMESTAMP, converted with CLng, is passed to the constructor; the other
      ' values are set by GetEntities.
      Return _helper.GetEntities(Of Base.InkassoartBase)(selectQry, Function(row) New Inkassoart(CLng(row(TIMESTAMP))))
   End Function
End Class

''' <summary>
''' One row of KHKZahlungskonditionen.
''' </summary>
Public Class Zahlungskondition
   Inherits Base.ZahlungskonditionBase

   ''' <summary>
   ''' Backing field of Inkassoart. It is typed as the concrete Sys.Inkassoart and stays Nothing
   ''' until the property is first read.
   ''' </summary>
   Private _inkassoart As Sys.Inkassoart

   Friend Sub New(ByVal zahlungskondId As String, ByVal validInkassoarten As IEnumerable(Of Entities.IInkassoart), ByVal timestamp As Long, ByVal repository As Base.ZahlungskonditionRepositoryBase)
      ' All four arguments go straight to the base constructor, which per the property's remark
      ' already reads Inkassoart.
      MyBase.New(zahlungskondId, validInkassoarten, timestamp, repository)
   End Sub

   ''' <summary>
   ''' The term's own copy of its collection type, made at first use (the base constructor uses it).
   ''' </summary>
   Public Overrides ReadOnly Property Inkassoart As Base.InkassoartBase
      Get
         ' The value is created here rather than in a field initializer. In VB, MyBase.New runs
         ' before this class's field initializers, so during the base constructor an initialized
         ' field would still be Nothing. Creating it on first read gives the base and all later
         ' callers the same instance.
         If _inkassoart Is Nothing Then _inkassoart = New Sys.Inkassoart(0)
         Return _inkassoart
      End Get
   End Property
End Class

''' <summary>
''' Reads KHKZahlungskonditionen on the importer's connection.
''' </summary>
Public Class ZahlungskonditionRepository
   Inherits Base.ZahlungskonditionRepositoryBase

   Private ReadOnly _helper As RepositoryHelper
   ''' <summary>
   ''' Built once per repository on the same helper, so payment terms and their collection types are
   ''' read on one connection.
   ''' </summary>
   Private ReadOnly _inkassoartRepository As Base.InkassoartRepositoryBase

   Public Sub New(ByVal helper As RepositoryHelper)
      _helper = helper
      _inkassoartRepository = New Sys.InkassoartRepository(helper)
   End Sub

   Public Overrides ReadOnly Property InkassoartRepository As Base.InkassoartRepositoryBase
      Get
         Return _inkassoartRepository
      End Get
   End Property

   Protected Friend Overrides Function GetCurrentTimestamp(ByVal zkd As Base.ZahlungskonditionBase) As Long
      ' Returns the stored timestamp of the KHKZahlungskonditionen row with the term's primary key
      ' values.
      Return _helper.GetTimestamp(TABLENAME, zkd.GetPrimaryKeyValues)
   End Function

   Protected Overrides Function GetDummyZahlungskondition() As Base.ZahlungskonditionBase
      ' Placeholder term with an empty ID, timestamp 0 and the base class's _inkassoarten list.
      Return New Zahlungskondition(String.Empty, _inkassoarten, 0, Me)
   End Function

   ''' <summary>
   ''' The day terms are stored as "1;days" and read back through GetZahlungsfristToTage.
   ''' </summary>
   Protected Overrides Function GetZahlungskonditionList(ByVal selectQry As String) As IEnumerable(Of Base.ZahlungskonditionBase)
      ' ToString turns a DBNull column into an empty string before GetZahlungsfristToTage sees it.
      ' The With block runs after the constructor, so the three conditions are set only once the
      ' base constructor has finished.
      Return _helper.GetEntities(Of Base.ZahlungskonditionBase)(selectQry,
         Function(row) New Zahlungskondition(CStr(row(PRIMARYKEY_ID)), _inkassoarten, CLng(row(TIMESTAMP)), Me) With {
            .Nettobedingung = GetZahlungsfristToTage(row("Nettobedingung").ToString),
            .Skontobedingung1 = GetZahlungsfristToTage(row("Skontobedingung1").ToString),
            .Skontobedingung2 = GetZahlungsfristToTage(row("Skontobedingung2").ToString)},
         "Nettobedingung", "Skontobedingung1", "Skontobedingung2")
   End Function
End Class

Public Class ZahlungskonditionService
   Inherits Base.ZahlungskonditionServiceBase

   Private ReadOnly _repository As ZahlungskonditionRepository

   Public Sub New(ByVal helper As RepositoryHelper)
      ' The service owns exactly one repository on the helper, and the base service reaches it
      ' only through ZkdRepository.
      _repository = New ZahlungskonditionRepository(helper)
   End Sub

   Protected Overrides ReadOnly Property ZkdRepository As Base.ZahlungskonditionRepositoryBase
      Get
         Return _repository
      End Get
   End Property
End Class

End Namespace
