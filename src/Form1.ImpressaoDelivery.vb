' Prints the delivery slip from the Delivery tab. ImpressaoDeliveryWindows copies the tab's layout
' fields into the form's shared fields, sets a narrow custom paper, stores the slip text in _texto
' and calls Print, which raises PrintDelivery_PrintPage. That handler walks the text line by line.
' Marker lines such as "cabecalho:" or "produtos:" switch TipoImpressao and the fonts, and the
' lines that follow go to that section's drawing helper, with Linha_ as the running vertical
' position. The test button prints a slip this way and, when asked, then sends a cut command to
' the printer's \\machine\printer path.
Imports System.Drawing.Imaging
Imports Vip.Printer


Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    'Exigido pelo Windows Form Designer

#Region "IMPRESSÃO CUPOM"



#Region "IMPRESSÃO ENTREGA"
    ''' <summary>
    ''' Draws the whole slip on one page. The section state in TipoImpressao is not reset here, so
    ''' lines before the first marker take the section that ImpressaoDeliveryWindows set, which is
    ''' the header.
    ''' </summary>
    Private Sub PrintDelivery_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDelivery.PrintPage
        Try


            ' Linha_ is the y position that each drawn line advances. Starting at 5 leaves a small
            ' top margin.
            Linha_ = 5
            LinhaAtual = 0
            ' ind counts the footer lines drawn, so the cut spacing is added once before the first
            ' of them and once after the loop.
            Dim ind As Integer = 0

            IniciarFontes()

            Dim numeroDaLinha As String = ""
            Dim encontrouCodigoBarras As Integer = 0

            For Each linha In _texto.Split(vbCrLf)

                Try

                    ' Any line feed left by the split is removed. linha_aux also drops every space
                    ' so that markers still match, e.g. " produtos : " becomes "produtos:". The
                    ' comparison stays case-sensitive.
                    Dim linha_sem_per_excl = linha.Replace(vbLf, "")
                    Dim linha_aux = linha_sem_per_excl.Replace(" ", "")

                    ' A marker sets the section and its fonts, and they hold until the next
                    ' marker. The Neg*_ flags equal to "s" mean bold.
                    If (linha_aux = "cabecalho:") Then
                        TipoImpressao = "cabecalho:"
                        TamanhoFonte = TamanhoCabecalho_

                        If NegCabecalho_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)

                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If

                    ElseIf (linha_aux = "DadosdoCliente:") Then
                        TipoImpressao = "DadosdoCliente:"
                        TamanhoFonte = TamanhoCabecalho_

                        If NegDescProduto_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)

                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If

                    ElseIf (linha_aux = "produtos:") Then
                        TipoImpressao = "produtos:"
                        TamanhoFonte = TamDescProduto_

                        If NegDescProduto_ = "s" Then
                            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte, FontStyle.Bold)

                        Else
                            FonteImpressao = New Font("Arial", TamanhoFonte)
                            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                        End If

                    ElseIf (linha_aux = "valorestotais:") Then
                        ' Only FonteImpressao changes for this section and the next ones, so
                        ' FonteImpressaoLinha keeps the previous section's font.
                        TipoImpressao = "valorestotais:"
                        TamanhoFonte = TamanhoCabecalho_
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)


                    ElseIf (linha_aux = "pagamentos:") Then
                        TipoImpressao = "pagamentos:"
                        TamanhoFonte = TamanhoCabecalho_
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)

                    ElseIf (linha_aux = "tributos:") Then
                        TipoImpressao = "tributos:"
                        ' Sizes fall below the header size. Header 10 gives tributos 9, and
                        ' chaveacesso and rodapé 8. A size reaching zero makes Font throw, and the
                        ' inner catch then skips that marker's line.
                        TamanhoFonte = TamanhoCabecalho_ - 1
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)

                    ElseIf (linha_aux = "chaveacesso:") Then
                        TipoImpressao = "chaveacesso:"
                        TamanhoFonte = TamanhoCabecalho_ - 2
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)

                    ElseIf (linha_aux = "rodapé:") Then
                        TipoImpressao = "rodapé:"
                        TamanhoFonte = TamanhoCabecalho_ - 2
                        FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Regular)
                        FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                    End If

                    ' These four markers are not drawn. The other markers fall through to their
                    ' section's branch.
                    If (linha_aux = "cabecalho:" Or linha_aux = "DadosdoCliente:" Or linha_aux = "tributos:" Or linha_aux = "rodapé:") Then

                    Else
                        If TipoImpressao = "logo" Then

                        ElseIf TipoImpressao = "cabecalho:" Then
                            Call ImprimirCabecalhoLinhaDelivery(e, linha_sem_per_excl)
                        ElseIf TipoImpressao = "DadosdoCliente:" Then
                            Call ImprimirDadosClienteDelivery(e, linha_sem_per_excl)


                        ElseIf TipoImpressao = "produtos:" Then

                            'campos obrigatórios ficarem em 'CAIXA ALTA'
                            If (linha_aux = "produtos:") Then
                                linha_sem_per_excl = linha_sem_per_excl.ToUpper()
                            End If
                            Call ImprimirProdutosLinhaDelivery(e, linha_sem_per_excl)


                        ElseIf TipoImpressao = "valorestotais:" Then
                            ' The totals lines, not their marker, are drawn as the header lines are.
                            If linha_aux <> "valorestotais:" Then Call ImprimirCabecalhoLinhaDelivery(e, linha_sem_per_excl)
                        ElseIf TipoImpressao = "pagamentos:" Then
                        ElseIf TipoImpressao = "tributos:" Then
                        ElseIf TipoImpressao = "chaveacesso:" Then
                        ElseIf TipoImpressao = "rodapé:" Then
                            ' Before the first footer line, and only when the cut command is on, a
                            ' blank string moves Linha_ down one footer-font height to leave a
                            ' gap.
                            If ind = 0 Then
                                If ComandoCorte_Delivery = "s" Then
                                    Dim SaltoLinha As String = "  "
                                    e.Graphics.DrawString(SaltoLinha, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat())
                                    Linha_ += FonteRodape.Height
                                End If
                            End If
                            ind += 1
                            Call ImprimirRodapeLinhaDelivery(e, linha_sem_per_excl)

                        End If
                    End If
                Catch ex As Exception

                End Try
            Next

            ' After at least one footer line, two more footer-font heights of blank space are
            ' added when the cut command is on.
            If ind > 0 Then
                If ComandoCorte_Delivery = "s" Then
                    Dim SaltoLinha As String = "  "
                    e.Graphics.DrawString(SaltoLinha, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat())
                    Linha_ += FonteRodape.Height

                    e.Graphics.DrawString(SaltoLinha, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat())
                    Linha_ += FonteRodape.Height
                End If
            End If

            ' The paper is set 90000 hundredths of an inch tall, so a single page holds the whole
            ' slip.
            e.HasMorePages = False
        Catch ex As Exception
            MsgBox("Erro ao Imprimir: " & ex.ToString)
        End Try
    End Sub
    Private Sub btnSalvarDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvarDelivery.Click
        Try


        Catch ex As Exception

        End Try

    End Sub
    Private Sub btnPDFDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFDelivery.Click
        Try


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a delivery slip, text in the markers that PrintDelivery_PrintPage reads, on the
    ''' Windows printer named, with the layout of the Delivery tab's fields. Errors are left to
    ''' the caller.
    ''' </summary>
    Public Sub ImpressaoDeliveryWindows(ByVal impressora As String, ByVal texto As String)
        ' Non-numeric text throws here, and nothing is printed. Fractional values are rounded
        ' down. These are the layout fields that the slip's drawing (PrintDelivery_PrintPage and
        ' its helpers) reads.
        PrimeiraColuna_ = Int(txtPrimeiraColDelivery.Text)
        TamanhoCabecalho_ = Int(txtTamanhFonteDelivery.Text)
        LarguraImpressao_ = Int(txtLarguraDelivery.Text)
        QuantidadeColuna_ = Int(txtQtdColunaDelivery.Text)

        ' Product sizes are two points under the header size, e.g. 10 gives 8. Only
        ' TamDescProduto_ is read by the page handler here.
        TamCodProduto_ = TamanhoCabecalho_ - 2
        TamDescProduto_ = TamanhoCabecalho_ - 2
        TamObsProduto_ = TamanhoCabecalho_ - 2
        TamVlrProduto_ = TamanhoCabecalho_ - 2

        ' Only "s" turns bold on in the page handler's checks, and an empty value leaves the text
        ' regular.
        NegCabecalho_ = "s"
        NegCodProduto_ = ""
        NegDescProduto_ = "s"
        NegObsProduto_ = ""
        NegVlrProduto_ = "s"
        PrintDialog1.Document = PrintDocument1
        TamanhoFonte = TamanhoCabecalho_
        FonteImpressaoDelivery = New Font("Arial", TamanhoFonte, FontStyle.Bold)
        FonteImpressaoLinhaDelivery = New Font("Arial", TamanhoFonte)

        ' This is the section used for text that comes before any marker.
        TipoImpressao = "cabecalho:"

        ' PrintDelivery_PrintPage splits this text.
        _texto = texto

        Dim pDoc As New System.Drawing.Printing.PrintDocument
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        Dim pControll As New System.Drawing.Printing.StandardPrintController
        CanetaDaImpressora = New Pen(Color.Black, 1)

        ' Example: width 80 gives 70, Bobina = Round(70 * 3.77) = 264 and
        ' LarguraPapel_ = 284.
        LarguraImpressao_ = LarguraImpressao_ - 10
        Bobina = Math.Round(LarguraImpressao_ * 3.77, 0)
        LarguraPapel_ = Bobina + 20

        ' PaperSize takes hundredths of an inch, so the width is LarguraPapel_ and the height is
        ' 900 inches.
        Dim customPaperSize As New System.Drawing.Printing.PaperSize("personal", LarguraPapel_, 90000)

        PrintDelivery.DefaultPageSettings.PaperSize = customPaperSize


        PrintDelivery.PrintController = pControll
        PrintDelivery.PrinterSettings.PrinterName = impressora
        ' Print raises PrintDelivery_PrintPage, which draws with the fields set above.
        PrintDelivery.Print()
    End Sub

    Private Sub btnTexteDelivery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTexteDelivery.Click
        Try
            IniciarFontesDelivery()

            ' With preview checked, nothing is printed and no cut is sent.
            If cbxVisualizar_Delivery.Checked = True Then

            Else


                TesteImpressaoDelivery()


                ' With no printer selected SelectedItem is Nothing, this throws and the outer
                ' catch reports it before anything prints. The cut command below is sent only
                ' after the slip has printed, so it follows the slip.
                ImpressaoDeliveryWindows(cbxImpressoraDelivery.SelectedItem.ToString, Texto_ImpressaoDelivery)

                If cbxCorteDelivery.Checked = True Then

                    If cbxModeloDelivery.Text <> "" Then

                        ' For example, nomePc "CAIXA" and printer "Termica" give
                        ' "\\CAIXA\Termica".
                        Dim impressora = "\\" & nomePc & "\" & cbxImpressoraDelivery.Text
                        Dim modelo As String = cbxModeloDelivery.Text
                        Dim corte As Integer = 3
                        ' Text that is not numeric leaves the default of 3. Numeric text is
                        ' converted with rounding, so "2.6" gives 3.
                        If IsNumeric(txtSaltoDelivery.Text) Then
                            corte = txtSaltoDelivery.Text
                        End If
                        ' The jump count is not passed to the cut call. It is only stored in the
                        ' settings, together with the printer path.
                        My.Settings.SaltosImpressaoPedidos = corte
                        My.Settings.ImpressoraGrupo = impressora

                        CorteDeImpressoes.CorteDeImpressaoEntrega(modelo, impressora)

                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox("erro; " & ex.ToString)

        End Try
    End Sub

#End Region

#End Region

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally, so the base form is disposed even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
