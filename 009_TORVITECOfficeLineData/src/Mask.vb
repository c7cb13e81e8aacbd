''' <summary>
''' The number mask of a kind of account (table KHKMasken of the stand-in company database): a
''' number is one of the presets followed by one character for each place of the mask, a digit
''' where the mask has '°', '#' or '~'.
''' </summary>
Public Class Mask
    Implements IMask

    Private Shared ReadOnly DigitPlaces As Char() = {"°"c, "#"c, "~"c}

    Public Sub New(ByVal typ As MaskType, ByVal mask As String, ByVal validPresets As IEnumerable(Of String), ByVal presetNewEntity As String)
        Me.Typ = typ
        Me.Mask = mask
        Me.ValidPresets = validPresets.ToList
        Me.PresetNewEntity = presetNewEntity
    End Sub

    Public ReadOnly Property Typ As MaskType Implements IMask.Typ
    Public ReadOnly Property Mask As String Implements IMask.Mask
    Public ReadOnly Property ValidPresets As IEnumerable(Of String) Implements IMask.ValidPresets
    Public ReadOnly Property PresetNewEntity As String Implements IMask.PresetNewEntity

    Public ReadOnly Property Lenght As Short Implements IMask.Lenght
        Get
            Return CShort(PresetNewEntity.Length + Mask.Length)
        End Get
    End Property

    ''' <summary>
    ''' The mask of the type from the company database.
    ''' </summary>
    Public Shared Function GetMask(ByVal helper As RepositoryHelper, ByVal typ As MaskType) As Mask
        Dim row = helper.GetDataTable("SELECT Maske, Presets, PresetNeu FROM KHKMasken WHERE Mandant = @p0 AND Typ = @p1", helper.MandantId, CShort(typ)).Rows(0)
        Return New Mask(typ, CStr(row("Maske")), CStr(row("Presets")).Split(","c), CStr(row("PresetNeu")))
    End Function

    ''' <summary>
    ''' The expression in upper case; isValid tells whether it starts with a valid preset and fits the
    ''' mask, all of it or, with isPartial, as far as it goes.
    ''' </summary>
    Public Function Format(ByVal expression As String, ByVal isPartial As Boolean, ByRef isValid As Boolean) As String Implements IMask.Format
        Dim value = If(expression, String.Empty).ToUpper
        Dim preset = ValidPresets.FirstOrDefault(Function(p) value.StartsWith(p))
        Dim rest = If(preset Is Nothing, Nothing, value.Substring(preset.Length))
        isValid = rest IsNot Nothing AndAlso (rest.Length = Mask.Length OrElse (isPartial AndAlso rest.Length < Mask.Length)) AndAlso
                  rest.Select(Function(c, i) Not DigitPlaces.Contains(Mask(i)) OrElse Char.IsDigit(c)).All(Function(ok) ok)
        Return value
    End Function

    ''' <summary>
    ''' The next number after the highest of the given numbers that starts with the initial (without
    ''' its '*'; an empty initial is the preset for new entities): the initial, then the places left
    ''' counted up from 1. An initial as long as a whole number is that number. Nothing when the places
    ''' are used up.
    ''' </summary>
    Public Function GetNextNumber(ByVal initial As String, ByVal numbers As IEnumerable(Of String)) As String
        Dim prefix = If(initial, String.Empty).TrimEnd("*"c).ToUpper
        If prefix.Length = 0 Then prefix = PresetNewEntity
        Dim places = Lenght - prefix.Length
        If places < 0 Then Return Nothing

        Dim nextNumber = prefix
        If places > 0 Then
            Dim highest = numbers.Where(Function(n) n IsNot Nothing AndAlso n.Length = Lenght AndAlso n.ToUpper.StartsWith(prefix)).
                                  Select(Function(n) n.Substring(prefix.Length)).Where(Function(n) n.All(AddressOf Char.IsDigit)).
                                  Select(Function(n) Long.Parse(n)).DefaultIfEmpty(0).Max
            nextNumber = prefix & (highest + 1).ToString.PadLeft(places, "0"c)
        End If
        Dim isValid As Boolean
        Format(nextNumber, False, isValid)
        Return If(isValid, nextNumber, Nothing)
    End Function

End Class
