''' <summary>
''' Delivery slips, the cashier copy, the queued print jobs and the four-hour close, through the
''' poll as the timer's thread runs it after the start-up.
''' </summary>
Public Class EntregaTestes
    Inherits TesteDaLoja

    ''' <summary>
    ''' Each test starts with a client in tblCliente and the optional delivery printer set to the
    ''' spool folder spool/in/entrega. ModeloImpressoraCozinhaPedido starts as Epson T20, and tests
    ''' that need another model call Configurar again.
    ''' </summary>
    Public Sub New()
        ' VenderEntrega links its sales to CodCliente '1', and the slip assertions expect that
        ' code to come back with this row's name and address.
        banco.Executar("insert into tblCliente (NomeCliente, EnderecoCliente, NumeroCliente, BairroCliente, CidadeCliente, EstadoCliente, ObsCliente, TelefoneCliente, CelularCliente)
                        values ('João da Silva', 'Rua das Flores', '10', 'Centro', 'São Paulo', 'SP', 'Perto da praça', '3333-0000', '99999-0000')")
        Configurar("ImpressoraEntregaOpcional", "spool/in/entrega")
        Configurar("ModeloImpressoraCozinhaPedido", "Epson T20")
    End Sub

    Private Sub Configurar(descricao As String, definicao As String)
        ' Deleting before inserting keeps one row per Descricao, so a second call replaces the
        ' value (for example the constructor's printer model). Both arguments go inside quoted SQL
        ' literals, so they must not contain a single quote.
        banco.Executar($"delete from tblConfiguracaoGeral where Descricao = '{descricao}'
                         insert into tblConfiguracaoGeral (Descricao, Definicao) values ('{descricao}', '{definicao}')")
    End Sub

    ''' <summary>A delivery sale of the client, with a delivery fee of 5 and two items.</summary>
    Private Sub VenderEntrega(venda As String)
        ' Both items are inserted with Impresso '' so the poll sees them as pending, and both
        ' share the sale's MesaComanda. The first item's Obs 'sem cebola' is what the slip shows
        ' on its own line under that item.
        banco.Executar($"insert into tblCupomVenda (CodigoVenda, NumeroAberturaCaixa, NomeUsuario, ValorTotalProduto, TipoVenda, StatusVenda, CodCliente, AtendDelivery, TaxaEntrega, ValorDesconto, ObsVenda, MesaComanda, NomeClienteMesa, DataVenda, HoraVenda, PcTerminal)
                         values ('{venda}', 1, 'Caixa', 30, 'Delivery', 'Gravado', '1', 'Márcia', 5, 0, 'Troco para 50', 'Delivery - João', 'João', getdate(), getdate(), '{Environment.MachineName}')
                         insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
                         values ('{venda}', 1, 'X-Burguer', 1, 18, 18, 'Gravado', '', '', getdate(), '1', '1', 'sem cebola', 'Delivery - João')
                         insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
                         values ('{venda}', 3, 'Suco de laranja', 1, 7, 7, 'Gravado', '', '', getdate(), '2', '1', '', 'Delivery - João')")
    End Sub

    Private Function Impressos(venda As String) As String()
        ' Ordering by cod returns the items in insertion order, so the result lines up with the
        ' inserts, e.g. {"", ""} before a poll and {"sim", "sim"} after a successful slip.
        Return banco.Consultar($"select Impresso from tblProdVendido where CodigoVenda = '{venda}' order by cod").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub AEntregaSaiFormatadaNaImpressoraDeEntregaEMarcaAVenda()
        ' With both delivery switches on, the sale is expected to go to the entrega spool and
        ' nothing to reach the kitchen spool.
        Configurar("ImprimirDeliveryNoPedido", "SIM")
        Configurar("ImprimirDelivery_ou_Comenda", "SIM")
        VenderEntrega("2001")
        Iniciar()

        Buscar()

        Dim entrega = Impresso("entrega")
        ' The slip must open with ESC ! 0 (normal print mode) and ESC a '2' (right alignment in
        ' ESC/POS), then the indented title.
        Assert.StartsWith(ChrW(27) & "!" & ChrW(0) & ChrW(27) & "a2" & "             Entrega", entrega)
        Assert.Contains("Codigo da Venda: 2001", entrega)
        ' Data fields lose their accents on this slip: João becomes Joao, São Paulo becomes Sao
        ' Paulo, Márcia becomes Marcia, and X-Burguer loses its hyphen. Fixed labels such as
        ' "Endereço" keep theirs.
        Assert.Contains("Cliente: 1  Joao da Silva", entrega)
        Assert.Contains("Endereço:   Rua das Flores", entrega)
        Assert.Contains("Numero: 10  Bairro: Centro", entrega)
        Assert.Contains("Cidade: Sao Paulo  Estado: SP", entrega)
        Assert.Contains("Atendente:  Marcia", entrega)
        ' Item lines read order, product code and description, e.g. OrdemCupom 1, product 1 gives
        ' "1 - 1 / XBurguer". An item's Obs follows after an LF with a " - " prefix.
        Assert.Contains("1 - 1 / XBurguer" & vbLf & " - sem cebola", entrega)
        Assert.Contains("2 - 3 / Suco de laranja", entrega)
        Assert.Contains("Total produtos:            R$ 20,00", entrega)
        Assert.Contains("Valor  Entrega:            R$ 5,00", entrega)
        Assert.Contains("Troco ou Cartao:  Troco para 50", entrega)
        Assert.EndsWith(Corte, entrega)
        ' The sale number appears once, so with no Vias_Impressao_Delivery setting a single copy
        ' goes out.
        Assert.Equal(1, Vezes(entrega, "Codigo da Venda"))
        Assert.Equal({"sim", "sim"}, Impressos("2001"))
        ' The kitchen spool stays empty because the delivery sale went only to the delivery
        ' printer.
        Assert.Equal("", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub SemFormatacaoSaemAsViasEQuandoFalhaNadaEMarcadoETentaDeNovo()
        ' This terminal's delivery format is switched to 'Sem formatação'. SOMENTE_DELIVERY plus
        ' two delivery vias should yield two plain copies and no kitchen ticket.
        banco.Executar("update tblConfiguracaoTerminal set ImpEntregaC_S_Format = 'Sem formatação'")
        Configurar("Vias_Impressao_Delivery", "2")
        Configurar("ImprimirDeliveryNoPedido", "SOMENTE_DELIVERY")
        Configurar("ModeloImpressoraCozinhaPedido", "Bematech MP-4200")
        VenderEntrega("2001")
        Iniciar()
        ' The spool variable is changed after Iniciar, yet the next poll fails, so the spool path
        ' is resolved when printing rather than at start-up.
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", "naoexiste")

        Buscar()

        ' After a failed port open both items stay '', which is what lets the next poll pick the
        ' sale up again. The logged message starts with the configured model name and names the
        ' port.
        Assert.Equal({"", ""}, Impressos("2001"))
        Assert.Contains("Bematech Não foi possivel abrir a porta spool/in/entrega", Principal.txtFalhas.Text)
        ' Pointing the variable back at the real spool folder lets the following poll succeed.
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", Path.GetFullPath("spool"))

        Buscar()

        ' Two vias put the sale header into the entrega output twice, and only then are the items
        ' marked.
        Assert.Equal(2, Vezes(Impresso("entrega"), "Codigo da Venda: 2001"))
        Assert.Equal({"sim", "sim"}, Impressos("2001"))
        Assert.Equal("", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub MesaBalcaoDeliverySaiNoLayoutVendaBalcaoParaUmaMesa()
        ' Imprimir_Mesa_Balcao_Delivery sends an ordinary table sale through the delivery printer
        ' in the "Venda Balcao" layout instead of to the kitchen.
        Configurar("Imprimir_Mesa_Balcao_Delivery", "Sim")
        banco.Vender("1001", "Mesa 5", (1, 2))
        Iniciar()

        Buscar()

        Dim entrega = Impresso("entrega")
        Assert.Contains("Venda Balcao", entrega)
        Assert.Contains("Mesa ou Comanda: Mesa 5", entrega)
        Assert.Contains("1 - 1 / XBurguer", entrega)
        Assert.Equal({"sim"}, Impressos("1001"))
        Assert.Equal("", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub EntregaAutomaticaSoParaMesasDelivery()
        ' With automatic delivery printing, only the delivery sale gets a slip. The table sale
        ' (product 2, Batata frita) still goes to the kitchen, and the delivery sale's X-Burguer
        ' does not.
        Configurar("Imprimir_Delivery_Automaticamente", "Sim")
        VenderEntrega("2001")
        banco.Vender("1001", "Mesa 5", (2, 1))
        Iniciar()

        Buscar()

        Assert.Contains("Codigo da Venda: 2001", Impresso("entrega"))
        Assert.DoesNotContain("Batata", Impresso("entrega"))
        Assert.Equal({"sim", "sim"}, Impressos("2001"))
        Assert.Contains("Batata frita", Impresso("cozinha"))
        Assert.DoesNotContain("X-Burguer", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub GrupoSomenteDeliveryImprimeOsGruposSoDasVendasDelivery()
        ' Imprimir_Grupo_Somente_Delivery limits kitchen tickets to delivery sales. The table
        ' sale's item stays '' and no delivery slip is made.
        Configurar("Imprimir_Grupo_Somente_Delivery", "Sim")
        VenderEntrega("2001")
        banco.Vender("1001", "Mesa 5", (2, 1))
        Iniciar()

        Buscar()

        Assert.Contains("X-Burguer", Impresso("cozinha"))
        Assert.DoesNotContain("Batata", Impresso("cozinha"))
        Assert.Equal({""}, Impressos("1001"))
        Assert.Equal("", Impresso("entrega"))
    End Sub

    <Fact>
    Public Sub OTicketDaCozinhaMostraSoAsLinhasDeEnderecoPedidas()
        ' Only the address lines switched on appear on the kitchen ticket, Rua then Telefone with
        ' Celular, joined by CRLF. Bairro and Referencia lines stay out.
        Configurar("PedCozRua", "sim")
        Configurar("PedCozTelefone", "sim")
        VenderEntrega("2001")
        Iniciar()

        Buscar()

        Dim cozinha = Impresso("cozinha")
        Assert.Contains("Rua: Rua das Flores" & vbCrLf & "Telefone: 3333-0000 Celular: 99999-0000", cozinha)
        Assert.DoesNotContain("Bairro", cozinha)
        Assert.DoesNotContain("Referencia", cozinha)
    End Sub

    <Fact>
    Public Sub NaImpressaoDiretaADeliverySaiNoDriverDaImpressoraDeEntregaEMarcaAVenda()
        Dim fila = NovaFila()
        ' Setting every group to model 'Windows' on the queue from NovaFila, with explicit column
        ' and size settings, makes the slip go through the printer driver instead of the spool.
        banco.Executar($"update tblGrupoProduto set Impressora = '{fila}', ModeloImpressora = 'Windows', PrimeiraColuna = '5', LarguraImpressao = '78',
                         QuatidadeColunas = '38', TamanhoCabecalho = '10', TamCodProduto = '8', TamDescProduto = '8', TamObsProduto = '8', TamVlrProduto = '8'")
        Configurar("ImprimirDeliveryNoPedido", "SIM")
        Configurar("ImpressoraEntregaOpcional", fila)
        VenderEntrega("2001")
        Iniciar()

        Buscar()

        ' Driver printing still writes the spool-style slip text to this fixed file, including
        ' "Valor  Entrega" with two spaces.
        Dim arquivo = File.ReadAllText("C:\Taltedex_\Impressoes_\ImpressaoDelivery.txt")
        Assert.Contains("Codigo da Venda: 2001", arquivo)
        Assert.Contains("Valor  Entrega:            R$ 5,00", arquivo)
        Assert.Equal({"sim", "sim"}, Impressos("2001"))
        Dim slip = Assert.Single(PdfsNovos())
        ' In the driver output the client line uses " - " and X-Burguer keeps its hyphen. The
        ' pattern Jo.+o accepts whatever the ã becomes in the PDF's text.
        Assert.Matches("Cliente: 1 - Jo.+o da Silva[\s\S]*Rua das Flores", slip)
        Assert.Matches("1 - 1 / X-Burguer[\s\S]*2 - 3 / Suco de laranja", slip)
        Assert.Matches("Valor Entrega: +R\$ 5,00[\s\S]*Troco ou Cartao: Troco para 50", slip)
        ' No further PDF appears, so the sale reached the queue exactly once.
        Assert.Empty(PdfsNovos())
    End Sub

    <Fact>
    Public Sub ACopiaDoCaixaSaiNaImpressoraDoTerminalComOsComandosDoPedido()
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Epson T20'")
        ' Impressao_Pedido_no_Caixa 'SIM' copies each group ticket to the terminal's printer. The
        ' bold, centre and size settings shape that copy.
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        Configurar("Usar_Negrito_Impressao_Pedido", "Sim")
        Configurar("Orientacao_Impressao_Pedido", "Centro")
        Configurar("Tamanho_Impressao_Pedido", "G")
        banco.Vender("1001", "Mesa 5", (1, 1), (5, 1))
        Iniciar()

        Buscar()

        Dim caixa = Impresso("caixa")
        ' The copy opens with ESC E (bold) and ESC a '1' (centre), taken from the bold and
        ' orientation settings.
        Assert.StartsWith(ChrW(27) & "E" & ChrW(27) & "a1" & ChrW(27) & "!" & ChrW(0) & "           Mesa", caixa)
        Assert.Contains("Pedido Grupo Cozinha", caixa)
        Assert.Contains("Pedido Grupo Pizzaria", caixa)
        ' Products 1 and 5 fall into two groups, Cozinha and Pizzaria. Each group ticket ends with
        ' ESC @, five lines of five spaces and the cut, so the trailer appears twice.
        Assert.Equal(2, Vezes(caixa, ChrW(27) & "@" & String.Concat(Enumerable.Repeat("     " & vbLf, 5)) & Corte))
        Assert.Contains("Pedido Grupo Cozinha", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub ACopiaDoCaixaADireitaSaiAlinhadaADireitaEAFalhaDaImpressoraFicaNoRegistro()
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Epson T20'")
        ' Group 2 is switched to per-item printing to check that those tickets also keep the
        ' chosen alignment.
        banco.Executar("update tblGrupoProduto set ImpressaoUnitaria = 'SIM' where Cod = 2")
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        Configurar("Orientacao_Impressao_Pedido", "Direita")
        banco.Vender("1001", "Mesa 5", (1, 1), (3, 1))
        Iniciar()

        Buscar()

        Dim caixa = Impresso("caixa")
        ' Both tickets carry ESC a '2', and no ESC a '0' resets them to the left.
        Assert.Equal(2, Vezes(caixa, ChrW(27) & "a2"))
        Assert.DoesNotContain(ChrW(27) & "a0", caixa)
        Assert.DoesNotContain("Não foi possivel comunicar com a impressora!", Principal.txtFalhas.Text)

        banco.Vender("1002", "Mesa 6", (1, 1))
        ' The second sale is polled with the spool unreachable. The generic printer message must
        ' appear only now, not after the first poll.
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", "naoexiste")
        Buscar()

        Assert.Contains("Não foi possivel comunicar com a impressora!", Principal.txtFalhas.Text)
    End Sub

    <Fact>
    Public Sub NumaBematechACopiaDoCaixaSaiNoTerminalENaoNaCozinha()
        ' On a Bematech model the copy goes to the 'caixa' spool and ends with ESC m rather than
        ' the Corte sequence. The kitchen still gets a single ticket.
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Bematech MP-4200', CaminhoImprCaixa = 'caixa'")
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        banco.Vender("1001", "Mesa 5", (1, 1))
        Iniciar()

        Buscar()

        Assert.Contains("Pedido Grupo Cozinha", Impresso("caixa"))
        Assert.EndsWith(ChrW(27) & "m", Impresso("caixa"))
        Assert.Equal(1, Vezes(Impresso("cozinha"), "Pedido Grupo Cozinha"))
    End Sub

    <Fact>
    Public Sub NaResumidaACopiaDoCaixaECadaTicketDestaVenda()
        ' In the Resumida layout each product of sale 7001 is its own ticket, so the copy holds
        ' the sale header twice and each product once.
        banco.Executar("update tblConfiguracaoTerminal set tipoImpressaoGrupo = 'Resumida', ModeloImpressoraSat = 'Epson T20'")
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        banco.Vender("7001", "Mesa 5", (1, 1), (2, 1))
        Iniciar()

        Buscar()

        Dim caixa = Impresso("caixa")
        Assert.Equal(2, Vezes(caixa, "Numero Venda:   7001"))
        Assert.Equal(1, Vezes(caixa, "Produto: X-Burguer"))
        Assert.Equal(1, Vezes(caixa, "Produto: Batata frita"))
    End Sub

    <Fact>
    Public Sub NumaImpressoraCruaACopiaDoCaixaComAcentosChegaInteira()
        ' 'caixaraw' is the terminal printer used here to check that accented text in
        ' NomeClienteMesa and Obs passes through unchanged.
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Epson T20', CaminhoImprCaixa = 'caixaraw'")
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        banco.Vender("1001", "Mesa 5", (1, 1))
        banco.Executar("update tblCupomVenda set NomeClienteMesa = 'João'
                        update tblProdVendido set Obs = 'pouco sal, não apimentar, pão à parte'")
        Iniciar()

        Buscar()

        ' The kitchen ticket is also written to this fixed file. The terminal copy must contain
        ' that text whole, followed by ESC @, so no accented character is lost or re-encoded.
        Dim ticket = File.ReadAllText("C:\Hermes_\Impressoes_\ImpressaoGrupoCozinha.txt")
        Assert.Contains("obs: pouco sal, não apimentar, pão à parte", ticket)
        Assert.Contains(ticket & ChrW(27) & "@", Impresso("caixaraw"))
    End Sub

    <Fact>
    Public Sub MesaDeliveryBalcaoMandaAsVendasSemMesaSoParaOCaixa()
        ' MESA/DELIVERY/BALCAO splits by sale: the sale with a table ("Mesa 5") prints in the
        ' kitchen, and the one with an empty table only at the cashier.
        Configurar("Impressao_Pedido_no_Caixa", "MESA/DELIVERY/BALCAO")
        banco.Vender("1001", "Mesa 5", (1, 1))
        banco.Vender("1002", "", (2, 1))
        Iniciar()

        Buscar()

        Assert.Contains("Numero Venda:   1001", Impresso("cozinha"))
        Assert.DoesNotContain("Numero Venda:   1002", Impresso("cozinha"))
        Assert.Contains("Numero Venda:   1002", Impresso("caixa"))
        Assert.DoesNotContain("Numero Venda:   1001", Impresso("caixa"))
    End Sub

    <Fact>
    Public Sub AUnitariaDoCaixaSaiUmaVezPorVia()
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Bematech MP-2500', CaminhoImprCaixa = 'caixa'")
        ' With per-item printing on group 1 and two group vias, the cashier copy should repeat the
        ' unit ticket once per via.
        banco.Executar("update tblGrupoProduto set ImpressaoUnitaria = 'SIM' where Cod = 1")
        Configurar("Impressao_Pedido_no_Caixa", "SIM")
        Configurar("Vias_Impressao_Grupo", "2")
        banco.Vender("1001", "Mesa 5", (1, 2))
        Iniciar()

        Buscar()

        Assert.Equal(2, Vezes(Impresso("caixa"), "Produto: X-Burguer"))
        ' Each via carries one ESC w, so two vias give two.
        Assert.Equal(2, Vezes(Impresso("caixa"), ChrW(27) & "w"))
    End Sub

    <Fact>
    Public Sub OTrabalhoDaFilaDeImpressaoSaiNaImpressoraSatEFicaImpresso()
        banco.Executar("update tblConfiguracaoTerminal set ModeloImpressoraSat = 'Elgin'")
        ' Two Sangria jobs are queued, one now and one dated 2020-01-01. Only the recent one is
        ' expected to print.
        banco.Executar("insert into tblImpressao (TipoImpressao, Cabecalho, Corpo, Rodape, Impresso, dataHoraAtualizacao) values ('Sangria', 'SANGRIA', 'Valor: 50,00', 'Caixa 001', '', getdate())")
        banco.Executar("insert into tblImpressao (TipoImpressao, Cabecalho, Corpo, Rodape, Impresso, dataHoraAtualizacao) values ('Sangria', 'ANTIGA', 'Valor: 10,00', 'Caixa 001', '', '20200101')")
        Iniciar()

        Buscar()

        Dim caixa = Impresso("caixa")
        ' Job layout: header, dashed rule, body indented four spaces, rule and footer, each ending
        ' in LF. The job then ends with two lines of five spaces and the cut.
        Assert.StartsWith("SANGRIA" & vbLf & "    ------------------------------" & vbLf & "    Valor: 50,00" & vbLf & "    ------------------------------" & vbLf & "Caixa 001", caixa)
        Assert.EndsWith("     " & vbLf & "     " & vbLf & Corte, caixa)
        Assert.DoesNotContain("ANTIGA", caixa)
        Dim trabalhos = banco.Consultar("select Cabecalho, Impresso from tblImpressao")
        ' After the poll only the printed job remains in tblImpressao, and it is marked 'Sim'.
        Assert.Equal("SANGRIA", Assert.Single(trabalhos.Rows.Cast(Of DataRow))("Cabecalho"))
        Assert.Equal("Sim", trabalhos.Rows(0)("Impresso"))

        Buscar()

        ' A second poll adds nothing to the spool, because the job is already marked 'Sim'.
        Assert.Equal(caixa, Impresso("caixa"))
    End Sub

    <Fact>
    Public Sub QuatroHorasDepoisDoInicioABuscaFechaAJanela()
        Iniciar()
        ' Checking the time limit makes each poll compare the time against HorarioUso. The first
        ' poll, right after start-up, leaves FecharAplicativo empty.
        Principal.cbxLimiteTempo.Checked = True
        Buscar()
        Assert.Equal("", ImpressaoBelsaRia.PesaquisarImpressaoGrupoPendente.FecharAplicativo)

        ' The program started four hours ago.
        ImpressaoBelsaRia.PesaquisarImpressaoGrupoPendente.HorarioUso = ImpressaoBelsaRia.PesaquisarImpressaoGrupoPendente.HorarioUso.AddHours(-4)
        ' With HorarioUso four hours back, this poll decides to close. The next timer tick then
        ' disposes the window and leaves Reiniciar_6_Horas saved as "s".
        Buscar()
        Dim janela = Principal
        Clicar(janela, "ConferirPedido_Tick")

        Assert.True(janela.IsDisposed)
        Assert.Equal("s", Configuracao.Reiniciar_6_Horas)
    End Sub

End Class
