Imports System.Data.SqlClient
Imports System.IO

Partial Module ImpressaoPorGrupo

    ''' <summary>
    ''' Prints one voucher or ticket on the cashier printer of the terminal where the sale was
    ''' recorded, once per copy in Vias_Impressao_Grupo. The header, product text and footer are
    ''' first written to a text file, and layoutPorDll_Caixa then decides how that file reaches the
    ''' printer. ImpressaoGrupo calls it from its item loop, passing either a voucher or, for "SIM"
    ''' groups, the whole ticket as the product text with an empty header and footer.
    ''' </summary>
    Private Sub ImpressaoPedidoNoCaixaUnitario(NomGrupo, codigo, CabecalhoPedidoUnitario, ProdutoUnitario, rodapetexto)
        Dim ModeloImpressoraCaixa As String = ""
        Dim NomeImpressoraCaixa As String = ""

        Dim ConCaixa As New SqlConnection("server = " & My.Settings.Local_Servidor & ";" & "database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
        ' The implicit join keeps only the terminal configuration whose NomePcTerminal equals the
        ' PcTerminal stored on the sale, so the printer follows the computer that recorded the
        ' sale. Top 1 has no ORDER BY, so when several rows match, any one of them is used.
        Dim CmdCaixa As String = ("
Select top 1 a.PcTerminal, b.ModeloImpressoraSat, b.CaminhoImprCaixa  
from tblCupomVenda a, tblConfiguracaoTerminal b
where CodigoVenda = @CodigoVenda and PcTerminal = NomePcTerminal")

        Dim cmdUnitario As New SqlCommand(CmdCaixa)
        cmdUnitario.Connection = ConCaixa
        ' Convert.ToString gives an empty string for Nothing, so the parameter is never left
        ' without a value.
        cmdUnitario.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(codigo))

        Dim DatasetUnitarioCaixa As New DataSet
        Dim SqlDtUnitarioCaixa As New SqlDataAdapter
        Try
            ConCaixa.Open()
            SqlDtUnitarioCaixa.SelectCommand = cmdUnitario
            SqlDtUnitarioCaixa.Fill(DatasetUnitarioCaixa, "tblCupomVenda")
        Catch ex As Exception
            ' A failed lookup is logged and nothing prints, and the Finally block still closes the
            ' connection before the sub returns.
            FalhasRegistros.RegistrosdeFalhas("Erro ao consultar a impressora do caixa da venda " & codigo & ": " & ex.Message)
            Exit Sub
        Finally
            ConCaixa.Close()
        End Try

        ' Top 1 gives at most one row, so this loop reads it once. With no matching row both
        ' values stay empty, and the paths below then receive an empty printer name and model.
        For f As Integer = 0 To DatasetUnitarioCaixa.Tables("tblCupomVenda").Rows.Count - 1
            ModeloImpressoraCaixa = DatasetUnitarioCaixa.Tables("tblCupomVenda").Rows(f)("ModeloImpressoraSat")
            NomeImpressoraCaixa = DatasetUnitarioCaixa.Tables("tblCupomVenda").Rows(f)("CaminhoImprCaixa")
        Next

        SelecionarImpressoraCaixa(ModeloImpressoraCaixa)

        Dim VarTempoEsperaEntreImpressao As Integer
        VarTempoEsperaEntreImpressao = CInt(My.Settings.TempoEsperaEntreImpressoesPedido)
        For j As Integer = 1 To VarTempoEsperaEntreImpressao
        Next

        Dim VarVias As Integer
        VarVias = CInt(My.Settings.Vias_Impressao_Grupo)

        ' Each copy rebuilds the file, rewrites it and sends it again, so a via count of 0 or less
        ' prints nothing.
        For i As Integer = 1 To VarVias

            ' This is the same path ImpressaoGrupo uses for its combined ticket. If that function
            ' later writes the combined ticket for the row, that write replaces this content. The
            ' writer overwrites rather than appends. A missing folder throws out of this sub to
            ' the caller, because no handler surrounds this line.
            Dim arquivo As New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomGrupo.ToString & ".txt")


            ' Separator lines appear only next to a non-empty header or footer, while the product
            ' text is always written with a four-space indent. With the empty header and footer
            ' passed for "SIM" groups, the file holds just the indented ticket and the blank
            ' lines.
            If CabecalhoPedidoUnitario <> "" Then
                arquivo.WriteLine(CabecalhoPedidoUnitario)
                arquivo.WriteLine("    ------------------------------")
            End If
            arquivo.WriteLine("    " & ProdutoUnitario)
            If rodapetexto <> "" Then
                arquivo.WriteLine("    ------------------------------")
                arquivo.WriteLine(rodapetexto)
            End If
            arquivo.WriteLine("")

            'Aqui salta apenas 1 linha em branco para conseguir enviar esse texto a impressora TXT.
            Dim SaltosImpressao As Integer
            ' Together with the blank line above, the file ends with SaltosImpressaoPedidos + 1
            ' empty lines, so a setting of 3 gives 4.
            SaltosImpressao = My.Settings.SaltosImpressaoPedidos
            For k As Integer = 1 To SaltosImpressao
                arquivo.WriteLine("")
            Next

            arquivo.Close()

            ' "nao" reads the file back and sends it through prnGrupo as raw strings. The bold,
            ' orientation and size strings each get their own open/send/close cycle before the
            ' text, and eClear follows it.
            If layoutPorDll_Caixa = "nao" Then
                Try
                    Dim errocontrolImpressaoGrupo As Integer = 0
                    Dim texto As String = ""

                    Dim CaminhoArquivo As String = "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomGrupo & ".txt"
                    If File.Exists(CaminhoArquivo) Then
                        Dim LeitorTexto As StreamReader
                        LeitorTexto = New StreamReader(CaminhoArquivo)
                        texto = LeitorTexto.ReadToEnd
                        LeitorTexto.Close()
                    End If


                    ' Orientation starts as eLeft, so a value other than "Direita", "Esquerda" or
                    ' "Centro" prints left-aligned. Any size other than "G" uses eSmlText.
                    Dim OrientacaoImpressao As String = eLeft
                    Dim tamGeralImpressao As String = ""
                    Dim FonteNegritoImpressao As String = ""
                    If My.Settings.Orientacao_Impressao_Pedido = "Direita" Then OrientacaoImpressao = eRight
                    If My.Settings.Orientacao_Impressao_Pedido = "Esquerda" Then OrientacaoImpressao = eLeft
                    If My.Settings.Orientacao_Impressao_Pedido = "Centro" Then OrientacaoImpressao = eCentre

                    If My.Settings.Tamanho_Impressao_Pedido = "G" Then
                        tamGeralImpressao = eNmlText
                    Else : tamGeralImpressao = eSmlText
                    End If

                    ' "Sim" sends ESC followed by "E", and any other value sends ESC followed by
                    ' "F", so one of the two sequences always goes out before the text.
                    If My.Settings.Usar_Negrito_Impressao_Pedido = "Sim" Then
                        FonteNegritoImpressao = ChrW(27) & "E"
                    Else : FonteNegritoImpressao = ChrW(27) & "F"
                    End If

                    Try

                        prnGrupo.OpenPrint(NomeImpressoraCaixa)
                        prnGrupo.SendStringToPrinterGrupo(NomeImpressoraCaixa, FonteNegritoImpressao)
                        prnGrupo.ClosePrint()

                        prnGrupo.OpenPrint(NomeImpressoraCaixa)
                        prnGrupo.SendStringToPrinterGrupo(NomeImpressoraCaixa, OrientacaoImpressao)
                        prnGrupo.ClosePrint()

                        prnGrupo.OpenPrint(NomeImpressoraCaixa)
                        prnGrupo.SendStringToPrinterGrupo(NomeImpressoraCaixa, tamGeralImpressao)
                        prnGrupo.ClosePrint()

                        prnGrupo.OpenPrint(NomeImpressoraCaixa)
                        ' Only a False return from the text send is logged. The returns of the
                        ' formatting and eClear sends are not checked.
                        If Not prnGrupo.SendStringToPrinterGrupo(NomeImpressoraCaixa, texto) Then FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                        prnGrupo.ClosePrint()

                        prnGrupo.OpenPrint(NomeImpressoraCaixa)
                        prnGrupo.SendStringToPrinterGrupo(NomeImpressoraCaixa, eClear)
                        prnGrupo.ClosePrint()

                        ' The counter reaches 1 only when all five cycles finish without throwing.
                        ' An exception in any of them is logged, and the cut is skipped.
                        errocontrolImpressaoGrupo = errocontrolImpressaoGrupo + 1

                    Catch ex As Exception
                        FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                    Finally

                    End Try
                    'Aqui Chama o Sub de Cortar o Papel Restante na Impressora!
                    If errocontrolImpressaoGrupo > 0 Then
                        CorteDeImpressaoCaixa(ModeloImpressoraCaixa, NomeImpressoraCaixa)
                    End If

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                End Try

            End If

            ' "sem" copies the file unchanged to the printer path. File.Copy does not overwrite,
            ' so an existing destination file makes it throw, and that failure is logged and skips
            ' the cut.
            If layoutPorDll_Caixa = "sem" Then
                Try
                    System.IO.File.Copy("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomGrupo & ".txt", NomeImpressoraCaixa)
                    CorteDeImpressoes.CorteDeImpressao(NomeImpressoraCaixa)
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! " & vbNewLine & " Verifique Caminho da Impressora!")
                End Try
            End If

            If layoutPorDll_Caixa = "Bematech MP-4200" Or layoutPorDll_Caixa = "Bematech MP-2500" Or layoutPorDll_Caixa = "MP 20 CI" Or layoutPorDll_Caixa = "MP 20 MI" Or layoutPorDll_Caixa = "MP 2000 CI" Or layoutPorDll_Caixa = "MP 2000 TH" Or layoutPorDll_Caixa = "MP 2100 TH" Or layoutPorDll_Caixa = "MP 4000 TH" Then

                Dim impressoOk As Boolean

                ' The Bematech models get the header, product and footer strings directly rather
                ' than the file, with "Sim" as a fixed fourth argument. The result does not change
                ' what happens next.
                impressoOk = ImpressaoCupomSatMp4200.iniciarPedidoUnitario(layoutPorDll_Caixa, NomeImpressoraCaixa, CabecalhoPedidoUnitario, ProdutoUnitario, "Sim", rodapetexto)

                If impressoOk = True Then
                Else
                End If
            End If

            ' The DR700 path goes through DarumaFramework.dll instead of the printer name. The
            ' logo goes first, then the file text wrapped in tags, then the line feeds, then the
            ' cut.
            If layoutPorDll_Caixa = "Daruma DR700" Then

                Dim conteudoArquivoImpressoraCaixa As String = ""
                Dim ret As Integer = 0

                Dim CaminhoArquivo As String = "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomGrupo & ".txt"
                If File.Exists(CaminhoArquivo) Then
                    Dim LeitorTexto As StreamReader
                    LeitorTexto = New StreamReader(CaminhoArquivo)
                    conteudoArquivoImpressoraCaixa = LeitorTexto.ReadToEnd
                    LeitorTexto.Close()

                    Call FormDarumaDR700.imprimir_Imagem()

                    Dim conteudoArquivoImpressoraCaixaFormatado As String = ""
                    ' The orientation tag wraps the text and the size tag wraps that, so "Centro"
                    ' with "G" gives "<da><ce>text</ce></da>". An OrientCaixa outside the three
                    ' values leaves the string empty, so at most an empty size tag pair is sent.
                    Dim OrientacaoImpressaoTXT As String = My.Settings.OrientCaixa
                    If OrientacaoImpressaoTXT = "Direita" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ad>" & conteudoArquivoImpressoraCaixa & "</ad>"
                    End If
                    If OrientacaoImpressaoTXT = "Esquerda" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ae>" & conteudoArquivoImpressoraCaixa & "</ae>"
                    End If
                    If OrientacaoImpressaoTXT = "Centro" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ce>" & conteudoArquivoImpressoraCaixa & "</ce>"
                    End If
                    Dim TamanhoImprCaixa As String = My.Settings.TamCaixa
                    If TamanhoImprCaixa = "G" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<da>" & conteudoArquivoImpressoraCaixaFormatado & "</da>"
                    End If
                    If TamanhoImprCaixa = "P" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<n>" & conteudoArquivoImpressoraCaixaFormatado & "</n>"
                    End If

                    '-Aqui Executa Impressao do Texto com Formatacoes De Cortes
                    ret = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(conteudoArquivoImpressoraCaixaFormatado, "0")
                    ' Any return other than 1 is logged, but the feeds and the cut below still
                    ' run.
                    If ret = 1 Then
                    Else
                        FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir codigo de barras.")
                    End If

                    Dim caracteresSaltos As String = ""

                    '------Aqui Saltando das Linhas-----'
                    SaltosImpressao = My.Settings.SaltosImpressaoPedidos
                    ' All feeds go out as one tag command holding the count, so 3 gives
                    ' "<sl>3</sl>".
                    If SaltosImpressao > 0 Then
                        caracteresSaltos = "<sl>" & SaltosImpressao & "</sl>"
                    End If

                    ' With no feeds, no tag command is sent and the cut is skipped as well,
                    ' because the cut is called only after a successful feed command.
                    If caracteresSaltos = "" Then
                    Else
                        ret = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(caracteresSaltos, "0")
                        If ret = 1 Then
                            '-Aqui Chama Corte Do Papel de Impressão
                            Call CorteDeImpressaoCaixa(ModeloImpressoraCaixa, NomeImpressoraCaixa)
                        Else
                            FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")
                        End If
                    End If
                Else
                    ' This is logged when the ticket file is missing, and nothing is sent for that
                    ' copy.
                    FalhasRegistros.RegistrosdeFalhas("Pasta não existe!" & vbNewLine & 48)

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints one queued system ticket with the SAT printer settings and, on success, marks row Id
    ''' of tblImpressao as printed through AlterarSituacaoImpressaoSistema. A layoutPorDll value
    ''' outside the listed ones sends nothing and leaves the row unmarked. The outer handler
    ''' swallows any other error without a log entry.
    ''' </summary>
    Public Sub Impressao_Sistema_SQL(Id, CabecalhoImpressao, CorpoImpressao, RodapeImpressao)

        Try
            Dim modeloimpressora As String = My.Settings.ModeloImpressoraSat
            Dim caminhoImpressora As String = My.Settings.ImpressoraSat

            'GERA TEXTO IMPRESSÂO
            Try
                ' A failure while writing is swallowed, and the steps below still run on whatever
                ' file is at that path.
                Dim arquivo As New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoSistema.txt")


                If CabecalhoImpressao <> "" Then
                    arquivo.WriteLine(CabecalhoImpressao)
                    arquivo.WriteLine("    ------------------------------")
                End If
                ' The body line is written only when the body is non-empty.
                If CorpoImpressao <> "" Then
                    arquivo.WriteLine("    " & CorpoImpressao)
                End If
                If RodapeImpressao <> "" Then
                    arquivo.WriteLine("    ------------------------------")
                    arquivo.WriteLine(RodapeImpressao)
                End If
                arquivo.WriteLine("")

                'Aqui salta apenas 1 linha em branco para conseguir enviar esse texto a impressora TXT.
                Dim SaltosImpressao As Integer
                SaltosImpressao = My.Settings.SaltosImpressaoPedidos
                For k As Integer = 1 To SaltosImpressao
                    arquivo.WriteLine("")
                Next

                arquivo.Close()
            Catch ex As Exception

            End Try

            SelecionarImpressora(modeloimpressora)

            Dim VarTempoEsperaEntreImpressao As Integer
            VarTempoEsperaEntreImpressao = CInt(My.Settings.TempoEsperaEntreImpressoesPedido)
            For j As Integer = 1 To VarTempoEsperaEntreImpressao
            Next

            If layoutPorDll = "nao" Then
                Try
                    ' The counter is always 1 once the copy returns, so the cut and the mark
                    ' follow every successful copy. A failed copy is logged and leaves the row
                    ' unmarked. The mark does not depend on the result of CorteDeImpressaoSQL.
                    Dim errocontrolImpressaoCONTA As Integer = 0

                    Dim diretorio As String = "C:\Hermes_\Impressoes_\ImpressaoSistema.txt"

                    File.Copy(diretorio, caminhoImpressora)
                    errocontrolImpressaoCONTA = errocontrolImpressaoCONTA + 1

                    If errocontrolImpressaoCONTA > 0 Then
                        CorteDeImpressaoSQL(caminhoImpressora, modeloimpressora)
                        AlterarSituacaoImpressaoSistema(Id)
                    End If

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                End Try
            ElseIf layoutPorDll = "sem" Then
                Try
                    System.IO.File.Copy("C:\Hermes_\Impressoes_\ImpressaoSistema.txt", caminhoImpressora)
                    CorteDeImpressaoSQL(caminhoImpressora, modeloimpressora)
                    AlterarSituacaoImpressaoSistema(Id)
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! " & vbNewLine & " Verifique Caminho da Impressora!")
                End Try
            ElseIf layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Or layoutPorDll = "MP 20 CI" Or layoutPorDll = "MP 20 MI" Or layoutPorDll = "MP 2000 CI" Or layoutPorDll = "MP 2000 TH" Or layoutPorDll = "MP 2100 TH" Or layoutPorDll = "MP 4000 TH" Then

                Dim impressoOk As Boolean

                ' Only a True result marks the row, so a failed print leaves Impresso unchanged.
                impressoOk = ImpressaoCupomSatMp4200.iniciarPedidoUnitario(layoutPorDll, caminhoImpressora, CabecalhoImpressao, CorpoImpressao, "Sim", RodapeImpressao)

                If impressoOk = True Then
                    Call AlterarSituacaoImpressaoSistema(Id)
                Else
                End If
            ElseIf layoutPorDll = "Daruma DR700" Then
                Dim conteudoArquivoImpressora As String = ""
                Dim ret As Integer = 0

                Dim CaminhoArquivo As String = "C:\Hermes_\Impressoes_\ImpressaoSistema.txt"
                If File.Exists(CaminhoArquivo) Then
                    Dim LeitorTexto As StreamReader
                    LeitorTexto = New StreamReader(CaminhoArquivo)
                    conteudoArquivoImpressora = LeitorTexto.ReadToEnd
                    LeitorTexto.Close()

                    Call FormDarumaDR700.imprimir_Imagem()

                    Dim conteudoArquivoImpressoraCaixaFormatado As String = ""
                    Dim OrientacaoImpressaoTXT As String = My.Settings.OrientCaixa
                    If OrientacaoImpressaoTXT = "Direita" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ad>" & conteudoArquivoImpressora & "</ad>"
                    End If
                    If OrientacaoImpressaoTXT = "Esquerda" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ae>" & conteudoArquivoImpressora & "</ae>"
                    End If
                    If OrientacaoImpressaoTXT = "Centro" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<ce>" & conteudoArquivoImpressora & "</ce>"
                    End If
                    Dim TamanhoImprCaixa As String = My.Settings.TamCaixa
                    If TamanhoImprCaixa = "G" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<da>" & conteudoArquivoImpressoraCaixaFormatado & "</da>"
                    End If
                    If TamanhoImprCaixa = "P" Then
                        conteudoArquivoImpressoraCaixaFormatado = "<n>" & conteudoArquivoImpressoraCaixaFormatado & "</n>"
                    End If

                    '-Aqui Executa Impressao do Texto com Formatacoes De Cortes
                    ret = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(conteudoArquivoImpressoraCaixaFormatado, "0")
                    ' The result of the text print is not checked. Only the result of the feed
                    ' command decides the cut and the mark.
                    If ret = 1 Then
                    Else
                    End If

                    Dim caracteresSaltos As String = ""

                    '------Aqui Saltando das Linhas-----'
                    Dim SaltosImpressao As Integer
                    SaltosImpressao = My.Settings.SaltosImpressaoPedidos
                    If SaltosImpressao > 0 Then
                        caracteresSaltos = "<sl>" & SaltosImpressao & "</sl>"
                    End If

                    ' With SaltosImpressaoPedidos at 0 or below no feed is sent, so this path
                    ' never reaches the cut or marks the row printed.
                    If caracteresSaltos = "" Then
                    Else
                        ret = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(caracteresSaltos, "0")
                        If ret = 1 Then
                            Call CorteDeImpressaoSQL(caminhoImpressora, modeloimpressora)
                            AlterarSituacaoImpressaoSistema(Id)
                        Else

                        End If
                    End If

                Else
                    FalhasRegistros.RegistrosdeFalhas("Pasta não existe!" & vbNewLine & 48)

                End If
            End If
        Catch ex As Exception

        End Try



    End Sub

    ''' <summary>
    ''' Sets Impresso to 'Sim' on the tblImpressao row with the given Id. True means the update ran
    ''' without an exception, even when no row has that Id. False means it failed, and the failure
    ''' was logged.
    ''' </summary>
    Public Function AlterarSituacaoImpressaoSistema(ByVal Id As String) As Boolean
        Dim strUpd As String = "update tblImpressao set Impresso = 'Sim' where Id = @Id"

        ' Con and Cmd are not local to this function. Each call replaces them, and the Finally
        ' block disposes the connection on both the success and the failure path.
        Con = New SqlConnection(StrCon)
        Cmd = New SqlCommand(strUpd, Con)
        Cmd.Parameters.AddWithValue("@Id", If(Id, ""))

        Try
            Con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            FalhasRegistros.RegistrosdeFalhas("Falha ao salvar situação impressao item, erro:" & vbNewLine & ex.ToString)
            Return False
        Finally

            Con.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sends the paper cut for the given printer model and returns True when the model is one it
    ''' handles. "Epson T20" first sends five lines of five spaces and "Elgin" sends two, while
    ''' "Perto" sends the cut followed by a line feed. An unlisted model sends nothing and returns
    ''' False.
    ''' </summary>
    Public Function CorteDeImpressaoSQL(ByVal caminhoImpressao, ByVal ModeloImpressora)
        Try
            ' An empty or "Nenhum" model counts as handled, and nothing is sent.
            If ModeloImpressora = "Nenhum" Or ModeloImpressora = "" Then
                Return True
            ElseIf ModeloImpressora = "Padrão" Then
                Call CorteDeImpressoes.SaltosImpressaoPadrao(caminhoImpressao)
                Return True
            ElseIf ModeloImpressora = "Perto" Then
                StartPrintGrupo(caminhoImpressao)
                PrintCmdGrupo(eCut & vbLf)
                ' A failure to end the job is ignored here without a log entry, while the Epson
                ' and Elgin branches log it. In each case the function still returns True.
                Try
                    EndPrintGrupo()
                Catch ex As Exception

                End Try
                Return True
            ElseIf ModeloImpressora = "Daruma DR700" Then
                ' Nothing is sent for the DR700 here. The DR700 paths above feed the paper through
                ' the framework before they call this.
                Return True

            ElseIf ModeloImpressora = "Epson T20" Then
                StartPrintGrupo(caminhoImpressao)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo(eCut)
                Try
                    EndPrintGrupo()
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " & ex.ToString)
                End Try
                Return True
            ElseIf ModeloImpressora = "Elgin" Then
                StartPrintGrupo(caminhoImpressao)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo("     " & vbLf)
                PrintCmdGrupo(eCut)
                Try
                    EndPrintGrupo()
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " & ex.ToString)
                End Try
                Return True
            End If
        Catch ex As Exception
            ' Errors from starting the job or sending a command land here. They are logged, and
            ' the function returns False.
            FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " & ex.ToString)
        End Try
        Return False
    End Function

End Module
