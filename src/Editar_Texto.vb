Imports System.Globalization
Imports System.Text

Module Editar_Texto

    ''' <summary>
    ''' The text without accents and special characters, for printers that have no Portuguese
    ''' code page: "Ação São José!" gives "Acao Sao Jose". Letters, digits and spaces stay.
    ''' </summary>
    Public Function ObterStringSemAcentosECaracteresEspeciais(ByVal texto As String) As String
        Dim semAcentos As New StringBuilder
        For Each letra As Char In (texto & "").Normalize(NormalizationForm.FormD)
            If CharUnicodeInfo.GetUnicodeCategory(letra) <> UnicodeCategory.NonSpacingMark Then
                If (letra < ChrW(128) AndAlso Char.IsLetterOrDigit(letra)) OrElse letra = " "c Then
                    semAcentos.Append(letra)
                End If
            End If
        Next
        Return semAcentos.ToString
    End Function

End Module
