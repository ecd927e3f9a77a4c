-- ImpressaoBelsaRia: every table and column the program reads, writes or filters on
-- (shared/notes/sql-inventory.md §1, §3, §4), in the plainest SQL Server types that make its conversions work:
-- numbers numeric, dates datetime, text nvarchar. No seed rows.
-- Unqualified column names stay unique across the tables that the program joins (§4.9): ContadorImpressao and
-- Impresso only in tblProdVendido (among joined tables), CodigoVenda not in tblCliente/tblProduto/
-- tblConfiguracaoTerminal, TelefoneCliente not in tblCupomVenda, CodCliente not in tblCliente, PcTerminal only in
-- tblCupomVenda, NomePcTerminal only in tblConfiguracaoTerminal, layout columns only in tblGrupoProduto.
-- tblProdVendido has no text/ntext/image column (it is read with DISTINCT a.*).

-- sold items: the print queue
CREATE TABLE tblProdVendido (
    cod int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodigoVenda nvarchar(50) NULL,
    CodigoProduto int NULL,
    DescProduto nvarchar(200) NULL,
    QuantProduto decimal(18,3) NULL,
    ValorUnitario decimal(18,2) NULL,
    ValorTotal decimal(18,2) NULL,
    Situacao nvarchar(30) NULL,
    Impresso nvarchar(10) NULL DEFAULT '',
    ContadorImpressao int NULL,
    Historico nvarchar(max) NULL,
    MotivoCancelamento nvarchar(100) NULL,
    IdVendedor nvarchar(50) NULL DEFAULT '',
    DataHoraAtualizacao datetime NULL DEFAULT getdate(),
    OrdemCupom nvarchar(10) NULL,
    OrdemImpressao nvarchar(10) NULL,
    Obs nvarchar(500) NOT NULL DEFAULT '',
    MesaComanda nvarchar(100) NULL,
    DescValor decimal(18,2) NULL,
    DescPorcentagem decimal(18,2) NULL,
    AcreValor decimal(18,2) NULL,
    AcrePorcentagem decimal(18,2) NULL,
    IdUsuarioDesc nvarchar(50) NULL,
    NomePc nvarchar(100) NULL,
    Cortesia nvarchar(10) NULL,
    IdEntradaEstoque nvarchar(50) NULL,
    Ambiente nvarchar(50) NULL
)
GO

-- sale header
CREATE TABLE tblCupomVenda (
    CodigoVenda nvarchar(50) NOT NULL,
    NumeroAberturaCaixa int NULL,
    NomeUsuario nvarchar(100) NULL,
    ValorTotalProduto decimal(18,2) NULL,
    TipoVenda nvarchar(30) NULL,
    StatusVenda nvarchar(30) NULL,
    CodCliente nvarchar(50) NULL,
    Entregador nvarchar(100) NULL,
    CodigoEntregador nvarchar(50) NULL,
    SituacaoDelivery nvarchar(50) NULL,
    AtendDelivery nvarchar(100) NULL,
    EnderecoEntreg nvarchar(300) NULL,
    TaxaEntrega decimal(18,2) NULL,
    SetorEntrega nvarchar(100) NULL,
    ObsVenda nvarchar(500) NULL,
    MesaComanda nvarchar(100) NULL,
    NomeClienteMesa nvarchar(200) NULL,
    QuantidadePessoas nvarchar(10) NULL,
    DataVenda datetime NULL,
    HoraVenda datetime NULL,
    ValorDesconto decimal(18,2) NULL,
    PcTerminal nvarchar(100) NULL
)
GO

-- product
CREATE TABLE tblProduto (
    cod int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DescricaoProduto nvarchar(200) NULL,
    GrupoProduto int NULL,
    TipoProduto nvarchar(30) NULL,
    ImpressoraProduto nvarchar(300) NULL
)
GO

-- product group: printer and ticket layout
CREATE TABLE tblGrupoProduto (
    Cod int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    GrupoPrduto nvarchar(100) NULL,
    Impressora nvarchar(max) NULL,
    ModeloImpressora nvarchar(300) NULL,
    Setor nvarchar(100) NULL,
    Uniao nvarchar(50) NULL,
    ImpressaoUnitaria nvarchar(10) NULL,
    PrimeiraColuna nvarchar(10) NULL,
    LarguraImpressao nvarchar(10) NULL,
    QuatidadeColunas nvarchar(10) NULL,
    TamanhoCabecalho nvarchar(10) NULL,
    NegCabecalho nvarchar(10) NULL,
    TamCodProduto nvarchar(10) NULL,
    NegCodProduto nvarchar(10) NULL,
    TamDescProduto nvarchar(10) NULL,
    NegDescProduto nvarchar(10) NULL,
    TamObsProduto nvarchar(10) NULL,
    NegObsProduto nvarchar(10) NULL,
    TamVlrProduto nvarchar(10) NULL,
    NegVlrProduto nvarchar(10) NULL,
    SaltoCorte nvarchar(10) NULL,
    ModeloImpressoraCorte nvarchar(100) NULL,
    ComandoCorte nvarchar(10) NULL
)
GO

-- customer
CREATE TABLE tblCliente (
    cod int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    NomeCliente nvarchar(200) NULL,
    EnderecoCliente nvarchar(300) NULL,
    NumeroCliente nvarchar(20) NULL,
    BairroCliente nvarchar(100) NULL,
    CidadeCliente nvarchar(100) NULL,
    EstadoCliente nvarchar(50) NULL,
    ObsCliente nvarchar(500) NULL,
    CelularCliente nvarchar(30) NULL,
    TelefoneCliente nvarchar(30) NULL
)
GO

-- price variants: imprimir = 'Nao' suppresses printing
CREATE TABLE tblPreco_diferenciado (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    codigoProduto int NULL,
    Descricao nvarchar(200) NULL,
    imprimir nvarchar(10) NULL
)
GO

-- till opening: cross-joined by the main poll, so it needs at least one row
CREATE TABLE tblAberturaCaixa (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    NumeroCaixa int NULL,
    DataAbertura datetime NULL
)
GO

-- key/value settings
CREATE TABLE tblConfiguracaoGeral (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Descricao nvarchar(100) NULL,
    Definicao nvarchar(max) NULL,
    Obs nvarchar(max) NULL,
    IdUnica nvarchar(100) NULL,
    NomePc nvarchar(100) NULL,
    DataHoraatualizacao datetime NULL
)
GO

CREATE TABLE tblConfiguracaoApp (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Descricao nvarchar(100) NULL,
    Definicao nvarchar(max) NULL
)
GO

-- till number per PC
CREATE TABLE tblCadastroCaixa (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    NumCadCaixa nvarchar(10) NULL,
    NumeroPcTerminal nvarchar(100) NULL,
    Monitorado nvarchar(10) NULL,
    NomeSat nvarchar(100) NULL,
    IdUnica nvarchar(100) NULL,
    NomePc nvarchar(100) NULL,
    DataHoraAtualizacao datetime NULL
)
GO

-- per-PC settings; DataVenda/DataAlteracao are text because the program writes 'yyyy-MM-dd HH: mm:ss' there
CREATE TABLE tblConfiguracaoTerminal (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodigoTerminal nvarchar(10) NULL,
    DataVenda nvarchar(30) NULL,
    DataAlteracao nvarchar(30) NULL,
    NomePcTerminal nvarchar(100) NULL,
    UsarSat nvarchar(200) NULL,
    ModeloEquipamentoSat nvarchar(200) NULL,
    ModeloImpressoraSat nvarchar(200) NULL,
    MensAlerta nvarchar(500) NULL,
    ImpresAutomatica nvarchar(200) NULL,
    CaminhoImprCaixa nvarchar(500) NULL,
    TamLtrCabecOrc nvarchar(200) NULL,
    TamLtrCupomOrc nvarchar(200) NULL,
    TamaLtrRodapeOrc nvarchar(200) NULL,
    EspacoColImpOrc nvarchar(200) NULL,
    TamLtrCabecVend nvarchar(200) NULL,
    TamLtrCupomVend nvarchar(200) NULL,
    TamaLtrRodapeVend nvarchar(200) NULL,
    EspacoColImpVend nvarchar(200) NULL,
    ImpresResumComplet nvarchar(200) NULL,
    BuscarProduto nvarchar(200) NULL,
    MontadoVenda nvarchar(200) NULL,
    ImprimirSenhaDestaque nvarchar(200) NULL,
    IniciarBuscaPor nvarchar(200) NULL,
    RegravarComanda nvarchar(200) NULL,
    TeclasAtalhoCaixa nvarchar(200) NULL,
    tipoImpressaoGrupo nvarchar(200) NULL,
    ImpEntregaC_S_Format nvarchar(200) NULL,
    ViasEntrega nvarchar(200) NULL,
    ImpProdEntrega nvarchar(200) NULL,
    TerminalPadraoXml nvarchar(200) NULL,
    PDVTouch nvarchar(200) NULL,
    Resolucao_de_Tela nvarchar(200) NULL,
    Qtd_Antes_Produto nvarchar(200) NULL,
    Incluir_Taxa_Cartao nvarchar(200) NULL,
    Permitir_unificar_comanda nvarchar(200) NULL,
    Focu_Pesquisa_Cupom nvarchar(200) NULL,
    UsarEmailAutomatico nvarchar(200) NULL,
    PermitirAbrirEntrega nvarchar(200) NULL,
    BalancaPortNome nvarchar(200) NULL,
    BalancaBaudRate nvarchar(200) NULL,
    BalancaParity nvarchar(200) NULL,
    BalancaDataBits nvarchar(200) NULL,
    BalancaStopBits nvarchar(200) NULL,
    BalancaReadTimerout nvarchar(200) NULL,
    BalancaWriteTimeout nvarchar(200) NULL,
    BalancaUsarBalanca nvarchar(200) NULL,
    MonitorarSatNessePC nvarchar(200) NULL,
    NomeAppSatBelsaRia nvarchar(200) NULL,
    UsarTaxaServicoTerminal nvarchar(200) NULL,
    IdUnica nvarchar(100) NULL,
    NomePc nvarchar(100) NULL,
    DataHoraAtualizacao datetime NULL
)
GO

-- company
CREATE TABLE tblDadosEmpresa (
    CodigoEmpresa int NOT NULL PRIMARY KEY,
    RasaoSocial nvarchar(200) NULL,
    CnpjEmpresa nvarchar(30) NULL,
    LogoEmpresa varbinary(max) NULL
)
GO

-- receipt header/footer
CREATE TABLE tblcabecalhorodape (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Cabecalho nvarchar(max) NULL,
    Rodape nvarchar(max) NULL
)
GO

-- printers per PC
CREATE TABLE tblImpressoras (
    id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    DescricaoImpressora nvarchar(100) NULL,
    CaminhoImpressora nvarchar(300) NULL,
    orientacao nvarchar(20) NULL,
    tamanho nvarchar(5) NULL,
    IdComputador nvarchar(100) NULL
)
GO

-- system print jobs
CREATE TABLE tblImpressao (
    Id int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TipoImpressao nvarchar(50) NULL,
    Cabecalho nvarchar(max) NULL,
    Corpo nvarchar(max) NULL,
    Rodape nvarchar(max) NULL,
    Impresso nvarchar(10) NULL DEFAULT '',
    dataHoraAtualizacao datetime NULL DEFAULT getdate()
)
GO
