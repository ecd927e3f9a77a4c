' Draws one line of the product section of a receipt onto a print page, choosing the layout from
' the start of the line. The cases are a "---" separator, the exact title "PRODUTOS:", the
' three-character prefixes "PQ-", "PC-", "PD-", "PO-" and "PV-", and plain text for anything else.
' ImprimirProdutosLinha and ImprimirProdutosLinhaDelivery apply identical rules. Both share the
' form's vertical cursor Linha_, which every branch advances after drawing, so lines must be
' passed in print order within one PrintPage event. Sizes, bold flags, paper width and column
' counts are read from form fields on each call. Failures fall back to plain text or set Erro.
Option Strict Off
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws Linhatexto at the current Linha_ and moves Linha_ down by the height used, usually the
    ''' font height plus 2. For example, a 15-unit-high font moves the cursor 17 units.
    ''' </summary>
    Private Sub ImprimirProdutosLinha(e As PrintPageEventArgs, Linhatexto As String)
        Dim total As Decimal = 0.0
        Dim total_desconto As Decimal = 0.0
        Dim somar_total As Decimal = 0.0
        Dim contAdicional As Int16 = 0

        Try
            Dim QuantColuna As Integer = QuantidadeColuna_ - 3

            Try
                ' And evaluates both sides, so a line shorter than three characters still runs
                ' Substring, which throws. That line then reaches the inner Catch and is printed
                ' with FonteImpressaoLinha. The later ElseIf tests rely on this as well, because
                ' they call Substring(0, 3) without checking the length.
                If (((Linhatexto.Length >= 3) And (Linhatexto.Substring(0, 3) = "---"))) Then

                    ' With ComandoCorte_ set to "s", the separator is a row of dash characters in
                    ' FonteRodape, starting at x = 5. Otherwise a pen line runs from
                    ' PrimeiraColuna_ to Bobina, and the cursor moves a fixed 5 units instead of a
                    ' font height.
                    If ComandoCorte_ = "s" Then
                        Dim LinhaLoja1 As String = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaLoja1, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += FonteRodape.Height + 2
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf Linhatexto = "PRODUTOS:" Then
                    Dim FonteCabecalho As Font

                    ' The font is rebuilt from TamanhoCabecalho_: bold only when NegCabecalho_ is
                    ' exactly "s", regular for any other value.
                    FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegCabecalho_ = "s" Then
                        FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim TituloPagina As String = Linhatexto
                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Center
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    ' The layout box is 90% of LarguraPapel_ wide. For example, a width of 280
                    ' gives a box 252 units wide. The box also takes the page's full height, so a
                    ' long title can wrap downward within it.
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    Dim TotalCaracterescabecalho As Integer = TituloPagina.Length
                    ' The offset is the column count minus the title length minus PrimeiraColuna_.
                    ' With 40 columns, the 9-character title and PrimeiraColuna_ = 5, this gives
                    ' 26. X then becomes twice PageBounds.X minus 26, so with PageBounds.X = 0 the
                    ' centred box starts at -26 and its centre is 100.
                    TotalCaracterescabecalho = QuantidadeColuna_ - TotalCaracterescabecalho - PrimeiraColuna_
                    myRect.X += myRect.X - TotalCaracterescabecalho

                    myRect.Y += Linha_
                    e.Graphics.DrawString(TituloPagina, FonteCabecalho, myBrush, myRect, AlinharString)


                    ' The cursor moves before the separator is drawn, so the rule sits under the
                    ' title rather than across it.
                    Linha_ += FonteCabecalho.Height + 2

                    ' The title is always followed by a separator, using the same ComandoCorte_
                    ' choice as a "---" line.
                    If ComandoCorte_ = "s" Then
                        Dim LinhaLoja As String = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaLoja, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += FonteRodape.Height + 2
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf Linhatexto.Substring(0, 3) = "PQ-" Then
                    ' Remove(0, 3) drops only the prefix. Any spaces after it are kept and
                    ' printed.
                    Dim caracter As String = Linhatexto.Remove(0, 3)

                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)

                    If NegDescProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If


                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Near
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    ' X becomes twice PageBounds.X plus PrimeiraColuna_. For example, 0 and 5 give
                    ' 5, so the text starts at the first column inside the 90%-wide box.
                    myRect.X += myRect.X + PrimeiraColuna_

                    myRect.Y += Linha_
                    e.Graphics.DrawString(caracter, FonteItem, myBrush, myRect, AlinharString)

                    ' contAdicional is local and restarts at zero on every call, so it never
                    ' counts across lines.
                    contAdicional += 1
                    Linha_ += FonteItem.Height + 2
                ElseIf Linhatexto.Substring(0, 3) = "PC-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim FonteItem As Font
                    ' "PC-" lines use their own size and bold settings, TamCodProduto_ and
                    ' NegCodProduto_, and are drawn left-aligned at the same X as "PQ-" lines.
                    FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegCodProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Near
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    myRect.X += myRect.X + PrimeiraColuna_

                    myRect.Y += Linha_
                    e.Graphics.DrawString(caracter, FonteItem, myBrush, myRect, AlinharString)

                    Linha_ += FonteItem.Height + 2
                ElseIf Linhatexto.Substring(0, 3) = "PD-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim maisduaslinhas As Integer = 0
                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegDescProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                        maisduaslinhas += 1
                    Else
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If
                    ' The columns kept free for wrapping depend only on the font size, with CInt
                    ' rounding the result. For example, TamDescProduto_ = 10 gives 3, so the text
                    ' is limited to QuantidadeColuna_ - 3 = 37 columns when there are 40.
                    maisduaslinhas = CInt(TamDescProduto_ / 3)
                    Dim NovoTexto As String = LimitarQuararentaLetraLinha(caracter, QuantidadeColuna_ - maisduaslinhas)
                    ' The result of LimitarQuararentaLetraLinha is cut at line breaks, and each
                    ' piece is drawn as its own row. This lets one "PD-" entry take several rows.
                    Dim Arraystring() As String = NovoTexto.Split(vbNewLine)
                    Dim contString As Integer = 0
                    For Each LinhaArray In Arraystring
                        Dim Linha As String = LinhaArray

                        ' Pieces after the first have line feeds removed, so a line feed left over
                        ' by the split does not add a blank row or an odd glyph.
                        If contString > 0 Then
                            Linha = LinhaArray.Replace(vbLf, "")
                        End If

                        ' Drawing at a point rather than inside a rectangle means GDI+ does no
                        ' wrapping. Line length depends entirely on the text prepared above.
                        e.Graphics.DrawString(Linha, FonteItem, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                        Linha_ += FonteItem.Height + 2
                        contString += 1
                    Next

                ElseIf Linhatexto.Substring(0, 3) = "PO-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim maisduaslinhas As Integer = 0
                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegObsProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Bold, GraphicsUnit.Point)
                        maisduaslinhas += 1
                    Else
                        FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If
                    ' Bold observations reserve one extra column on top of the size-based share,
                    ' rounded up. For example, TamObsProduto_ = 8 in bold gives 1 + Ceiling(2.67)
                    ' = 4, so 36 of 40 columns. The same size without bold gives 3, so 37 columns.
                    maisduaslinhas = CInt(maisduaslinhas + Math.Ceiling(TamObsProduto_ / 3))
                    Dim NovoTexto As String = LimitarQuararentaLetraLinha(caracter, QuantidadeColuna_ - maisduaslinhas)
                    Dim Arraystring() As String = NovoTexto.Split(vbNewLine)
                    Dim contString As Integer = 0
                    For Each LinhaArray In Arraystring
                        Dim Linha As String = LinhaArray

                        If contString > 0 Then
                            Linha = LinhaArray.Replace(vbLf, "")
                        End If

                        e.Graphics.DrawString(Linha, FonteItem, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                        Linha_ += FonteItem.Height + 2

                        contString += 1

                    Next
                ElseIf Linhatexto.Substring(0, 3) = "PV-" Then
                    ' All spaces are removed before splitting on "/". For example, "PV-2 / 5,00 /
                    ' 10,00" becomes "2/5,00/10,00", which prints as "2  X  5,00   10,00". With
                    ' fewer than two slashes, index 2 or 1 is out of range, so the line goes to
                    ' the inner Catch and prints raw. Any parts after the third are ignored.
                    Dim caracter As String = Linhatexto.Remove(0, 3).Replace(" ", "")
                    Dim Qtd As String = caracter.Split("/")(0)
                    Dim vlrUn As String = caracter.Split("/")(1)
                    Dim vlrTotal As String = caracter.Split("/")(2)

                    Dim quant As String = Qtd & "  X  " & vlrUn & "   " & vlrTotal

                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegVlrProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim AlinharString As New StringFormat
                    ' Far alignment right-justifies the value text against the right edge of the
                    ' 90%-wide box. For example, with LarguraPapel_ = 280 and PageBounds.X = 0,
                    ' the text ends at 252.
                    AlinharString.Alignment = StringAlignment.Far
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    ' Only PageBounds.X is added, with no first-column indent, because the text is
                    ' anchored to the right edge.
                    myRect.X += myRect.X

                    myRect.Y += Linha_
                    e.Graphics.DrawString(quant, FonteItem, myBrush, myRect, AlinharString)

                    Linha_ += FonteItem.Height + 2
                Else
                    ' Any other text is drawn as-is, left-aligned at PrimeiraColuna_ in
                    ' FonteImpressaoLinha.
                    e.Graphics.DrawString(Linhatexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                    Linha_ += FonteImpressaoLinha.Height + 2
                End If
            Catch ex As Exception
                ' This fallback catches any failure in the branches above, such as a short line, a
                ' malformed "PV-" line or an error from the wrapping helper. The whole original
                ' line is printed plainly so the receipt still shows it, and Linha_ still
                ' advances.
                e.Graphics.DrawString(Linhatexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += FonteImpressaoLinha.Height + 2
            End Try

        Catch ex As Exception
            ' This is reached only when something outside the inner handler fails, such as the
            ' fallback draw itself. Nothing more is drawn for the line, Linha_ may not have moved,
            ' and only the message in Erro records the failure.
            Erro = "Erro ao imprimir os produtos"
        End Try

    End Sub

    '-----------------------------------------IMPRESSÃO DELIVERY------------------------------------------------
    Private Sub ImprimirProdutosLinhaDelivery(e As PrintPageEventArgs, Linhatexto As String)
        ' The routine follows ImprimirProdutosLinha branch for branch: the same prefixes, fonts,
        ' box sizes and cursor steps. A change to one layout therefore has to be repeated here to
        ' keep both outputs the same.
        Dim total As Decimal = 0.0
        Dim total_desconto As Decimal = 0.0
        Dim somar_total As Decimal = 0.0
        Dim contAdicional As Int16 = 0

        Try
            Dim QuantColuna As Integer = QuantidadeColuna_ - 3

            Try
                ' As in the first routine, a line under three characters throws here and ends up
                ' drawn by the inner Catch, because And does not short-circuit.
                If (((Linhatexto.Length >= 3) And (Linhatexto.Substring(0, 3) = "---"))) Then

                    If ComandoCorte_ = "s" Then
                        Dim LinhaLoja1 As String = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaLoja1, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += FonteRodape.Height + 2
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf Linhatexto = "PRODUTOS:" Then
                    Dim FonteCabecalho As Font

                    FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegCabecalho_ = "s" Then
                        FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteCabecalho = New Font("Arial", TamanhoCabecalho_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim TituloPagina As String = Linhatexto
                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Center
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    Dim TotalCaracterescabecalho As Integer = TituloPagina.Length
                    ' The title box is shifted left by QuantidadeColuna_ - 9 - PrimeiraColuna_.
                    ' For example, 40 columns and a first column of 5 give a shift of 26 before
                    ' centring.
                    TotalCaracterescabecalho = QuantidadeColuna_ - TotalCaracterescabecalho - PrimeiraColuna_
                    myRect.X += myRect.X - TotalCaracterescabecalho

                    myRect.Y += Linha_
                    e.Graphics.DrawString(TituloPagina, FonteCabecalho, myBrush, myRect, AlinharString)


                    Linha_ += FonteCabecalho.Height + 2

                    If ComandoCorte_ = "s" Then
                        Dim LinhaLoja As String = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaLoja, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += FonteRodape.Height + 2
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf Linhatexto.Substring(0, 3) = "PQ-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)

                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)

                    If NegDescProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If


                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Near
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    myRect.X += myRect.X + PrimeiraColuna_

                    myRect.Y += Linha_
                    e.Graphics.DrawString(caracter, FonteItem, myBrush, myRect, AlinharString)

                    contAdicional += 1
                    Linha_ += FonteItem.Height + 2
                ElseIf Linhatexto.Substring(0, 3) = "PC-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegCodProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamCodProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Near
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    myRect.X += myRect.X + PrimeiraColuna_

                    myRect.Y += Linha_
                    e.Graphics.DrawString(caracter, FonteItem, myBrush, myRect, AlinharString)

                    Linha_ += FonteItem.Height + 2
                ElseIf Linhatexto.Substring(0, 3) = "PD-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim maisduaslinhas As Integer = 0
                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegDescProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Bold, GraphicsUnit.Point)
                        maisduaslinhas += 1
                    Else
                        FonteItem = New Font("Arial", TamDescProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If
                    ' The wrap limit is QuantidadeColuna_ minus CInt(TamDescProduto_ / 3). For
                    ' example, size 12 takes 4 columns away.
                    maisduaslinhas = CInt(TamDescProduto_ / 3)
                    Dim NovoTexto As String = LimitarQuararentaLetraLinha(caracter, QuantidadeColuna_ - maisduaslinhas)
                    Dim Arraystring() As String = NovoTexto.Split(vbNewLine)
                    Dim contString As Integer = 0
                    For Each LinhaArray In Arraystring
                        Dim Linha As String = LinhaArray

                        If contString > 0 Then
                            Linha = LinhaArray.Replace(vbLf, "")
                        End If

                        e.Graphics.DrawString(Linha, FonteItem, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                        Linha_ += FonteItem.Height + 2
                        contString += 1
                    Next

                ElseIf Linhatexto.Substring(0, 3) = "PO-" Then
                    Dim caracter As String = Linhatexto.Remove(0, 3)
                    Dim maisduaslinhas As Integer = 0
                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegObsProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Bold, GraphicsUnit.Point)
                        maisduaslinhas += 1
                    Else
                        FonteItem = New Font("Arial", TamObsProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If
                    ' The observation limit also subtracts one more column when NegObsProduto_ is
                    ' "s". For example, size 9 in bold gives 1 + 3 = 4.
                    maisduaslinhas = CInt(maisduaslinhas + Math.Ceiling(TamObsProduto_ / 3))
                    Dim NovoTexto As String = LimitarQuararentaLetraLinha(caracter, QuantidadeColuna_ - maisduaslinhas)
                    Dim Arraystring() As String = NovoTexto.Split(vbNewLine)
                    Dim contString As Integer = 0
                    For Each LinhaArray In Arraystring
                        Dim Linha As String = LinhaArray

                        If contString > 0 Then
                            Linha = LinhaArray.Replace(vbLf, "")
                        End If

                        e.Graphics.DrawString(Linha, FonteItem, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                        Linha_ += FonteItem.Height + 2

                        contString += 1

                    Next
                ElseIf Linhatexto.Substring(0, 3) = "PV-" Then
                    ' The text after "PV-" must contain quantity, unit value and total separated
                    ' by "/". Spaces anywhere in it are removed before formatting.
                    Dim caracter As String = Linhatexto.Remove(0, 3).Replace(" ", "")
                    Dim Qtd As String = caracter.Split("/")(0)
                    Dim vlrUn As String = caracter.Split("/")(1)
                    Dim vlrTotal As String = caracter.Split("/")(2)

                    Dim quant As String = Qtd & "  X  " & vlrUn & "   " & vlrTotal

                    Dim FonteItem As Font
                    FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    If NegVlrProduto_ = "s" Then
                        FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Bold, GraphicsUnit.Point)
                    Else
                        FonteItem = New Font("Arial", TamVlrProduto_, FontStyle.Regular, GraphicsUnit.Point)
                    End If

                    Dim AlinharString As New StringFormat
                    AlinharString.Alignment = StringAlignment.Far
                    Dim myBrush As New SolidBrush(System.Drawing.Color.Black)
                    Dim myRect As New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                    myRect.X += myRect.X

                    myRect.Y += Linha_
                    e.Graphics.DrawString(quant, FonteItem, myBrush, myRect, AlinharString)

                    Linha_ += FonteItem.Height + 2
                Else
                    e.Graphics.DrawString(Linhatexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                    Linha_ += FonteImpressaoLinha.Height + 2
                End If
            Catch ex As Exception
                ' This plain-text fallback keeps a line that failed to lay out in the output, and
                ' still moves the shared cursor down.
                e.Graphics.DrawString(Linhatexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += FonteImpressaoLinha.Height + 2
            End Try

        Catch ex As Exception
            ' As in the first routine, the error text is stored in Erro for the caller, and the
            ' method returns without rethrowing.
            Erro = "Erro ao imprimir os produtos"
        End Try

    End Sub

End Class
