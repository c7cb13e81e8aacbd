' Builds German UI text for an initial-prefix field and validates that prefix against an IMask.
' Validation accepts a blank value as is. Otherwise the value must start with one of the mask's
' presets. The rest, ignoring trailing asterisks, must be shorter than the mask pattern and hold
' digits where the mask has '°', '#' or '~'. On success the value is upper-cased and given a
' trailing '*'. On failure errMsg holds a German message.
Imports TORVITEC.OfficeLine.Data

Namespace Settings
Public Class SettingsHelper

    Public Shared Function GetInitialPraefixTooltip(mask As IMask) As String

        Dim maskName As String
        Select Case mask.Typ
            Case MaskType.Debitor
                maskName = "Debitornummer"
            Case MaskType.Kreditor
                maskName = "Kreditornummer"
            Case MaskType.Kostenstelle
                maskName = "Kostenstellennummer"
            Case MaskType.Kostentraeger
                maskName = "Kostenträgernummer"
            Case MaskType.Sachkonto
                maskName = "Sachkontennummer"
            Case Else
                ' Mask types without a prefix field get no tooltip.
                Return String.Empty
        End Select

        Return $"Initial, anhand dessen eine neue {maskName} ermittelt werden soll (bspw. '{mask.PresetNewEntity}')"

    End Function

    ''' <summary>
    ''' Validiert das übergebene Initial-Präfix gegen die Debitoren- bzw. Kreditorenmaske, indem es sicherstellt, dass:
    ''' <list type="bullet">
    ''' <item>Das Initial-Präfix mit eines der in der Maske definierten Präfixe beginnt</item>
    ''' <item>Das Initial-Präfix kürzer ist als die Feldbreite der Maske, da ja noch ein Stern hinzugefügt wird</item>
    ''' <item>Das Initial-Präfix danach nur mehr zulässige Zeichen enthält (eine entsprechende Ziffer an den Stellen mit '°', '#' oder '~' bzw. optional einen Stern am Ende</item>
    ''' </list>
    ''' </summary>
    Public Shared Function ValidateInitialPraefix(mask As IMask, ByRef newValue As String, ByRef errMsg As String) As Boolean

        ' A blank prefix passes without normalisation and leaves errMsg untouched.
        If String.IsNullOrWhiteSpace(newValue) Then
            Return True
        End If

        Dim validPresetFound As Boolean = False
        Dim rest As String = newValue

        For Each preset As String In mask.ValidPresets
            ' Only newValue is upper-cased, not the preset. The first matching preset in
            ' enumeration order wins. rest keeps newValue's original casing.
            If newValue.ToUpper.StartsWith(preset) Then
                validPresetFound = True
                rest = newValue.Substring(preset.Length)
                Exit For
            End If
        Next

        If Not validPresetFound Then
            Dim presetName As String = String.Empty

            Select Case mask.Typ
                Case MaskType.Debitor
                    presetName = "Debitoren-Preset"
                Case MaskType.Kreditor
                    presetName = "Kreditoren-Preset"
                Case MaskType.Kostenstelle
                    presetName = "Kostenstellen-Preset"
                Case MaskType.Kostentraeger
                    presetName = "Kostenträger-Preset"
                Case MaskType.Sachkonto
                    presetName = "Sachkonten-Preset"
                Case Else
                    presetName = "Preset"
            End Select

            ' With no presets at all, neither branch runs, and validation continues with rest
            ' equal to the whole value.
            If mask.ValidPresets.Count = 1 Then
                errMsg = $"Das Initial-Präfix muss mit dem {presetName} '{mask.ValidPresets.ElementAtOrDefault(0)}' beginnen."
                Return False
            ElseIf mask.ValidPresets.Count > 1 Then
                errMsg = $"Das Initial-Präfix muss mit einem gültigen {presetName} beginnen. Mögliche Werte sind "
                For index = 0 To mask.ValidPresets.Count - 1
                    ' Separators come out as, for example, "'A', 'B' oder 'C'" for three presets.
                    errMsg &= $"'{mask.ValidPresets.ElementAtOrDefault(index)}'" & If(index < (mask.ValidPresets.Count - 2), ", ", If(index < (mask.ValidPresets.Count - 1), " oder ", ""))
                Next
                errMsg &= "."
                Return False
            End If
        End If

        ' Trailing asterisks are ignored. With a mask pattern of length 5, rest "123*" passes (3 <
        ' 5), while "12345" fails.
        If rest.TrimEnd("*"c).Length >= mask.Mask.Length Then
            errMsg = $"Das Initial-Präfix muss kürzer sein als die zulässige Feldlänge von {CInt(mask.Lenght)} Stellen."
            Return False
        End If

        ' Index i of rest is checked against index i of mask.Mask. Positions with any other mask
        ' symbol accept any character.
        For i = 0 To rest.TrimEnd("*"c).Length - 1
            Dim maskSymbol As String = mask.Mask.Substring(i, 1)
            If maskSymbol = "°" OrElse maskSymbol = "#" OrElse maskSymbol = "~" Then
                Dim c As Char = CChar(rest.Substring(i, 1))
                If Not (Char.IsDigit(c)) Then
                    If Not (c = "*" AndAlso i = rest.Length - 1) Then
                        ' The reported position is 1-based and counted from the end of the preset.
                        errMsg = $"Das Initial-Präfix enthält ungültige Zeichen an {i + 1}. Stelle nach dem Preset."
                        Return False
                    End If
                End If
            End If
        Next

        'If the last char isnt already the suffix append it
        newValue = newValue.ToUpper
        ' For example, "k12" becomes "K12*", while "K12*" stays as it is.
        If Not newValue.EndsWith("*") Then
            newValue &= "*"
        End If

        Return True
    End Function

End Class
End Namespace
