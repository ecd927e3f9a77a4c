' Reprints a group's order and prints a group's order at a sale's terminal. ReimpressaoPedido
' writes one header, product line and footer to the group's text file. It then sends that file to
' each printer path listed in the group settings, by raw file copy, by copy plus the shared cut,
' by a model-specific printing call, or as tag-marked text sent through FormDarumaDR700.
' ImpressaoPedidoNoCaixa reads the terminal's printer model and path from the database and prints
' the same group file there by the matching route. The group file is the state both methods share,
' and caught failures are logged through FalhasRegistros.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports System.ServiceProcess
Imports System.Data.SqlClient

Partial Module ImpressaoPorGrupo

    ''' <summary>
    ''' Builds the group file for a single item, then prints it on each configured group printer.
    ''' The file is opened with a new StreamWriter, which replaces any earlier contents, so each
    ''' call prints only this item.
    ''' </summary>
    Private Sub ReimpressaoPedido(NomGrupo, item, codigo, CabecalhoPedidoUnitario, ProdutoUnitario, rodapetexto)

        Dim impressorasGrupoSt As String
        Dim caminhoImpressora As String()
        Dim modeloImpressora As String
        Dim i As Integer
        Dim CaminhoImpressora_ As String
        Dim NomeGrupo As String

        Try


            NomeGrupo = NomGrupo

            'Grava No arquivo txt apenas um item por vez
            Dim writerOneByOne As New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupo + ".txt")
            '-------------GERAR TXT---------------------
            If CabecalhoPedidoUnitario <> "" Then
                ' The header and its separator line appear only when a header is given; an empty
                ' footer likewise skips its own separator.
                writerOneByOne.WriteLine(CabecalhoPedidoUnitario)
                writerOneByOne.WriteLine("    ------------------------------")
            End If

            Dim texto_Produto As String
            ' The product line is indented four spaces to line up with the separator lines.
            texto_Produto = "    " + ProdutoUnitario
            writerOneByOne.WriteLine(texto_Produto)
            If rodapetexto <> "" Then
                writerOneByOne.WriteLine("    ------------------------------")
                writerOneByOne.WriteLine(rodapetexto)
            End If
            writerOneByOne.WriteLine("")
            '-------------GERAR TXT---------------------
            'Saltos de impressao para impressoras sem guilhotina
            Dim VezesEnterImpressao As Integer
            VezesEnterImpressao = My.Settings.SaltosImpressaoPedidos

            ' Each configured jump adds one blank line after the one already written, for example
            ' a setting of 3 leaves four blank lines at the end; zero or less adds none.
            For i = 1 To VezesEnterImpressao
                writerOneByOne.WriteLine("")
            Next



            'Fecha o arquivo
            writerOneByOne.Close()


        Catch ex As Exception
            ' On any exception while building the file the method logs and returns here, so
            ' printing is skipped entirely.
            FalhasRegistros.RegistrosdeFalhas("Erro ao gravar o pedido do grupo " & NomGrupo & ": " & ex.Message)
            Exit Sub
        End Try


        impressorasGrupoSt = My.Settings.ImpressoraGrupo
        ' Paths are separated by |, for example A|B gives two passes of the loop below, one per
        ' path.
        caminhoImpressora = impressorasGrupoSt.Split("|")


        modeloImpressora = My.Settings.ModeloImpressoraGrupo
        CaminhoImpressora_ = My.Settings.ImpressoraGrupo
        Dim contadorImpressorasGrupo As Integer
        contadorImpressorasGrupo = 0
        For Each p In caminhoImpressora


            CaminhoImpressora_ = p
            ' The model at the same position in ModeloImpressoraGrupo belongs to this path, so
            ' both settings must list their entries in the same order and the model list must be
            ' at least as long as the path list.
            modeloImpressora = My.Settings.ModeloImpressoraGrupo.Split("|")(contadorImpressorasGrupo)
            contadorImpressorasGrupo = contadorImpressorasGrupo + 1
            ' Called for each printer before layoutPorDll is tested for that printer.
            SelecionarImpressora(modeloImpressora)
            'quebrar Espaço para não ver duas impressoes uma em cima da outra
            Dim TempoEspera As Integer
            TempoEspera = My.Settings.TempoEsperaEntreImpressoesPedido
            For v As Integer = 1 To TempoEspera


            Next
            'quebrar Espaço para não ver duas impressoes uma em cima da outra

            If layoutPorDll = "nao" Then

                Try

                    Dim lista As Integer = 0

                    Dim txtfile As String
                    txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"


                    ' The text reaches the printer by copying the group file onto the printer
                    ' path; a failed copy is caught and logged, and the loop continues with the
                    ' next path.
                    File.Copy(txtfile, CaminhoImpressora_)
                    lista = lista + 1

                    ' lista becomes 1 only after the copy returns, so the cut is sent only when
                    ' the copy succeeded.
                    If lista > 0 Then

                        'para zerar
                        CorteDeImpressaoGrupo(CaminhoImpressora_, modeloImpressora)
                    Else

                    End If

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")


                End Try


            ElseIf layoutPorDll = "sem" Then

                Try

                    Dim txtfile As String
                    txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"
                    File.Copy(txtfile, CaminhoImpressora_)


                    ' This route uses the shared cut that takes only the path, unlike the
                    ' model-aware cut of the first route.
                    CorteDeImpressoes.CorteDeImpressao(CaminhoImpressora_)

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora!" + vbCrLf + " Verifique Caminho da Impressora!")


                End Try

            ElseIf layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Or layoutPorDll = "MP 20 CI" Or layoutPorDll = "MP 20 MI" Or layoutPorDll = "MP 2000 CI" Or layoutPorDll = "MP 2000 TH" Or layoutPorDll = "MP 2100 TH" Or layoutPorDll = "MP 4000 TH" Then
                ' These models print from the passed header, product and footer strings rather
                ' than from the group file.
                If ImpressaoCupomSatMp4200.iniciarPedidoUnitario(layoutPorDll, CaminhoImpressora_, CabecalhoPedidoUnitario, ProdutoUnitario, "Sim", rodapetexto) = True Then

                End If

            ElseIf layoutPorDll = "Daruma DR700" Then


                'Read the contents of the file into a stream
                Dim reader_del As System.IO.StreamReader
                Dim fileContents As String = ""
                Dim txtfile As String
                txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"

                ' When the group file is missing this printer is skipped and logged, and the loop
                ' moves on to the next path.
                If System.IO.File.Exists(txtfile) = True Then

                    reader_del = New System.IO.StreamReader(txtfile)
                    fileContents = reader_del.ReadToEnd()

                    reader_del.Close()

                    FormDarumaDR700.imprimir_Imagem()

                    'Alinha o cupom
                    Dim OrientCaixa As String
                    Dim TamCaixa As String
                    Dim TextoImp As String
                    Dim retorno As Integer

                    TextoImp = ""

                    ' Orientation wraps the whole text in one alignment tag; a value other than
                    ' Direita, Esquerda or Centro leaves TextoImp empty, so only the size tags
                    ' would be printed.
                    OrientCaixa = My.Settings.OrientCaixa


                    If OrientCaixa = "Direita" Then
                        TextoImp = "<ad>" + fileContents + "</ad>"
                    End If

                    If OrientCaixa = "Esquerda" Then
                        TextoImp = "<ae>" + fileContents + "</ae>"
                    End If

                    If OrientCaixa = "Centro" Then
                        TextoImp = "<ce>" + fileContents + "</ce>"
                    End If

                    TamCaixa = My.Settings.TamCaixa

                    ' Size wraps around the alignment tags, for example Centro with G gives
                    ' <da><ce>text</ce></da>; a size other than G or P leaves the text as it is.
                    If TamCaixa = "G" Then
                        TextoImp = "<da>" + TextoImp + "</da>"
                    End If

                    If TamCaixa = "P" Then
                        TextoImp = "<n>" + TextoImp + "</n>"
                    End If

                    retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(TextoImp, "0")

                    If retorno = 1 Then

                    Else

                    End If

                    'Saltos de impressao
                    Dim TextoSaltoImp As String
                    TextoSaltoImp = ""
                    Dim VezesEnterImpressao As Integer
                    VezesEnterImpressao = My.Settings.SaltosImpressaoPedidos
                    ' The feed count is sent as a tag instead of blank lines, for example 3
                    ' becomes <sl>3</sl>; zero or a negative count sends nothing and also skips
                    ' the cut below.
                    If VezesEnterImpressao > 0 Then
                        TextoSaltoImp = "<sl>" & VezesEnterImpressao & "</sl>"
                    End If

                    If TextoSaltoImp = "" Then

                    Else
                        retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(TextoSaltoImp, "0")
                        ' The cut follows only when the feed call returns 1.
                        If retorno = 1 Then

                            'para zerar
                            CorteDeImpressaoGrupo(CaminhoImpressora_, modeloImpressora)
                        Else

                        End If
                    End If

                Else
                    FalhasRegistros.RegistrosdeFalhas("Pasta não existe!" + vbCrLf & 48)
                End If


            End If

        Next

    End Sub

    ''' <summary>
    ''' Prints the group file on the printer of the terminal that made sale codigo. The route is
    ''' chosen by layoutPorDll_Caixa; the tests are separate Ifs on distinct values, so at most one
    ''' route runs.
    ''' </summary>
    Private Sub ImpressaoPedidoNoCaixa(NomGrupo, codigo)


        'Declaracao das variaveis
        Dim modeloImpressora As String = ""
        Dim caminhoImpressora As String = ""



        ' Server, database, user and password all come from application settings.
        Dim connBanco As New SqlClient.SqlConnection("server = " + My.Settings.Local_Servidor + ";database = " + My.Settings.Nome_Banco + "; uid = " + My.Settings.Usuario_Banco + "; pwd = " + My.Settings.Senha_Banco & "")

        Dim strSqlRecupPedido As String = "" & vbCrLf

        strSqlRecupPedido += "Select top 1 a.PcTerminal, b.ModeloImpressoraSat, b.CaminhoImprCaixa  " & vbCrLf
        strSqlRecupPedido += "from tblCupomVenda a, tblConfiguracaoTerminal b" & vbCrLf
        ' The implicit join matches the sale's terminal name to its configuration row, which
        ' supplies that terminal's model and printer path.
        strSqlRecupPedido += "where CodigoVenda = @CodigoVenda and PcTerminal = NomePcTerminal"

        Dim cmdRecupPedido As New SqlClient.SqlCommand(strSqlRecupPedido)
        cmdRecupPedido.Connection = connBanco
        ' A Nothing code becomes an empty string, so the parameter always carries a value.
        cmdRecupPedido.Parameters.AddWithValue("@CodigoVenda", If(CStr(codigo), ""))

        Dim DtsRecupPedido As New DataSet
        Dim daRecupPedido As New SqlClient.SqlDataAdapter

        Try
            connBanco.Open()

            daRecupPedido.SelectCommand = cmdRecupPedido
            daRecupPedido.Fill(DtsRecupPedido, "tblCupomVenda")

        Catch ex As Exception
            ' On a query failure the method logs and returns without printing; the Finally block
            ' still closes the connection.
            FalhasRegistros.RegistrosdeFalhas("Erro ao consultar a impressora do caixa da venda " & codigo & ": " & ex.Message)
            Exit Sub
        Finally
            connBanco.Close()
        End Try

        Dim c As Integer

        ' Each row overwrites both values, so the last row wins; TOP 1 limits it to at most one
        ' row, and with no row both stay empty.
        For c = 0 To DtsRecupPedido.Tables("tblCupomVenda").Rows.Count - 1

            modeloImpressora = DtsRecupPedido.Tables("tblCupomVenda").Rows(c).Item("ModeloImpressoraSat")
            caminhoImpressora = DtsRecupPedido.Tables("tblCupomVenda").Rows(c).Item("CaminhoImprCaixa")

        Next

        ' Called with the model from the database before any branch tests layoutPorDll_Caixa.
        SelecionarImpressoraCaixa(modeloImpressora)

        'quebrar Espaço para não ver duas impressoes uma em cima da outra
        Dim TempoEspera As Integer
        TempoEspera = My.Settings.TempoEsperaEntreImpressoesPedido
        For v As Integer = 1 To TempoEspera


        Next
        'quebrar Espaço para não ver duas impressoes uma em cima da outra

        Dim VezesImpressao As Integer
        VezesImpressao = My.Settings.Vias_Impressao_Grupo




        If layoutPorDll_Caixa = "nao" Then


            Try

                Dim lista As Integer = 0
                Dim leitor As System.IO.StreamReader
                Dim txtPedidos As String = ""


                Dim txtfile As String
                txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"


                ' A missing file leaves txtPedidos empty, yet the formatting codes, the clear code
                ' and the cut are still sent.
                If System.IO.File.Exists(txtfile) = True Then
                    leitor = New System.IO.StreamReader(txtfile)
                    txtPedidos = leitor.ReadToEnd
                    leitor.Close()

                End If

                'Começar da parte inicial para impressao

                Dim negrito_ As String = ChrW(27) + "E"

                ' Alignment stays left when the setting matches none of the three values.
                Dim alinhamento_ = eLeft
                Dim TextoTam As String
                TextoTam = ""

                If My.Settings.Orientacao_Impressao_Pedido = "Direita" Then
                    alinhamento_ = eRight

                End If

                If My.Settings.Orientacao_Impressao_Pedido = "Esquerda" Then
                    alinhamento_ = eLeft

                End If

                If My.Settings.Orientacao_Impressao_Pedido = "Centro" Then
                    alinhamento_ = eCentre

                End If

                ' Any size other than G selects the small text code.
                If My.Settings.Tamanho_Impressao_Pedido = "G" Then
                    TextoTam = eNmlText
                Else
                    TextoTam = eSmlText

                End If

                ' ESC E is sent when bold is wanted and ESC F otherwise, so bold is set explicitly
                ' on every print instead of keeping the printer's previous state.
                If My.Settings.Usar_Negrito_Impressao_Pedido = "Sim" Then
                    negrito_ = ChrW(27) + "E"
                Else
                    negrito_ = ChrW(27) + "F"
                End If

                '----------


                Try
                    ' Each code goes out as its own open, send and close job, in this order: bold,
                    ' alignment, size, text, then clear; only the text send checks its result.
                    prnGrupo.OpenPrint(caminhoImpressora)
                    prnGrupo.SendStringToPrinterGrupo(caminhoImpressora, negrito_)
                    prnGrupo.ClosePrint()

                    prnGrupo.OpenPrint(caminhoImpressora)
                    prnGrupo.SendStringToPrinterGrupo(caminhoImpressora, alinhamento_)
                    prnGrupo.ClosePrint()

                    prnGrupo.OpenPrint(caminhoImpressora)
                    prnGrupo.SendStringToPrinterGrupo(caminhoImpressora, TextoTam)
                    prnGrupo.ClosePrint()

                    prnGrupo.OpenPrint(caminhoImpressora)
                    If Not prnGrupo.SendStringToPrinterGrupo(caminhoImpressora, txtPedidos) Then FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                    prnGrupo.ClosePrint()

                    prnGrupo.OpenPrint(caminhoImpressora)
                    prnGrupo.SendStringToPrinterGrupo(caminhoImpressora, eClear)
                    prnGrupo.ClosePrint()


                    ' lista reaches 1 only when all five jobs finish without an exception.
                    ' Otherwise the cut is skipped and the error is logged.
                    lista = lista + 1
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                Finally

                End Try


                If lista > 0 Then

                    ' This cut takes the model first and the path second, the reverse of the
                    ' argument order used by CorteDeImpressaoGrupo.
                    CorteDeImpressaoCaixa(modeloImpressora, caminhoImpressora)

                End If


            Catch ex As Exception

                FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
            End Try

        End If

        If layoutPorDll_Caixa = "sem" Then


            Try
                Dim txtfile As String
                txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"
                ' Copies the group file to the terminal's printer path; if the query returned no
                ' row the path is empty, and the resulting copy exception is caught and logged
                ' below.
                File.Copy(txtfile, caminhoImpressora)


                CorteDeImpressoes.CorteDeImpressao(caminhoImpressora)

            Catch ex As Exception

                FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! " + vbCrLf + " Verifique Caminho da Impressora!")
            End Try


        End If


        If layoutPorDll_Caixa = "Bematech MP-4200" Or layoutPorDll_Caixa = "Bematech MP-2500" Or layoutPorDll_Caixa = "MP 20 CI" Or layoutPorDll_Caixa = "MP 20 MI" Or layoutPorDll_Caixa = "MP 2000 CI" Or layoutPorDll_Caixa = "MP 2000 TH" Or layoutPorDll_Caixa = "MP 2100 TH" Or layoutPorDll_Caixa = "MP 4000 TH" Then

            ' Unlike the unit call in ReimpressaoPedido, this passes no header or footer and hands
            ' over the group file's path in place of product text.
            If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll_Caixa, caminhoImpressora, "", "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt", "", "") = True Then

            End If

        End If
        'Daruma-------------------------------------
        If layoutPorDll_Caixa = "Daruma DR700" Then


            'Read the contents of the file into a stream
            Dim reader_del As System.IO.StreamReader
            Dim fileContents As String = ""

            Dim txtfile As String
            txtfile = "C:\Hermes_\Impressoes_\ImpressaoGrupo" + NomGrupo + ".txt"

            If System.IO.File.Exists(txtfile) = True Then

                reader_del = New System.IO.StreamReader(txtfile)
                fileContents = reader_del.ReadToEnd()

                reader_del.Close()

                FormDarumaDR700.imprimir_Imagem()


                'Alinha o cupom
                Dim OrientCaixa As String
                Dim TamCaixa As String
                Dim TextoImp As String
                Dim retorno As Integer

                TextoImp = ""

                OrientCaixa = My.Settings.OrientCaixa


                If OrientCaixa = "Direita" Then
                    TextoImp = "<ad>" + fileContents + "</ad>"
                End If

                If OrientCaixa = "Esquerda" Then
                    TextoImp = "<ae>" + fileContents + "</ae>"
                End If

                If OrientCaixa = "Centro" Then
                    TextoImp = "<ce>" + fileContents + "</ce>"
                End If

                TamCaixa = My.Settings.TamCaixa

                If TamCaixa = "G" Then
                    TextoImp = "<da>" + TextoImp + "</da>"
                End If

                If TamCaixa = "P" Then
                    TextoImp = "<n>" + TextoImp + "</n>"
                End If

                retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(TextoImp, "0")

                If retorno = 1 Then

                Else

                    ' This route logs a failed text print, which the group loop in
                    ' ReimpressaoPedido does not.
                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! " + vbCrLf + " Verifique Caminho da Impressora!")
                End If


                'Saltos de impressao
                Dim TextoSaltoImp As String
                TextoSaltoImp = ""
                Dim VezesEnterImpressao As Integer
                VezesEnterImpressao = My.Settings.SaltosImpressaoPedidos
                If VezesEnterImpressao > 0 Then
                    TextoSaltoImp = "<sl>" & VezesEnterImpressao & "</sl>"
                End If

                If TextoSaltoImp = "" Then

                Else
                    retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(TextoSaltoImp, "0")
                    ' The cut follows only a successful feed; a failed feed is logged instead.
                    If retorno = 1 Then

                        'para zerar
                        CorteDeImpressaoCaixa(modeloImpressora, caminhoImpressora)
                    Else

                        FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")
                    End If
                End If

            Else
                FalhasRegistros.RegistrosdeFalhas("Pasta não existe!" + vbCrLf & 48)
            End If


        End If

    End Sub

#Region "POPULAR"



#End Region

End Module
