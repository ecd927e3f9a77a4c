-- What a shop has before its first sale, for the terminal NOME_DO_PC (this computer's name).
-- README: sed "s/NOME_DO_PC/$(hostname)/g" db/exemplo-loja.sql > run/loja.sql, then run it with the
-- SQL Server stand-in's --script mode.
insert into tblDadosEmpresa (CodigoEmpresa, RasaoSocial, CnpjEmpresa) values (1, 'Restaurante Belsa Ria Ltda', '12.345.678/0001-90')
insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, NomePc, DataHoraAtualizacao) values ('1', 'NOME_DO_PC', 'NOME_DO_PC', getdate())
insert into tblConfiguracaoTerminal (CodigoTerminal, NomePcTerminal, ModeloImpressoraSat, CaminhoImprCaixa, tipoImpressaoGrupo, ImpEntregaC_S_Format, UsarTaxaServicoTerminal)
values ('1', 'NOME_DO_PC', 'Padrão', 'spool/in/caixa', 'Completa', 'Formatado', 'Não')
insert into tblImpressoras (DescricaoImpressora, CaminhoImpressora, orientacao, tamanho, IdComputador) values ('ImpressoraCaixa', 'spool/in/caixa', 'Esquerda', 'P', 'NOME_DO_PC')
insert into tblImpressoras (DescricaoImpressora, CaminhoImpressora, orientacao, tamanho, IdComputador) values ('ImpressoraSat', 'spool/in/caixa', 'Esquerda', 'P', 'NOME_DO_PC')
insert into tblcabecalhorodape (Cabecalho, Rodape) values ('Restaurante Belsa Ria', 'Obrigado pela preferência!')
insert into tblAberturaCaixa (NumeroCaixa, DataAbertura) values (1, getdate())
insert into tblConfiguracaoApp (Descricao, Definicao) values ('tipoImpressaoGrupo', 'Completa')
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('PermitirImpressaoProdutos', 'Sim')
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('Vias_Impressao_Grupo', '1')
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('Vias_Impressao_Delivery', '1')
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('SaltosImpressaoPedidos', '3')
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('TempoEsperaEntreImpressoesPedido', '1000')
-- Letter type, italic, underline, expanded and bold of the Bematech unit tickets' header, body and footer.
insert into tblConfiguracaoGeral (Descricao, Definicao) values ('CabtLetraPedido', '2'), ('CabItalicoPedido', '0'), ('CabSublinhadoPedido', '0'),
    ('CabExpandidoPedido', '1'), ('CabEnfatizadoPedido', '1'), ('CorptLetraPedido', '2'), ('CorpItalicoPedido', '0'), ('CorpSublinhadoPedido', '0'),
    ('CorpExpandidoPedido', '0'), ('CorpEnfatizadoPedido', '0'), ('RodtLetraPedido', '1'), ('RodItalicoPedido', '0'), ('RodSublinhadoPedido', '0'),
    ('RodExpandidoPedido', '0'), ('RodEnfatizadoPedido', '0')
-- Product groups with their printers (a '|' list of printers with a '|' list of models), one per
-- model family: File.Copy with blank lines (Padrão), File.Copy with the ESC/POS cut (Epson T20),
-- Bematech MP2032 calls, Daruma framework; then products.
insert into tblGrupoProduto (GrupoPrduto, Impressora, ModeloImpressora) values ('Cozinha', 'spool/in/cozinha', 'Padrão')
insert into tblGrupoProduto (GrupoPrduto, Impressora, ModeloImpressora) values ('Bar', 'spool/in/bar', 'Epson T20')
insert into tblGrupoProduto (GrupoPrduto, Impressora, ModeloImpressora) values ('Pizzaria', 'pizzaria', 'Bematech MP-4200')
insert into tblGrupoProduto (GrupoPrduto, Impressora, ModeloImpressora) values ('Sobremesas', 'daruma', 'Daruma DR700')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('X-Burguer', 1, 'Produzido')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('Batata frita', 1, 'Produzido')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('Suco de laranja', 2, 'Produzido')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('Cerveja', 2, 'Revenda')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('Pizza calabresa', 3, 'Produzido')
insert into tblProduto (DescricaoProduto, GrupoProduto, TipoProduto) values ('Pudim', 4, 'Produzido')
