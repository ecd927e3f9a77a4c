' Prints sample and real tickets on Windows printers through the form's single PrintDocument1, and
' wraps ticket text to a fixed column width. Every print path first fills the ticket text
' (TesteImpressao for tests, a parameter for ImpressaoNovaWindows). It then copies the layout
' values into form fields, sets the fonts, TipoImpressao and _texto, and builds a custom paper
' size from the print width. Only after that does it print, to the chosen printer, to a maximised
' preview, or to a PDF file. When cutting is requested, the direct printer paths then store the
' jump count and a UNC printer path in My.Settings and call
' CorteDeImpressoes.CorteDeImpressaoEntrega. Printer choices are persisted through My.Settings as
' soon as they are made.
Imports System
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Image

Imports Vip.Printer


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits the text on line breaks, cuts each source line into chunks of at most
    ''' QuantidadeColuna characters, and rejoins everything with CR LF. An empty line is only kept
    ''' once output exists, because it is joined only when VariosTexto is already non-empty. For
    ''' example, CR LF, "ABC", CR LF, CR LF, "D" at 38 columns gives the lines "ABC", "" and "D",
    ''' dropping the leading blank.
    ''' </summary>
    Public Function LimitarQuararentaLetraLinha(ByVal EntradaTexto, ByVal QuantidadeColuna)
        ''LIMITA CARACTERES POR COLUNA PARA CUPOM TÉRMICO'''''''''''''
        Dim ResultadoFinal = ""
        ' This conversion sits outside the Try, so a column count that cannot become an Integer
        ' throws to the caller instead of producing an empty result.
        Dim LimiteColunas As Integer = QuantidadeColuna
        Try
            Dim VariosTexto = ""
            Dim TextoOrigem As String = EntradaTexto
            ' Each piece is stripped of CR and LF below, so no output line keeps a stray
            ' line-break character, whichever separator the split actually used.
            Dim Quebrar_Itens As String() = TextoOrigem.Split(vbCrLf)
            Dim Cont As Integer = 0
            For Each item In Quebrar_Itens
                Dim item_ As String = item
                item_ = item_.Replace(vbCr, "")
                item_ = item_.Replace(vbLf, "")
                Dim Item_Original As String = item_

                Dim Montando_Coluna As String = ""
                Dim Modificar_Linha As String = Item_Original
                Dim Texto_Integro As String = Item_Original
                Dim Quantidade As Integer = 0
                ' Each source line is cut into chunks of LimiteColunas characters joined by CR
                ' LF. For example, with 38 columns a 90-character line becomes 38 + 38 + 14.
                If Modificar_Linha.Length >= LimiteColunas Then
                    ' The first chunk goes to Texto_Integro and the rest stays in Modificar_Linha
                    ' for the loop. A line exactly LimiteColunas long leaves Modificar_Linha
                    ' empty, so the loop adds nothing more.
                    Texto_Integro = Item_Original.Substring(0, LimiteColunas)
                    Modificar_Linha = Item_Original.Remove(0, LimiteColunas)
                Else
                    If Modificar_Linha.Length > 0 Then
                        ' A line shorter than the limit is taken whole and the remainder emptied,
                        ' so the Do loop below does no work. An empty line never enters here and
                        ' stays "".
                        Quantidade = Modificar_Linha.Length
                        Texto_Integro = Item_Original
                        Modificar_Linha = Item_Original.Remove(0, Quantidade)
                    End If
                End If

                Montando_Coluna = Texto_Integro
                ' Each pass takes one full chunk from the front, or the final shorter remainder,
                ' so Modificar_Linha shrinks until empty. The checks for an empty Montando_Coluna
                ' keep a leading CR LF off when the first chunk was empty.
                Do
                    Quantidade = Modificar_Linha.Length
                    If Quantidade > 0 Then
                        If Quantidade >= LimiteColunas Then
                            Dim Pedaco_Linha As String = Modificar_Linha.Substring(0, LimiteColunas)
                            Modificar_Linha = Modificar_Linha.Remove(0, LimiteColunas)
                            If Montando_Coluna = "" Then
                                Montando_Coluna = Pedaco_Linha
                            Else
                                Montando_Coluna = Montando_Coluna & vbCrLf & Pedaco_Linha
                            End If
                        Else
                            If Not Modificar_Linha = "" Then
                                If Montando_Coluna = "" Then
                                    Montando_Coluna = Modificar_Linha
                                Else
                                    Montando_Coluna = Montando_Coluna & vbCrLf & Modificar_Linha
                                End If

                                ' Clearing the remainder after the last partial chunk is what
                                ' makes Quantidade zero and ends the loop.
                                Modificar_Linha = Modificar_Linha.Remove(0, Quantidade)
                            End If
                        End If
                    End If

                    ' The exit also tests LimiteColunas <= 0 because zero columns make Substring
                    ' and Remove take nothing, so Modificar_Linha would never shrink. One pass
                    ' then leaves that line as "".
                    Quantidade = Modificar_Linha.Length
                Loop Until Quantidade = 0 Or LimiteColunas <= 0
                If VariosTexto = "" Then
                    VariosTexto = Montando_Coluna
                Else
                    VariosTexto = VariosTexto & vbCrLf & Montando_Coluna
                End If
                Cont = Cont + 1
            Next
            ResultadoFinal = VariosTexto
        Catch ex As Exception

        End Try
        ' Any exception inside the Try, such as a negative column count reaching Substring,
        ' returns the empty string set at the start.
        Return ResultadoFinal

    End Function
    ''' <summary>
    ''' Prints the built-in sample ticket with the layout typed in the text boxes, either into the
    ''' preview or straight to the selected Windows printer. Any error is shown with the full
    ''' exception text.
    ''' </summary>
    Private Sub btntesteImpressao_Click(sender As Object, e As EventArgs) Handles btntesteImpressao.Click
        Try
            '''''FONTES''''''''''''
            IniciarFontes()

            ' The preview path does its own complete setup, so none of the steps below run when it
            ' is chosen.
            If cbxVisualizar.Checked Then
                VisualizarImpressao()
            Else
                ' Only the direct path needs a printer, because the preview never sends anything
                ' to one.
                If impressoraComboBox.Text = "" Then
                    MsgBox("É obrigatorio selecionar uma impressora do windows para realizar o teste")
                    Exit Sub
                End If

                TesteImpressao()

                ' Int() converts the box text. A non-numeric or empty box throws, so the Catch
                ' shows the message and nothing is printed.
                PrimeiraColuna_ = Int(txtPrimeiraColuna.Text)
                TamanhoCabecalho_ = Int(txtTamanhoCabecalho.Text)
                LarguraImpressao_ = Int(txtLarguraImpressao.Text)

                QuantidadeColuna_ = Int(txtQuantidadeColuna.Text)

                TamCodProduto_ = Int(txtTamCodProduto.Text)
                TamDescProduto_ = Int(txtTamDescProduto.Text)
                TamObsProduto_ = Int(txtTamObsProduto.Text)
                TamVlrProduto_ = Int(txtTamVlrProduto.Text)

                ' Bold choices are stored as "s" or "", the same convention ImpressaoNovaWindows
                ' receives from its callers.
                If CheckBoxNegCabecalho.Checked Then
                    NegCabecalho_ = "s"
                Else
                    NegCabecalho_ = ""
                End If

                If CheckBoxNegCodProduto.Checked Then
                    NegCodProduto_ = "s"
                Else
                    NegCodProduto_ = ""
                End If

                If CheckBoxNegDescProduto.Checked Then
                    NegDescProduto_ = "s"
                Else
                    NegDescProduto_ = ""
                End If

                If CheckBoxNegObsProduto.Checked Then
                    NegObsProduto_ = "s"
                Else
                    NegObsProduto_ = ""
                End If

                If CheckBoxNegVlrProduto.Checked Then
                    NegVlrProduto_ = "s"
                Else
                    NegVlrProduto_ = ""
                End If
                PrintDialog1.Document = PrintDocument1

                ' The header size becomes the font size for both fonts. TipoImpressao starts at
                ' "cabecalho:", the same marker that opens the sample text.
                TamanhoFonte = TamanhoCabecalho_
                FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
                TipoImpressao = "cabecalho:"
                ' Print() takes no arguments, so the text, fonts, pen and flags reach the printing
                ' only through form fields, and all of them must be assigned before it.
                _texto = Texto_Impressao
                Dim docpt As New PrintDocument()
                ' StandardPrintController sends the pages without the progress dialog that the
                ' default controller shows.
                Dim pc As PrintController = New StandardPrintController()


                CanetaDaImpressora = New System.Drawing.Pen(Color.Black, 1)

                ''''''''''''primeiro grupo

                LarguraImpressao_ = LarguraImpressao_ - 10
                ' The width typed in millimetres goes through this arithmetic: for example, 80
                ' becomes 70, then 263.9 rounds to 264, and LarguraPapel_ becomes 284. PaperSize
                ' uses hundredths of an inch, so the paper is 2.84 inches wide and 90000 makes it
                ' 900 inches tall.
                Bobina = Math.Round((LarguraImpressao_ * 3.77), 0)
                LarguraPapel_ = Bobina + 20

                Dim customPaper As New PaperSize("personal", LarguraPapel_, 90000)

                PrintDocument1.DefaultPageSettings.PaperSize = customPaper

                PrintDocument1.PrintController = pc
                ' The printer name is applied right before Print(), after the controller and paper
                ' size are in place.
                PrintDocument1.PrinterSettings.PrinterName = impressoraComboBox.SelectedItem.ToString

                PrintDocument1.Print()

                ' The cut step runs only after Print() returns, and only when the auxiliary cut
                ' box is ticked and a group is chosen.
                If cbxCorteAuxiliar.Checked Then
                    If cbxImpressoraGrupo.Text <> "" Then
                        ' With nomePc "PDV01" and printer "Cozinha", the path is
                        ' "\\PDV01\Cozinha".
                        Dim Impressora_User_ = "\\" & nomePc & "\" & impressoraComboBox.Text

                        Dim GrupoCod_ = cbxImpressoraGrupo.Text
                        Dim SaltoCorte_Entrega As Integer = 3
                        ' An empty or non-numeric box keeps the default of 3.
                        If IsNumeric(txtSaltoCorte.Text) Then
                            SaltoCorte_Entrega = txtSaltoCorte.Text
                        End If

                        ' These settings are assigned, not saved, here. They are in place before
                        ' CorteDeImpressaoEntrega is called.
                        My.Settings.SaltosImpressaoPedidos = SaltoCorte_Entrega
                        My.Settings.ImpressoraGrupo = Impressora_User_

                        ' Receives the group text from the combo box and the UNC path built above.
                        CorteDeImpressoes.CorteDeImpressaoEntrega(GrupoCod_, Impressora_User_)
                    End If
                End If

            End If


        Catch ex As Exception
            MsgBox("erro; " & ex.ToString)
        End Try


    End Sub
    ''' <summary>
    ''' Runs the same field setup as the button's direct path, but shows PrintDocument1 in a
    ''' maximised preview. It sets no printer name or print controller, so those keep whatever the
    ''' last print left on the shared document. Errors are swallowed without any message.
    ''' </summary>
    Public Sub VisualizarImpressao()
        Try
            TesteImpressao()

            ' A box that Int() cannot convert ends the method silently, before the preview opens.
            PrimeiraColuna_ = Int(txtPrimeiraColuna.Text)
            TamanhoCabecalho_ = Int(txtTamanhoCabecalho.Text)
            LarguraImpressao_ = Int(txtLarguraImpressao.Text)

            QuantidadeColuna_ = Int(txtQuantidadeColuna.Text)

            TamCodProduto_ = Int(txtTamCodProduto.Text)
            TamDescProduto_ = Int(txtTamDescProduto.Text)
            TamObsProduto_ = Int(txtTamObsProduto.Text)
            TamVlrProduto_ = Int(txtTamVlrProduto.Text)

            If CheckBoxNegCabecalho.Checked Then
                NegCabecalho_ = "s"
            Else
                NegCabecalho_ = ""
            End If

            If CheckBoxNegCodProduto.Checked Then
                NegCodProduto_ = "s"
            Else
                NegCodProduto_ = ""
            End If

            If CheckBoxNegDescProduto.Checked Then
                NegDescProduto_ = "s"
            Else
                NegDescProduto_ = ""
            End If

            If CheckBoxNegObsProduto.Checked Then
                NegObsProduto_ = "s"
            Else
                NegObsProduto_ = ""
            End If

            If CheckBoxNegVlrProduto.Checked Then
                NegVlrProduto_ = "s"
            Else
                NegVlrProduto_ = ""
            End If

            CanetaDaImpressora = New System.Drawing.Pen(Color.Black, 1)

            ''''''''''''primeiro grupo

            LarguraImpressao_ = LarguraImpressao_ - 10
            ' Same width arithmetic as the direct path. The page size is assigned from it before
            ' the preview renders.
            Bobina = Math.Round((LarguraImpressao_ * 3.77), 0)
            LarguraPapel_ = Bobina + 20

            Dim customPaper As New PaperSize("personal", LarguraPapel_, 90000)
            PrintDocument1.DefaultPageSettings.PaperSize = customPaper

            PrintDialog1.Document = PrintDocument1

            TamanhoFonte = TamanhoCabecalho_
            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
            ' Both fonts are rebuilt here, as on the direct path, unlike ImpressaoNovaWindows and
            ' the PDF path, which set only the bold one.
            FonteImpressaoLinha = New Font("Arial", TamanhoFonte)
            TipoImpressao = "cabecalho:"
            _texto = Texto_Impressao


            ''''''''VISUALIZADOR DE IMPRESSAO''''''''''''''''''''''''''''''''


            Using pp As New PrintPreviewDialog
                With pp
                    ' The preview renders PrintDocument1 itself, so the fields set above drive it
                    ' just as they would drive a real print.
                    .Document = PrintDocument1
                    .Text = "ENTREGA"
                    .WindowState = FormWindowState.Maximized
                    ' Zoom 1 is 100 percent. ShowDialog blocks until the window closes, after
                    ' which Using disposes the dialog.
                    .PrintPreviewControl.Zoom = 1
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
                    .ShowDialog()
                End With
            End Using
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Prints a given ticket text without any form input. All 18 parameters are untyped and
    ''' positional, so callers must keep this exact order. It returns True after Print() and the
    ''' optional cut finish, and False for an empty printer or any exception.
    ''' </summary>
    Public Function ImpressaoNovaWindows(ByVal impressoraGrupo, ByVal TextoImpressao, ByVal PrimeiraColuna, ByVal TamanhoCabecalho, ByVal LarguraImpressao, ByVal QuantidadeColuna, ByVal TamCodProduto, ByVal TamDescProduto, ByVal TamObsProduto, ByVal TamVlrProduto, ByVal NegCabecalho, ByVal NegCodProduto, ByVal NegDescProduto, ByVal NegObsProduto, ByVal NegVlrProduto, ByVal SaltoCorte, ByVal ModeloImpressoraCorte, ByVal ComandoCorte)
        'USADO DENTRO DO SISTEMA PARA IMPRIMIR o TEXTO
        Try
            ' An empty printer name returns False before any shared field is changed.
            If impressoraGrupo = "" Then
                Return False
            End If
            ' A blank column count falls back to 38.
            If QuantidadeColuna = "" Then
                QuantidadeColuna = 38
            End If

            ' Values are stored as passed, without the Int() conversion the button paths apply to
            ' text boxes.
            PrimeiraColuna_ = PrimeiraColuna
            TamanhoCabecalho_ = TamanhoCabecalho
            LarguraImpressao_ = LarguraImpressao
            QuantidadeColuna_ = QuantidadeColuna

            TamCodProduto_ = TamCodProduto
            TamDescProduto_ = TamDescProduto
            TamObsProduto_ = TamObsProduto
            TamVlrProduto_ = TamVlrProduto

            NegCabecalho_ = NegCabecalho
            NegCodProduto_ = NegCodProduto
            NegDescProduto_ = NegDescProduto
            NegObsProduto_ = NegObsProduto
            NegVlrProduto_ = NegVlrProduto
            PrintDialog1.Document = PrintDocument1
            TamanhoFonte = TamanhoCabecalho_
            ' Only the bold font is rebuilt here, so FonteImpressaoLinha keeps the value from an
            ' earlier print or preview.
            FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
            TipoImpressao = "cabecalho:"
            _texto = TextoImpressao
            Dim docpt As New PrintDocument()
            Dim pc As PrintController = New StandardPrintController()

            CanetaDaImpressora = New System.Drawing.Pen(Color.Black, 1)


            ' Same width formula as the form paths: LarguraImpressao 80 gives a paper width of 284
            ' hundredths of an inch.
            LarguraImpressao_ = LarguraImpressao_ - 10
            Bobina = Math.Round((LarguraImpressao_ * 3.77), 0)
            LarguraPapel_ = Bobina + 20

            Dim customPaper As New PaperSize("personal", LarguraPapel_, 90000)
            PrintDocument1.DefaultPageSettings.PaperSize = customPaper
            ' ComandoCorte_ is kept in a field before Print(), like the other values printing can
            ' see.
            ComandoCorte_ = ComandoCorte
            PrintDocument1.PrintController = pc
            ' impressoraGrupo serves both as the local printer name here and as the share name in
            ' the UNC path below.
            PrintDocument1.PrinterSettings.PrinterName = impressoraGrupo
            PrintDocument1.Print()

            ' The cut happens only when ComandoCorte is exactly "s" and a model is given.
            ' ModeloImpressoraCorte is what gets passed as the group code.
            If ComandoCorte = "s" Then
                If Not ModeloImpressoraCorte = "" Then
                    Dim Impressora_User_ As String = "\\" & nomePc & "\" & impressoraGrupo

                    Dim GrupoCod_ As String = ModeloImpressoraCorte
                    Dim SaltoCorte_Entrega As Integer = 3
                    If IsNumeric(SaltoCorte) Then
                        SaltoCorte_Entrega = SaltoCorte
                    End If

                    My.Settings.SaltosImpressaoPedidos = SaltoCorte_Entrega
                    My.Settings.ImpressoraGrupo = Impressora_User_

                    CorteDeImpressoes.CorteDeImpressaoEntrega(GrupoCod_, Impressora_User_)
                End If
            End If

            ' True means Print() returned and, if requested, the cut call completed without an
            ' exception.
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Overwrites Texto_Impressao with a fixed sample order. Section markers (cabecalho:,
    ''' produtos:, rodapé:) and two-letter line prefixes (PC-, PQ-, PD-, PO-, PV-) travel inside the
    ''' text itself.
    ''' </summary>
    Private Sub TesteImpressao()
        Try
            ' The text opens with a line break, the "cabecalho:" marker and six empty lines.
            Texto_Impressao = vbCrLf & "cabecalho:" & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf

            Texto_Impressao = Texto_Impressao & "" & "TL-Mesa ou entrega" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            Texto_Impressao = Texto_Impressao & "Data: " & "05/02/2024     Hora: " & "23:25:39" & vbCrLf
            Texto_Impressao = Texto_Impressao & "Pedido Grupo " & "LANCHES" & vbCrLf
            Texto_Impressao = Texto_Impressao & "Numero Venda:   " & "1001131" & vbCrLf
            Texto_Impressao = Texto_Impressao & "Cliente:  " & "Mesa 50 - " & vbCrLf & vbCrLf
            Texto_Impressao = Texto_Impressao & "Atendente: " & "belsaria" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            Texto_Impressao = Texto_Impressao & "produtos:" & vbCrLf

            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "1" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                   1 / 21,00 / 21,00" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "1" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                   1 / 21,00 / 21,00" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "1" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            ' This observation line is 58 characters long, and the one below is longer still. With
            ' the default of 38 columns, both are wider than a single line.
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & "Adicionar: " & "BACON " & "," & "BACON FRITO " & "," & "CALABRESA CUBINHO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                   1 / 27,87 / 27,87" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "1" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & "Adicionar: " & "CALABRESA CUBINHO " & "," & "CHAMPION " & "," & "MOLHO PIMENTA NORMAL" & ", " & "CALABRESA CUBINHO " & "," & "CHAMPION " & "," & "MOLHO PIMENTA NORMAL" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                  1 / 28,88 / 28,88" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "10" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                    " & "10 / 21,00 / 210,00" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''


            ''''produtos'''''''''''''''''
            Texto_Impressao = Texto_Impressao & "" & "PC-Codigo Produto: " & "26" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PQ-Quantidade:   " & "10" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PD-Produto: " & "BURGUER TUDO" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PO-obs:  " & "*" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "PV-                    " & "10 / 21,00 / 210,00" & vbCrLf
            Texto_Impressao = Texto_Impressao & "-----" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            Texto_Impressao = Texto_Impressao & "" & "rodapé:" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "Qtd de produto: " & "24" & vbCrLf
            Texto_Impressao = Texto_Impressao & "" & "p240206012638|i240206012638|b240206012638|f240206012647"
            Texto_Impressao = Texto_Impressao & vbCrLf & vbCrLf & " "

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills Texto_ImpressaoDelivery with a fixed delivery sample: a customer block, a
    ''' pipe-separated column header, two items and a totals block. The extra markers
    ''' DadosdoCliente: and valorestotais: sit in the text like the others.
    ''' </summary>
    Private Sub TesteImpressaoDelivery()
        Try
            Texto_ImpressaoDelivery = vbCrLf & "cabecalho:" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "DadosdoCliente:" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Codigo da Venda: " & "100147029" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Data: " & "19/04/2024" & "Hora: " & "18:58:40" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Cliente: " & "5 - " & "CLIENTE TESTE" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Endereço:   " & "R: DAS FLORES" & vbCrLf

            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Numero: " & "100" & "  Bairro: " & "CENTRO" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Cidade: " & "8921" & "  Estado: " & "SP" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Referencia: " & "PROXIMO A PRACA" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Telefone: " & "1100000000" & "  Celular: " & "1100000000" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Atendente:  " & "belsaria" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "------------------------------------------" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "produtos:" & vbCrLf
            ' Column titles are separated by "|", while the item rows below use " / " between
            ' values.
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "Cod " & "|" & "Descricao " & "|" & "Quant " & "|" & " VlorUnit" & "|" & " VlorTot" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "------------------------------------------" & vbCrLf

            ''''produtos'''''''''''''''''
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "1 - " & "1045" & " / " & "COCA 2,5L" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & " - " & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "                  1 " & "/ " & "14,00" & " / " & "14,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "------------------------------------------" & vbCrLf
            ''''''''''''''-------produtos'''''''''

            ''''produtos'''''''''''''''''
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "2 - " & "556" & " / " & "PORCAO CALABRESA" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & " - " & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "                  1 " & "/ " & "25,00" & " / " & "25,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "------------------------------------------" & vbCrLf
            ''''''''''''''-------produtos'''''''''


            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "valorestotais:" & vbCrLf
            ' The fixed amounts agree with each other: items of 14,00 and 25,00 make 39,00, plus
            ' 4,00 delivery and minus 0,00 discount give the 43,00 sale value.
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "Total produtos:            " & "R$39,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "Valor  Entrega:            " & "R$4,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "Total desconto:            " & "R$0,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "------------------------------------------" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "Valor de venda:            " & "R$43,00" & vbCrLf
            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & "" & "Troco ou Cartao:  " & vbCrLf

            Texto_ImpressaoDelivery = Texto_ImpressaoDelivery & vbCrLf & vbCrLf & " "

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Saves the chosen printer to settings at once, so the selection survives a restart. Any error
    ''' is ignored.
    ''' </summary>
    Private Sub impressoraComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles impressoraComboBox.SelectedIndexChanged
        Try
            My.Settings.Impressora_DiretaWindows = impressoraComboBox.Text
            My.Settings.Save()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Prints the sample ticket into a PDF file through the Windows PDF printer, at a path the user
    ''' picks.
    ''' </summary>
    Private Sub btnPDFTeste_Click(sender As Object, e As EventArgs) Handles btnPDFTeste.Click
        Try
            svfd1.Title = "Salvar Arquivo PDF"
            svfd1.Filter = "Pdf File|*.pdf"
            svfd1.FilterIndex = 0
            ' The colons are removed because Windows file names cannot contain them, so the
            ' HH:mm:ss part becomes six digits.
            Dim nomearquivo1 = "Teste Impressao Produto " & Now.ToString("yyyy-MM-dd HH:mm:ss")
            svfd1.FileName = nomearquivo1.Replace(":", "")
            svfd1.DefaultExt = ".pdf"

            svfd1.InitialDirectory = "Documentos"
            svfd1.RestoreDirectory = True

            ' On Cancel the method returns, and the Finally below still runs.
            Dim results = Me.svfd1.ShowDialog()
            If results = Windows.Forms.DialogResult.OK Then
                Dim FileName_ = svfd1.FileName


                TesteImpressao()

                ' The raw box text is assigned without Int(), unlike the other two form paths.
                PrimeiraColuna_ = txtPrimeiraColuna.Text
                TamanhoCabecalho_ = txtTamanhoCabecalho.Text
                LarguraImpressao_ = txtLarguraImpressao.Text

                QuantidadeColuna_ = txtQuantidadeColuna.Text

                TamCodProduto_ = txtTamCodProduto.Text
                TamDescProduto_ = txtTamDescProduto.Text
                TamObsProduto_ = txtTamObsProduto.Text
                TamVlrProduto_ = txtTamVlrProduto.Text

                If CheckBoxNegCabecalho.Checked Then
                    NegCabecalho_ = "s"
                Else
                    NegCabecalho_ = ""
                End If

                If CheckBoxNegCodProduto.Checked Then
                    NegCodProduto_ = "s"
                Else
                    NegCodProduto_ = ""
                End If

                If CheckBoxNegDescProduto.Checked Then
                    NegDescProduto_ = "s"
                Else
                    NegDescProduto_ = ""
                End If

                If CheckBoxNegObsProduto.Checked Then
                    NegObsProduto_ = "s"
                Else
                    NegObsProduto_ = ""
                End If

                If CheckBoxNegVlrProduto.Checked Then
                    NegVlrProduto_ = "s"
                Else
                    NegVlrProduto_ = ""
                End If
                PrintDialog1.Document = PrintDocument1

                TamanhoFonte = TamanhoCabecalho_
                FonteImpressao = New Font("Arial", TamanhoFonte, FontStyle.Bold)
                TipoImpressao = "cabecalho:"
                _texto = Texto_Impressao
                Dim docpt As New PrintDocument()
                Dim pc As PrintController = New StandardPrintController()

                ' PrintDocument1 is shared by every handler, so what is assigned to it here stays
                ' set for the next print, but for PrintToFile, which the Finally clears.
                PrintDocument1.PrintController = pc
                ' PrintToFile together with PrintFileName sends the output to the chosen path
                ' instead of asking for a file name.
                PrintDocument1.PrinterSettings.PrintToFile = True
                PrintDocument1.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                PrintDocument1.PrinterSettings.PrintFileName = FileName_
                PrintDocument1.Print()


            Else
                Return
            End If
        Catch ex As Exception
            MsgBox("erro; " & ex.ToString)
        Finally
            PrintDocument1.PrinterSettings.PrintToFile = False
        End Try
    End Sub

    ''' <summary>
    ''' Requires a group, then passes the group and printer text to AlterarImpressoraGrupo. Only
    ''' when that returns a true result are both boxes cleared and settings saved. Exceptions are
    ''' ignored, so a failure saves nothing and shows nothing.
    ''' </summary>
    Private Sub btnSalvarImpressoraGrupo_Click(sender As Object, e As EventArgs) Handles btnSalvarImpressoraGrupo.Click
        Try
            If GrupoComboBox.Text = "" Then
                MsgBox("É preciso selecionar um grupo para salvar a impressora!")
                GrupoComboBox.Focus()
                Exit Sub
            End If

            If AlterarImpressoraGrupo(GrupoComboBox.Text, impressoraComboBox.Text) Then
                GrupoComboBox.Text = ""
                impressoraComboBox.Text = ""
                MsgBox("Impressora salva com sucesso!")

                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
