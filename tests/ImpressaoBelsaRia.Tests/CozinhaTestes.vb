''' <summary>
''' The kitchen tickets that the poll prints (Buscar_Itens_ComandaMesaPDV, as the timer's thread runs
''' it) after the start-up has loaded the sample shop's settings.
''' </summary>
Public Class CozinhaTestes
    Inherits TesteDaLoja

    ''' <summary>
    ''' Ordering by cod gives the rows in the order they were inserted.
    ''' </summary>
    Private Function Itens() As DataTable
        Return banco.Consultar("select DescProduto, Impresso, ContadorImpressao, Historico from tblProdVendido order by cod")
    End Function

    ''' <summary>
    ''' ContadorImpressao 1 shows that each item was printed exactly once, and the history must
    ''' carry today's date in dd/MM/yyyy form.
    ''' </summary>
    Private Sub AssertTodosImpressos()
        For Each item As DataRow In Itens().Rows
            Assert.Equal("sim", item("Impresso"))
            Assert.Equal(1, item("ContadorImpressao"))
            Assert.Contains(" data e hora consulta e Impressao: " & Now.ToString("dd/MM/yyyy"), CStr(item("Historico")))
        Next
    End Sub

    <Fact>
    Public Sub AVendaDoExemploSaiUmTicketPorGrupoEmCadaFamiliaDeImpressora()
        ' As in CarregarLoja, the placeholder becomes this computer's name, so the sample sale
        ' belongs to this terminal.
        banco.Executar(File.ReadAllText(Path.Combine(Raiz, "db", "exemplo-venda.sql")).Replace("NOME_DO_PC", Environment.MachineName))
        ' The start-up must come first, because the poll relies on the shop settings it loads.
        Iniciar()

        Buscar()

        ' Each printer's output is the .prn file in the spool named after the last part of its
        ' path.
        Dim cozinha = Impresso("cozinha"), bar = Impresso("bar"), pizzaria = Impresso("pizzaria"), daruma = Impresso("DarumaDR700")
        Assert.Contains("Pedido Grupo Cozinha", cozinha)
        Assert.Contains("Numero Venda:   1001", cozinha)
        Assert.Contains("Cliente:  Mesa 5 - Ana", cozinha)
        Assert.Contains("Produto: X-Burguer" & vbCrLf & "Quantidade:   2" & vbCrLf & "obs: sem cebola", cozinha)
        Assert.DoesNotContain("Suco", cozinha)
        ' Each printer family ends its ticket differently: the kitchen with three feed lines and
        ' no Corte, the bar with five lines and Corte, the pizzaria with CRLF and ESC m, and
        ' Daruma with a <sl> tag.
        Assert.EndsWith(String.Concat(Enumerable.Repeat("     " & vbLf, 3)), cozinha)
        Assert.Contains("Produto: Suco de laranja" & vbCrLf & "Quantidade:   1", bar)
        Assert.EndsWith(String.Concat(Enumerable.Repeat("     " & vbLf, 5)) & Corte, bar)
        Assert.Contains("Produto: Pizza calabresa", pizzaria)
        Assert.EndsWith(vbCrLf & ChrW(27) & "m", pizzaria)
        Assert.Contains("Produto: Pudim", daruma)
        Assert.EndsWith("<sl>3</sl>", daruma)
        AssertTodosImpressos()
        Assert.Equal("", Principal.txtFalhas.Text)

        ' A second poll must print nothing new, so every file must still equal what the first poll
        ' wrote.
        Buscar()

        Assert.Equal(cozinha, Impresso("cozinha"))
        Assert.Equal(bar, Impresso("bar"))
        Assert.Equal(pizzaria, Impresso("pizzaria"))
        Assert.Equal(daruma, Impresso("DarumaDR700"))
    End Sub

    <Fact>
    Public Sub ComAImpressaoSuspensaMarcaOsItensENadaSai()
        ' With PermitirImpressaoProdutos set to 'Nao', printing is suspended.
        banco.Executar("update tblConfiguracaoGeral set Definicao = 'Nao' where Descricao = 'PermitirImpressaoProdutos'")
        banco.Vender("1001", "Mesa 5", (1, 1), (3, 1))
        ' Two zero-product rows: one in the pending sale 1001, and one in sale 1000, which is
        ' already finalized and marked printed.
        banco.Executar("insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, Situacao, Impresso, Obs) values ('1001', 0, 'Sem produto', 'Gravado', '', '')")
        banco.Executar("insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, Situacao, Impresso, Obs) values ('1000', 0, 'Sem produto', 'Finalizado', 's', '')")
        Iniciar()

        Buscar()

        Dim linhas = Itens()
        ' Only three rows remain after the poll, so one of the two "Sem produto" rows was removed.
        Assert.Equal({"X-Burguer", "Suco de laranja", "Sem produto"}, linhas.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("DescProduto"))))
        For Each item As DataRow In linhas.Rows.Cast(Of DataRow).Take(2)
            Assert.Equal("s", item("Impresso"))
            Assert.EndsWith(", Impressão suspensa por configuração = PermitirImpressaoProdutos", CStr(item("Historico")))
        Next
        ' Nothing may reach either the spool's .prn files or the raw folder spool/in.
        Assert.Empty(Directory.GetFiles("spool", "*.prn"))
        Assert.Empty(Directory.GetFiles("spool/in"))
    End Sub

    <Fact>
    Public Sub NaImpressaoDiretaCadaGrupoSaiPeloDriverEOCorteNaImpressoraDoModelo()
        Dim fila = NovaFila()
        ' Only group 1 is kept, set to a Windows driver on this test's queue with the Elgin cut,
        ' so every item goes to one ticket.
        banco.Executar($"update tblGrupoProduto set Impressora = '{fila}', ModeloImpressora = 'Windows', PrimeiraColuna = '5', LarguraImpressao = '78',
                         QuatidadeColunas = '38', TamanhoCabecalho = '10', TamCodProduto = '8', TamDescProduto = '8', TamObsProduto = '8', TamVlrProduto = '8',
                         SaltoCorte = '2', ModeloImpressoraCorte = 'Elgin', ComandoCorte = 's' where Cod = 1")
        banco.Executar("delete from tblGrupoProduto where Cod <> 1")
        banco.Vender("1001", "Mesa 5", (1, 2), (2, 1))
        Iniciar()
        ' NovaPasta cleared this setting, so the "s" here was set by the start-up.
        Assert.Equal("s", Configuracao.ImpressaoDireta)

        Buscar()

        Dim ticket = Assert.Single(PdfsNovos())
        Assert.Contains("Mesa", ticket)
        ' The spaces are collapsed because -layout pads the columns between the label and the
        ' number.
        Assert.Contains("Numero Venda: 1001", ticket.Replace("   ", " ").Replace("  ", " "))
        Assert.Matches("X-Burguer[\s\S]*Batata frita", ticket)
        Assert.Equal("     " & vbLf & "     " & vbLf & Corte, Impresso(fila))
        ' The paper is (78 - 10) * 3.77 rounded, plus 20, hundredths of an inch wide.
        Assert.Equal(276, Principal.PrintDocument1.DefaultPageSettings.PaperSize.Width)
        AssertTodosImpressos()

        ' A second poll must send no new job, because the items are already marked as printed.
        Buscar()

        Assert.Empty(PdfsNovos())
    End Sub

    <Fact>
    Public Sub NaImpressaoDiretaOsDadosDoClienteEOsTitulosSaemNoTicket()
        Dim fila = NovaFila()
        Iniciar()
        Dim texto = "cabecalho:" & vbCrLf & "TL-Mesa 5" & vbCrLf & "TL-Mesa 6" & vbCrLf & "Dados do Cliente:" & vbCrLf & "Cliente: Ana Souza" & vbCrLf & "produtos:" & vbCrLf & "PD-Produto: X-Burguer"

        ' The drawing is called directly with the section markers and TL-/PD- prefixes in the
        ' text, followed by the layout values and empty optional fields.
        Assert.True(Principal.ImpressaoNovaWindows(fila, texto, "5", "10", "78", "38", "8", "8", "8", "8", "", "", "", "", "", "", "", ""))

        ' pdftotext ends lines with LF, so splitting on it gives one entry per printed line.
        Dim linhas = Assert.Single(PdfsNovos()).Split(ChrW(10))
        Assert.Contains(linhas, Function(l) l.Contains("Cliente: Ana Souza"))
        ' Titles of the same length are centred alike.
        Dim recuo = Function(t As String) linhas.First(Function(l) l.Contains(t)).IndexOf(t)
        Assert.Equal(recuo("Mesa 5"), recuo("Mesa 6"))
    End Sub

    <Fact>
    Public Sub NaImpressaoDiretaUndSaiUmTicketPorUnidadeESimUmPorItem()
        Dim fila = NovaFila()
        banco.Executar($"update tblGrupoProduto set Impressora = '{fila}', ModeloImpressora = 'Windows', PrimeiraColuna = '5', LarguraImpressao = '78',
                         QuatidadeColunas = '38', TamanhoCabecalho = '10', TamCodProduto = '8', TamDescProduto = '8', TamObsProduto = '8', TamVlrProduto = '8',
                         ImpressaoUnitaria = case when Cod = 1 then 'UND' else 'SIM' end where Cod in (1, 2)")
        banco.Executar("delete from tblGrupoProduto where Cod > 2")
        banco.Vender("1001", "Mesa 5", (1, 3), (3, 2))
        Iniciar()

        Buscar()

        Dim tickets = PdfsNovos()
        ' UND splits the 3 X-Burgers into three tickets of quantity 1. SIM gives one ticket for
        ' the Suco with its full quantity of 2, so 3 + 1 = 4.
        Assert.Equal(4, tickets.Count)
        Assert.Equal(3, tickets.Where(Function(t) t.Contains("X-Burguer")).Count())
        Assert.All(tickets.Where(Function(t) t.Contains("X-Burguer")), Sub(t) Assert.Matches("Quantidade:\s+1\b", t))
        Assert.Matches("Quantidade:\s+2\b", Assert.Single(tickets.Where(Function(t) t.Contains("Suco de laranja"))))
        AssertTodosImpressos()
    End Sub

    <Fact>
    Public Sub NaImpressaoDiretaOsValesSaemUmPorItemAlemDoTicket()
        Dim fila = NovaFila()
        banco.Executar($"update tblGrupoProduto set Impressora = '{fila}', ModeloImpressora = 'Windows', PrimeiraColuna = '5', LarguraImpressao = '78',
                         QuatidadeColunas = '38', TamanhoCabecalho = '10', TamCodProduto = '8', TamDescProduto = '8', TamObsProduto = '8', TamVlrProduto = '8' where Cod = 1")
        banco.Executar("delete from tblGrupoProduto where Cod <> 1")
        ' Both settings must be inserted, because the sample shop has no rows for them.
        banco.Executar("insert into tblConfiguracaoGeral (Descricao, Definicao) values ('ImpressaoPedidoUnitario', 'SIM')")
        banco.Executar("insert into tblConfiguracaoGeral (Descricao, Definicao) values ('CabecalhoPedidoUnitario', 'VALE')")
        banco.Vender("1001", "Mesa 5", (1, 2), (2, 1))
        Iniciar()

        Buscar()

        Dim tickets = PdfsNovos()
        ' The sale has two item lines but three units, so the two VALE tickets go one per item,
        ' and the group ticket comes last.
        Assert.Equal(3, tickets.Count)
        Assert.Equal(2, tickets.Where(Function(t) t.StartsWith("VALE") AndAlso t.Contains("Valido apenas para o dia")).Count())
        Assert.Matches("X-Burguer[\s\S]*Batata frita", tickets.Last())
    End Sub

    <Fact>
    Public Sub CompletaPorImpressoraComViasEVariasImpressorasPorGrupo()
        banco.Executar("insert into tblConfiguracaoGeral (Descricao, Definicao) values ('Impressao_Por_Grupo_ou_Impressora', 'IMPRESSORA')")
        banco.Executar("update tblConfiguracaoGeral set Definicao = '2' where Descricao = 'Vias_Impressao_Grupo'")
        ' The printers and models are split on "|" and paired by position, so each group prints to
        ' the kitchen as Padrão and to the expedition as Elgin.
        banco.Executar("update tblGrupoProduto set Impressora = 'spool/in/cozinha|spool/in/expedicao', ModeloImpressora = 'Padrão|Elgin' where Cod in (1, 2)")
        banco.Vender("1001", "Mesa 5", (1, 1), (3, 1))
        Iniciar()

        Buscar()

        For Each impressora In {"cozinha", "expedicao"}
            Dim saida = Impresso(impressora)
            Assert.Equal(2, Vezes(saida, "Numero Venda:   1001"))
            Assert.Equal(2, Vezes(saida, "Produto: X-Burguer"))
            Assert.Equal(2, Vezes(saida, "Produto: Suco de laranja"))
        Next
        ' Two copies on the Elgin printer give two Corte commands, one per copy.
        Assert.Equal(2, Vezes(Impresso("expedicao"), Corte))
        AssertTodosImpressos()
    End Sub

    <Fact>
    Public Sub PorImpressoraOTicketDosItensComunsSaiMesmoSeguidoDeUmItemUnd()
        banco.Executar("insert into tblConfiguracaoGeral (Descricao, Definicao) values ('Impressao_Por_Grupo_ou_Impressora', 'IMPRESSORA')")
        ' Group 2 (Suco) is UND while group 1 prints normally, and both share the kitchen printer
        ' in per-printer mode.
        banco.Executar("update tblGrupoProduto set Impressora = 'spool/in/cozinha', ModeloImpressora = 'Padrão', ImpressaoUnitaria = case when Cod = 2 then 'UND' else '' end where Cod in (1, 2)")
        banco.Vender("1001", "Mesa 5", (1, 1), (3, 1))
        Iniciar()

        Buscar()

        Dim cozinha = Impresso("cozinha")
        Assert.Contains("Produto: X-Burguer", cozinha)
        Assert.Contains("Produto: Suco de laranja", cozinha)
    End Sub

    <Fact>
    Public Sub ResumidaSaiEmCadaImpressoraDoGrupoComOSeuModelo()
        banco.Executar("update tblConfiguracaoTerminal set tipoImpressaoGrupo = 'Resumida'")
        ' Group 1 has two printers with different models, and only the Bematech one must end with
        ' ESC m.
        banco.Executar("update tblGrupoProduto set Impressora = 'spool/in/cozinha|pizzaria', ModeloImpressora = 'Padrão|Bematech MP-4200' where Cod = 1")
        banco.Vender("1001", "Mesa 5", (1, 1))
        Iniciar()

        Buscar()

        Assert.Contains("Produto: X-Burguer", Impresso("cozinha"))
        Assert.DoesNotContain(ChrW(27) & "m", Impresso("cozinha"))
        Assert.Contains("Produto: X-Burguer", Impresso("pizzaria"))
        Assert.EndsWith(vbCrLf & ChrW(27) & "m", Impresso("pizzaria"))
    End Sub

    <Fact>
    Public Sub UmTicketQueNaoSePodeGravarFicaNoRegistroDeFalhas()
        ' The test expects a group name with a slash to make the ticket impossible to write, with
        ' the failure logged in complete mode and then in Resumida.
        banco.Executar("update tblGrupoProduto set GrupoPrduto = 'Bar/Copa' where Cod = 2")
        banco.Vender("1001", "Mesa 5", (3, 1))
        Iniciar()

        Buscar()

        Assert.Contains("Erro ao imprimir os pedidos da venda 1001:", Principal.txtFalhas.Text)

        ' Only the in-memory setting changes here; Iniciar is not run again, and the poll uses the
        ' new mode.
        Configuracao.tipoImpressaoGrupo = "Resumida"
        banco.Vender("1002", "Mesa 6", (3, 1))
        Buscar()

        Assert.Contains("Erro ao imprimir o item do grupo Bar/Copa:", Principal.txtFalhas.Text)
    End Sub

    <Fact>
    Public Sub ResumidaSaiUmTicketPorItemEmCadaFamilia()
        banco.Executar("update tblConfiguracaoTerminal set tipoImpressaoGrupo = 'Resumida'")
        banco.Vender("1001", "Mesa 5", (1, 1), (2, 1), (3, 1), (5, 1), (6, 1))
        Iniciar()

        Buscar()

        ' Products 1 and 2 are both in the kitchen group, and Resumida gives each item its own
        ' ticket, so the sale number appears twice.
        Assert.Equal(2, Vezes(Impresso("cozinha"), "Numero Venda:   1001"))
        Assert.Contains("X-Burguer", Impresso("cozinha"))
        Assert.Contains("Batata frita", Impresso("cozinha"))
        Assert.Equal(1, Vezes(Impresso("bar"), Corte))
        Assert.Contains("Suco de laranja", Impresso("bar"))
        Assert.Contains("Pizza calabresa", Impresso("pizzaria"))
        Assert.Contains("Pudim", Impresso("DarumaDR700"))
        AssertTodosImpressos()
    End Sub

    <Fact>
    Public Sub CompletaComUndSaiUmTicketPorUnidadeESimUmPorItem()
        banco.Executar("update tblGrupoProduto set ImpressaoUnitaria = 'UND' where Cod = 1")
        banco.Executar("update tblGrupoProduto set ImpressaoUnitaria = 'SIM' where Cod = 2")
        banco.Vender("1001", "Mesa 5", (1, 3), (3, 2))
        Iniciar()

        Buscar()

        ' Three one-unit tickets come from UND. The bar gets a single ticket of 2 and a single
        ' Corte.
        Assert.Equal(3, Vezes(Impresso("cozinha"), "Produto: X-Burguer" & vbCrLf & "Quantidade:   1"))
        Assert.Equal(1, Vezes(Impresso("bar"), "Produto: Suco de laranja" & vbCrLf & "Quantidade:   2"))
        Assert.Equal(1, Vezes(Impresso("bar"), Corte))
        AssertTodosImpressos()
    End Sub

    <Fact>
    Public Sub ComImpressoesMultiplasCadaProdutoSaiNaSuaImpressora()
        ' The setting must be inserted, because the sample shop has no row for it. The products
        ' then print to their own printers and not to their group's.
        banco.Executar("insert into tblConfiguracaoGeral (Descricao, Definicao) values ('ImpressoesMultiplas', 'Sim')")
        banco.Executar("update tblProduto set ImpressoraProduto = 'spool/in/chapa' where cod = 1")
        banco.Executar("update tblProduto set ImpressoraProduto = 'spool/in/fritadeira' where cod = 2")
        banco.Vender("1001", "Mesa 5", (1, 1), (2, 1), (3, 1))
        Iniciar()

        Buscar()

        Assert.Contains("X-Burguer", Impresso("chapa"))
        Assert.DoesNotContain("Batata", Impresso("chapa"))
        Assert.Contains("Batata frita", Impresso("fritadeira"))
        Assert.Equal("", Impresso("cozinha"))
        Assert.Equal("", Impresso("bar"))
        Dim linhas = Itens()
        Assert.Equal("sim", linhas.Rows(0)("Impresso"))
        ' Product 3 has no printer of its own, so with ImpressoesMultiplas its item stays
        ' unprinted and the group printers get nothing.
        Assert.Equal("", linhas.Rows(2)("Impresso"))

        banco.Executar("update tblConfiguracaoTerminal set tipoImpressaoGrupo = 'Resumida'")
        banco.Vender("1002", "Mesa 6", (1, 1), (2, 1))
        ' The start-up is run again so the terminal's new Resumida mode is loaded before the
        ' second poll.
        Iniciar()
        Buscar()

        Assert.Equal(2, Vezes(Impresso("chapa"), "X-Burguer"))
        Assert.Equal(2, Vezes(Impresso("fritadeira"), "Batata frita"))
    End Sub

    <Fact>
    Public Sub UmaImpressoraInalcancavelFicaNoRegistroDeFalhasEABuscaContinua()
        ' Group 3's printer points into a folder that does not exist.
        banco.Executar("update tblGrupoProduto set Impressora = 'spool/fora/mp4200' where Cod = 3")
        banco.Vender("1001", "Mesa 5", (5, 1))
        Iniciar()
        ' The spool variable is changed only after the start-up. The message then names the
        ' group's port and its Bematech model.
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", "naoexiste")

        Buscar()

        Assert.Contains("Bematech Não foi possivel abrir a porta spool/fora/mp4200 da impressora Bematech MP-4200!", Principal.txtFalhas.Text)
        ' Once the spool is restored, the next poll must still print a new sale, which proves that
        ' the failure did not stop the polling.
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", Path.GetFullPath("spool"))
        banco.Vender("1002", "Mesa 6", (1, 1))

        Buscar()

        Assert.Contains("Numero Venda:   1002", Impresso("cozinha"))
    End Sub

End Class
