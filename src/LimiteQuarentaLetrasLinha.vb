''' <summary>
''' Hard-wraps text into lines of a fixed maximum width for printing, cutting long lines at exact
''' character counts with no regard to word boundaries. Each function splits the input at carriage
''' returns, removes stray CR or LF characters from the pieces, cuts every piece longer than the
''' width into width-sized chunks, and rejoins everything. Two functions use a fixed width of 40 and
''' join with CRLF, one takes the width as an argument and joins with CRLF, and the NFE variant
''' takes the width and joins with a bare CR. Any exception is swallowed, and the function returns
''' its default value instead.
''' </summary>
Module LimiteQuarentaLetrasLinha

#Region "LimiteDeCaractereNaLinha Funçoes"

    ''' <summary>
    ''' Returns an empty string when anything throws, for example when the input is Nothing and
    ''' Split fails.
    ''' </summary>
    Function LimitarQuararentaLetraLinha(ByVal EntradaTexto)
        Dim salvar As String = ""
        Dim Qtd As Integer = 40
        Try

            Dim AjuSoma As String = ""
            Dim SalvaTexto As String = EntradaTexto
            Dim EntradaTextotextoSeparar As String()
            ' Splitting on CR alone leaves the LF of each CRLF at the start of the next piece, and
            ' the two Replace calls then remove it. As a result, CRLF and bare CR both act as line
            ' breaks, while a bare LF is deleted and the text on either side of it is joined into
            ' one line.
            EntradaTextotextoSeparar = SalvaTexto.Split(Chr(13))
            Dim ContarAdcLinha As Integer = 0
            For Each entrada1 As String In EntradaTextotextoSeparar
                entrada1 = entrada1.Replace(vbCr, "")
                entrada1 = entrada1.Replace(vbLf, "")
                Dim TxtImprimir = entrada1
                Dim guardar_Quebra_linha As String = ""
                ' Example with width 40 and a 95-character line: the first 40 characters start the
                ' result, then the loop appends 40 more and finally the remaining 15, each after a
                ' CRLF, giving lines of 40, 40 and 15.
                If TxtImprimir.Length > Qtd Then
                    Dim txCortada = TxtImprimir
                    Dim pedacos = TxtImprimir.Substring(0, Qtd)
                    txCortada = TxtImprimir.Remove(0, Qtd)
                    guardar_Quebra_linha = pedacos

                    Dim MostraQuantidade As Integer = 0
                    Do
                        MostraQuantidade = txCortada.Length
                        If MostraQuantidade > 0 Then
                            If MostraQuantidade >= Qtd Then
                                Dim Salvar_desordenada = txCortada.Substring(0, Qtd)
                                txCortada = txCortada.Remove(0, Qtd)
                                guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & Salvar_desordenada
                            Else
                                If txCortada = "" Then
                                Else
                                    guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & txCortada
                                    txCortada = txCortada.Remove(0, MostraQuantidade)
                                End If
                            End If
                        End If
                        MostraQuantidade = txCortada.Length
                    Loop Until MostraQuantidade <= 0

                Else
                    guardar_Quebra_linha = TxtImprimir
                End If


                ' An empty accumulator is treated as nothing collected yet. Blank lines before the
                ' first non-empty line are therefore dropped, while blank lines after it,
                ' including trailing ones, are kept.
                If AjuSoma = "" Then
                    AjuSoma = guardar_Quebra_linha
                Else
                    AjuSoma = AjuSoma & vbCrLf & guardar_Quebra_linha
                End If
                ContarAdcLinha = ContarAdcLinha + 1
            Next
            ' AjuSoma is copied to the result only after every line is processed, so a failure
            ' part way through returns the empty default rather than a partial text.
            salvar = AjuSoma
        Catch ex As Exception

        End Try
        Return salvar
    End Function

    ''' <summary>
    ''' Takes the width as an argument, which may be a number or a numeric string. An empty-string
    ''' limit has no characters and returns the text unchanged before any conversion to Integer. An
    ''' exception inside the Try returns the original text rather than an empty string.
    ''' </summary>
    Function LimitarCaracterPorLinha(ByVal EntradaTexto, ByVal QuantidadeLimite)
        Dim Texto_Padrao As String = EntradaTexto
        Dim Qtd1 = QuantidadeLimite.ToString.Count

        If Qtd1 = 0 Then
            Return Texto_Padrao
        End If

        Dim Qtd As Integer = QuantidadeLimite
        ' With no characters per line nothing would be taken from the text on each pass.
        If Qtd < 1 Then Return Texto_Padrao

        Try

            Dim AjuSoma As String = ""
            Dim SalvaTexto As String = EntradaTexto
            Dim EntradaTextotextoSeparar As String()
            EntradaTextotextoSeparar = SalvaTexto.Split(Chr(13))
            Dim ContarAdcLinha As Integer = 0
            For Each entrada1 As String In EntradaTextotextoSeparar
                entrada1 = entrada1.Replace(vbCr, "")
                entrada1 = entrada1.Replace(vbLf, "")
                Dim TxtImprimir = entrada1
                Dim guardar_Quebra_linha As String = ""
                ' Only a length strictly greater than Qtd is cut. With limit 10, a 10-character
                ' line stays one line and an 11-character line becomes 10 plus 1.
                If TxtImprimir.Length > Qtd Then
                    Dim txCortada = TxtImprimir
                    Dim pedacos = TxtImprimir.Substring(0, Qtd)
                    txCortada = TxtImprimir.Remove(0, Qtd)
                    guardar_Quebra_linha = pedacos

                    Dim MostraQuantidade As Integer = 0
                    Do
                        MostraQuantidade = txCortada.Length
                        ' Each pass takes a full chunk while at least Qtd characters remain, then
                        ' appends the shorter tail in one step and empties txCortada, which ends
                        ' the loop.
                        If MostraQuantidade > 0 Then
                            If MostraQuantidade >= Qtd Then
                                Dim Salvar_desordenada = txCortada.Substring(0, Qtd)
                                txCortada = txCortada.Remove(0, Qtd)
                                guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & Salvar_desordenada
                            Else
                                If txCortada = "" Then
                                Else
                                    guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & txCortada
                                    txCortada = txCortada.Remove(0, MostraQuantidade)
                                End If
                            End If
                        End If
                        MostraQuantidade = txCortada.Length
                    Loop Until MostraQuantidade <= 0

                Else
                    guardar_Quebra_linha = TxtImprimir
                End If


                If AjuSoma = "" Then
                    AjuSoma = guardar_Quebra_linha
                Else
                    AjuSoma = AjuSoma & vbCrLf & guardar_Quebra_linha
                End If
                ContarAdcLinha = ContarAdcLinha + 1
            Next
            Texto_Padrao = AjuSoma
        Catch ex As Exception

        End Try
        Return Texto_Padrao
    End Function
    ''' <summary>
    ''' Same wrapping as LimitarCaracterPorLinha, except that both the breaks inside a cut line and
    ''' the breaks between input lines are a bare CR rather than CRLF, so the output contains no LF
    ''' characters.
    ''' </summary>
    Function LimitarCaracterPorLinha_NFE(ByVal EntradaTexto, ByVal QuantidadeLimite)
        Dim Texto_Padrao As String = EntradaTexto

        Dim Qtd1 = QuantidadeLimite.ToString.Count
        If Qtd1 = 0 Then
            Return Texto_Padrao
        End If

        Dim Qtd As Integer = QuantidadeLimite
        ' With no characters per line nothing would be taken from the text on each pass.
        If Qtd < 1 Then Return Texto_Padrao

        Try

            Dim AjuSoma As String = ""
            Dim SalvaTexto As String = EntradaTexto
            Dim EntradaTextotextoSeparar As String()
            ' Input is still split on CR, so text already wrapped by this function can be passed
            ' in again, and it comes back unchanged when no piece exceeds the limit.
            EntradaTextotextoSeparar = SalvaTexto.Split(Chr(13))
            Dim ContarAdcLinha As Integer = 0
            For Each entrada1 As String In EntradaTextotextoSeparar
                entrada1 = entrada1.Replace(vbCr, "")
                entrada1 = entrada1.Replace(vbLf, "")
                Dim TxtImprimir = entrada1

                Dim guardar_Quebra_linha As String = ""
                If TxtImprimir.Length > Qtd Then
                    Dim txCortada = TxtImprimir
                    Dim pedacos = TxtImprimir.Substring(0, Qtd)
                    txCortada = TxtImprimir.Remove(0, Qtd)
                    guardar_Quebra_linha = pedacos

                    Dim MostraQuantidade As Integer = 0
                    Do
                        MostraQuantidade = txCortada.Length
                        If MostraQuantidade > 0 Then
                            If MostraQuantidade >= Qtd Then
                                Dim Salvar_desordenada = txCortada.Substring(0, Qtd)
                                txCortada = txCortada.Remove(0, Qtd)
                                guardar_Quebra_linha = guardar_Quebra_linha & vbCr & Salvar_desordenada
                            Else
                                If txCortada = "" Then
                                Else
                                    guardar_Quebra_linha = guardar_Quebra_linha & vbCr & txCortada
                                    txCortada = txCortada.Remove(0, MostraQuantidade)
                                End If
                            End If
                        End If
                        MostraQuantidade = txCortada.Length
                    Loop Until MostraQuantidade <= 0

                Else
                    guardar_Quebra_linha = TxtImprimir
                End If


                If AjuSoma = "" Then
                    AjuSoma = guardar_Quebra_linha
                Else
                    AjuSoma = AjuSoma & vbCr & guardar_Quebra_linha
                End If
                ContarAdcLinha = ContarAdcLinha + 1
            Next
            Texto_Padrao = AjuSoma

        Catch ex As Exception

        End Try
        Return Texto_Padrao
    End Function


    ''' <summary>
    ''' Uses the same fixed width of 40 and CRLF joins as LimitarQuararentaLetraLinha, so both
    ''' return the same output for the same input, including the empty string on error.
    ''' </summary>
    Function LimitarQuararentaLetraLinhaAutomatico(ByVal EntradaTexto)
        Dim salvar As String = ""
        Dim Qtd As Integer = 40
        Try

            Dim AjuSoma As String = ""
            Dim SalvaTexto As String = EntradaTexto
            Dim EntradaTextotextoSeparar As String()
            EntradaTextotextoSeparar = SalvaTexto.Split(Chr(13))
            Dim ContarAdcLinha As Integer = 0
            For Each entrada1 As String In EntradaTextotextoSeparar
                entrada1 = entrada1.Replace(vbCr, "")
                entrada1 = entrada1.Replace(vbLf, "")
                Dim TxtImprimir = entrada1
                Dim guardar_Quebra_linha As String = ""
                If TxtImprimir.Length > Qtd Then
                    Dim txCortada = TxtImprimir
                    Dim pedacos = TxtImprimir.Substring(0, Qtd)
                    txCortada = TxtImprimir.Remove(0, Qtd)
                    guardar_Quebra_linha = pedacos

                    Dim MostraQuantidade As Integer = 0
                    Do
                        MostraQuantidade = txCortada.Length
                        If MostraQuantidade > 0 Then
                            If MostraQuantidade >= Qtd Then
                                Dim Salvar_desordenada = txCortada.Substring(0, Qtd)
                                txCortada = txCortada.Remove(0, Qtd)
                                guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & Salvar_desordenada


                            Else
                                If txCortada = "" Then
                                Else
                                    guardar_Quebra_linha = guardar_Quebra_linha & vbCrLf & txCortada
                                    txCortada = txCortada.Remove(0, MostraQuantidade)
                                End If
                            End If
                        End If
                        MostraQuantidade = txCortada.Length
                    Loop Until MostraQuantidade <= 0

                Else
                    guardar_Quebra_linha = TxtImprimir
                End If


                If AjuSoma = "" Then
                    AjuSoma = guardar_Quebra_linha
                Else
                    AjuSoma = AjuSoma & vbCrLf & guardar_Quebra_linha
                End If
                ContarAdcLinha = ContarAdcLinha + 1
            Next
            salvar = AjuSoma
        Catch ex As Exception

        End Try
        Return salvar
    End Function

#End Region

End Module
