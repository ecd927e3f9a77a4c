' Loads the point-of-sale's general configuration from SQL Server into My.Settings at run time.
' CarregarConfiguracoesTextBoxPDV drives the whole load. It first seeds any missing configuration
' row through NovasConfiguracoes and SalvarConfiguracaoMensagem, then reads every
' Descricao/Definicao pair from tblConfiguracaoGeral and copies each recognised pair into the
' setting it names. Last, it calls carregarConfiguracoes for this machine's printers and
' BuscarCabecalhoSistema for the header and footer text. Every query connects with the server,
' database, user and password held in My.Settings, so those four must be set before any call.
' SalvarConfiguracaoMensagem works through the module-level con, Cmd and dr fields, while the
' other methods open their own local connections.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms


Module BuscarConfiguracaoGeral

    ''' <summary>
    ''' Shared connection, command and reader used by SalvarConfiguracaoMensagem. Each call there
    ''' replaces con and Cmd with new objects and disposes con at the end, so any other code holding
    ''' these references sees them change between calls.
    ''' </summary>
    Public con As SqlConnection
    Public adpt As SqlDataAdapter
    Public tabela As DataTable
    Public Cmd As SqlCommand
    Public dr As SqlDataReader
    Public incluindo As Boolean


    ''' <summary>
    ''' Module-wide SQL text holder. SalvarConfiguracaoMensagem declares a local of the same name
    ''' that hides this field, so that method leaves it unchanged.
    ''' </summary>
    Public strCmdSalvar As String

    ''' <summary>
    ''' Built once, when the module's fields are first initialized, from the four connection
    ''' settings; later changes to those settings are not reflected here. The query methods below
    ''' instead rebuild their connection string from My.Settings on every call. Within this module
    ''' only SalvarConfiguracaoMensagem uses this value.
    ''' </summary>
    Public strCon As String = "server = " & My.Settings.Local_Servidor & ";" & _
                               "database = " & My.Settings.Nome_Banco & "; " & vbNewLine & _
                               "    uid = " & My.Settings.Usuario_Banco & "; " & _
                               "pwd = " & My.Settings.Senha_Banco & ""


    ''' <summary>
    ''' Entry point of the load. Returns True once the configuration rows were read, and False when
    ''' the query against tblConfiguracaoGeral fails; on failure no settings change and the printer
    ''' and header loads are skipped. Declared without a return type, so the Boolean comes back as
    ''' Object. The True result does not reflect the two loads at the end, whose return values are
    ''' not checked.
    ''' </summary>
    Public Function CarregarConfiguracoesTextBoxPDV()

        Dim coluna As Integer = 0
        Dim comando As String = ""

        ' Runs first so that a newly introduced configuration row is already in the table when the
        ' SELECT below reads it; with this order the default it inserts reaches My.Settings in the
        ' same load. Any failure inside it is swallowed, so the load continues regardless.
        NovasConfiguracoes()

        ' No WHERE clause, so all rows are read. The NOLOCK hint reads without taking shared
        ' locks, so rows being written by another connection may be seen before they are
        ' committed. There is no ORDER BY either: when two rows share a Descricao, the server
        ' decides which one comes last and therefore wins.
        comando = "SELECT id, Descricao, Definicao FROM tblConfiguracaoGeral (NOLOCK) "

        ' A fresh connection per call, built from the current settings rather than from strCon. It
        ' is closed in the Finally below whether or not Fill succeeds.
        Dim conConsulta = New SqlConnection("server = " & My.Settings.Local_Servidor & ";" & _
                               "database = " & My.Settings.Nome_Banco & ";" & vbNewLine & "        uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
        Dim cmdConsulta As New SqlCommand(comando)
        cmdConsulta.Connection = conConsulta
        Dim ds As New DataSet
        Dim sda As New SqlDataAdapter

        Try

            conConsulta.Open()

            sda.SelectCommand = cmdConsulta
            ' Fill copies the whole result into the DataSet under the table name
            ' tblConfiguracaoGeral, which the loop below uses to index ds.Tables. The two names
            ' must stay identical, or the loop looks up a table that is not there.
            sda.Fill(ds, "tblConfiguracaoGeral")

        Catch ex As Exception

            ' The exception text goes to FalhasRegistros.RegistrosdeFalhas before returning False;
            ' the Finally still closes the connection on this path.
            FalhasRegistros.RegistrosdeFalhas(ex.ToString)
            Return False
        Finally
            ' Close runs on both the success and failure paths. The DataSet keeps its rows after
            ' the connection is closed, which is why the loop can run outside the Try.
            conConsulta.Close()
        End Try

        Dim Descricao As String = ""
        Dim itens As New ListViewItem
        ' One pass per row read. If the table is empty, the loop body never runs, and the printer
        ' and header loads still follow.
        For i1 = 0 To ds.Tables("tblConfiguracaoGeral").Rows.Count - 1

            ' Rows whose Descricao is NULL are skipped outright, because converting DBNull to the
            ' String below would throw.
            If ds.Tables("tblConfiguracaoGeral").Rows(i1)("Descricao") Is DBNull.Value Then

            Else
                ' Descricao is compared below against a fixed list of keys, each spelled exactly
                ' as the setting it feeds except where noted. A row whose key matches none of them
                ' changes nothing. Apart from one repeated key, every key is distinct, so each row
                ' updates at most one setting.
                Descricao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Descricao")

                ' One Try per row. Definicao is converted implicitly to the type of the target
                ' setting, and if that conversion throws, for example on a NULL Definicao or on
                ' text that does not parse as the setting's type, the empty Catch drops only this
                ' row and the loop moves on.
                Try

                    ' Example: a row with Descricao Salto_Cabecalho_Pedidos and Definicao 3 sets
                    ' My.Settings.Salto_Cabecalho_Pedidos to 3, converted to whatever type that
                    ' setting declares. If the setting is numeric and Definicao holds non-numeric
                    ' text, the conversion throws and the Catch skips the row. Settings are
                    ' changed in memory only; nothing in this module calls My.Settings.Save.
                    If Descricao = "Salto_Cabecalho_Pedidos" Then
                        My.Settings.Salto_Cabecalho_Pedidos = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Usar_BancoDados_Diferentes" Then
                        My.Settings.Usar_BancoDados_Diferentes = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImprimirDelivery_ou_Comenda" Then
                        My.Settings.ImprimirDelivery_ou_Comenda = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Vias_Impressao_Delivery" Then
                        My.Settings.Vias_Impressao_Delivery = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Vias_Impressao_Grupo" Then
                        My.Settings.Vias_Impressao_Grupo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Impressao_Pedido_no_Caixa" Then
                        My.Settings.Impressao_Pedido_no_Caixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Impressao_Por_Grupo_ou_Impressora" Then
                        My.Settings.Impressao_Por_Grupo_ou_Impressora = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Mostrar_ValorProduto_impressao_pedido" Then
                        My.Settings.Mostrar_ValorProduto_impressao_pedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imprimir_Codigo_Produto_Montado_Observacao" Then
                        My.Settings.Imprimir_Codigo_Produto_Montado_Observacao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "LinhaPontilhadaEntreProdutospedido" Then
                        My.Settings.LinhaPontilhadaEntreProdutospedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Unificar_produtoIgualPedidos" Then
                        My.Settings.Unificar_produtoIgualPedidos = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Usar_Negrito_Impressao_Pedido" Then
                        My.Settings.Usar_Negrito_Impressao_Pedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Orientacao_Impressao_Pedido" Then
                        My.Settings.Orientacao_Impressao_Pedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Tamanho_Impressao_Pedido" Then
                        My.Settings.Tamanho_Impressao_Pedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "QtdprodutoVendidoCupom" Then
                        My.Settings.QtdprodutoVendidoCupom = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imprimir_Codigo_Produto_Pedido" Then
                        My.Settings.Imprimir_Codigo_Produto_Pedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "TempoEsperaEntreImpressoesPedido" Then
                        My.Settings.TempoEsperaEntreImpressoesPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImpressoesMultiplas" Then
                        My.Settings.ImpressoesMultiplas = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    ' PermitirEditarValorTotalPDV is tested again further down; both blocks fire
                    ' for the same row and assign the same value.
                    If Descricao = "PermitirEditarValorTotalPDV" Then
                        My.Settings.PermitirEditarValorTotalPDV = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    ' Any key absent from the table leaves its setting at whatever value it
                    ' already held. The three service-charge keys are read independently, so a row
                    ' for one can be present while the others keep their previous values.
                    If Descricao = "PeriodoTaxaServico" Then
                        My.Settings.PeriodoTaxaServico = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PorcentTaxaServico" Then
                        My.Settings.PorcentTaxaServico = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CodTaxaServico" Then
                        My.Settings.CodTaxaServico = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PermitirCaixaCancelar" Then
                        My.Settings.PermitirCaixaCancelar = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    ' DiaAtual and MesAtual are copied like any other key; no date logic is
                    ' applied to them here.
                    If Descricao = "DiaAtual" Then
                        My.Settings.DiaAtual = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "MesAtual" Then
                        My.Settings.MesAtual = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImprimirCupomNaoFiscal" Then
                        My.Settings.ImprimirCupomNaoFiscal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "PagamentoFacil" Then
                        My.Settings.PagamentoFacil = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ConfDataHoraServidor" Then
                        My.Settings.ConfDataHoraServidor = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "teste" Then
                        My.Settings.teste = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    ' The folder keys localXmlSat, pastaBackup and pastaBackupCop are copied as
                    ' plain values; nothing here checks that the paths exist.
                    If Descricao = "localXmlSat" Then
                        My.Settings.localXmlSat = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "pastaBackup" Then
                        My.Settings.pastaBackup = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "pastaBackupCop" Then
                        My.Settings.pastaBackupCop = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "diasBackup" Then
                        My.Settings.diasBackup = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "dddPadrao" Then
                        My.Settings.dddPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "AtivarDDDPadrao" Then
                        My.Settings.AtivarDDDPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImprimirTotalGrupo" Then
                        My.Settings.ImprimirTotalGrupo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImprimirTotalVendidonoCaixa" Then
                        My.Settings.ImprimirTotalVendidonoCaixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "QtdPagaEntreg" Then
                        My.Settings.QtdPagaEntreg = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImprimirComisEntrega" Then
                        My.Settings.ImprimirComisEntrega = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImpressaoPedidoGravarComanda" Then
                        My.Settings.ImpressaoPedidoGravarComanda = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImpressoaoPedidoFinalizarVenda" Then
                        My.Settings.ImpressoaoPedidoFinalizarVenda = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "primeirasEntregasDelivery" Then
                        My.Settings.primeirasEntregasDelivery = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    ' The PedCoz keys form a group that is read one by one, and each is set only
                    ' when its own row is present.
                    If Descricao = "PedCozRua" Then
                        My.Settings.PedCozRua = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "PedCozNumero" Then
                        My.Settings.PedCozNumero = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "PedCozCidade" Then
                        My.Settings.PedCozCidade = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "PedCozReferencia" Then
                        My.Settings.PedCozReferencia = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "PedCozTelefone" Then
                        My.Settings.PedCozTelefone = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "TamanhoEntrega" Then
                        My.Settings.TamanhoEntrega = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "TipoImpressaoFinal" Then
                        My.Settings.TipoImpressaoFinal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imp_Sangria" Then
                        My.Settings.Imp_Sangria = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imp_RecebCliente" Then
                        My.Settings.Imp_RecebCliente = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Imp_ValeFuncionario" Then
                        My.Settings.Imp_ValeFuncionario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imp_CalculoSistema" Then
                        My.Settings.Imp_CalculoSistema = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imp_FechamentoGeral" Then
                        My.Settings.Imp_FechamentoGeral = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' Here the key and the setting differ: the row SaltosImpressaoCaixa feeds
                    ' My.Settings.SaltosImpressoraCaixa. Renaming either side must keep this
                    ' pairing, because the string is matched against table data while the property
                    ' name is checked by the compiler.
                    If Descricao = "SaltosImpressaoCaixa" Then
                        My.Settings.SaltosImpressoraCaixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "SaltosImpressaoPedidos" Then
                        My.Settings.SaltosImpressaoPedidos = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Valor_Produto_Maior_ou_Media" Then
                        My.Settings.Valor_Produto_Maior_ou_Media = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Preco_Por_Tamanho_Produto" Then
                        My.Settings.Preco_Por_Tamanho_Produto = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    ' The env_email flags and, further on, the env_email_Destino values are
                    ' separate rows. Each flag and its matching Destino row load independently,
                    ' with no check here that a flag has a destination.
                    If Descricao = "env_email_cliente" Then
                        My.Settings.env_email_cliente = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' Keys such as env_email_fechamneto_mensal, env_email_contas_em_atrazo and
                    ' env_email_aleta_itens_cancelado must match the stored Descricao exactly as
                    ' spelled. Changing the spelling in code alone would stop that row from
                    ' loading.
                    If Descricao = "env_email_fechamneto_mensal" Then
                        My.Settings.env_email_fechamneto_mensal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_fechamneto_semanal" Then
                        My.Settings.env_email_fechamneto_semanal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_fechamento_diario" Then
                        My.Settings.env_email_fechamento_diario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_contas_apagar" Then
                        My.Settings.env_email_contas_apagar = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_contas_receber" Then
                        My.Settings.env_email_contas_receber = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_contas_em_atrazo" Then
                        My.Settings.env_email_contas_em_atrazo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_aleta_itens_cancelado" Then
                        My.Settings.env_email_aleta_itens_cancelado = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_alerta_vendas_canceladas" Then
                        My.Settings.env_email_alerta_vendas_canceladas = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_alerta_Comandas_abertas" Then
                        My.Settings.env_email_alerta_Comandas_abertas = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_fechamento_caixa" Then
                        My.Settings.env_email_fechamento_caixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_sugestao_compra" Then
                        My.Settings.env_email_sugestao_compra = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "env_email_Destino_mensal" Then
                        My.Settings.env_email_Destino_mensal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_semanal" Then
                        My.Settings.env_email_Destino_semanal = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_diario" Then
                        My.Settings.env_email_Destino_diario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_contas_apagar" Then
                        My.Settings.env_email_Destino_contas_apagar = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_contas_receber" Then
                        My.Settings.env_email_Destino_contas_receber = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_contas_em_atrazo" Then
                        My.Settings.env_email_Destino_contas_em_atrazo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_aleta_itens_cancelado" Then
                        My.Settings.env_email_Destino_aleta_itens_cancelado = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_vendas_canceladas" Then
                        My.Settings.env_email_Destino_vendas_canceladas = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_alerta_Comandas_abertas" Then
                        My.Settings.env_email_Destino_alerta_Comandas_abertas = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_fechamento_caixa" Then
                        My.Settings.env_email_Destino_fechamento_caixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_sugestao_compra" Then
                        My.Settings.env_email_Destino_sugestao_compra = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Desconto_Acrescimo" Then
                        My.Settings.env_email_Desconto_Acrescimo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "env_email_Destino_Desconto_Acrescimo" Then
                        My.Settings.env_email_Destino_Desconto_Acrescimo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Busca_preco_diferenciado_pesquisa_Produto" Then
                        My.Settings.Busca_preco_diferenciado_pesquisa_Produto = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Busca_Preco_Pizza_Meio" Then
                        My.Settings.Busca_Preco_Pizza_Meio = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "ImpressaoAutomaticaEntregaCozinha" Then
                        My.Settings.ImpressaoAutomaticaEntregaCozinha = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "ImpressoraEntregaOpcional" Then
                        My.Settings.ImpressoraEntregaOpcional = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "ImprimirDeliveryNoPedido" Then
                        My.Settings.ImprimirDeliveryNoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "ImprimirValorUnitOrcamento" Then
                        My.Settings.ImprimirValorUnitOrcamento = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Imprimir_Delivery_ao_GravarFinalizar" Then
                        My.Settings.Imprimir_Delivery_ao_GravarFinalizar = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "Incluir_Codigo_produto_MeiaMeia" Then
                        My.Settings.Incluir_Codigo_produto_MeiaMeia = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "MostrarValorCustoPesquisa" Then
                        My.Settings.MostrarValorCustoPesquisa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PerguntarEntregaPDV" Then
                        My.Settings.PerguntarEntregaPDV = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "permitirDescontoXML" Then
                        My.Settings.permitirDescontoXML = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' Second test of PermitirEditarValorTotalPDV, already handled above; when both
                    ' run for a row, the value assigned is the same.
                    If Descricao = "PermitirEditarValorTotalPDV" Then
                        My.Settings.PermitirEditarValorTotalPDV = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PermitirEditarValorUnitarioPDV" Then
                        My.Settings.PermitirEditarValorUnitarioPDV = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PermitirImpressaoDeliverySemEntrega" Then
                        My.Settings.PermitirImpressaoDeliverySemEntrega = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' Permitir_Cortesia here and PermitirCortesia further down are different keys
                    ' feeding different settings, so a row spelled one way does not update the
                    ' other.
                    If Descricao = "Permitir_Cortesia" Then
                        My.Settings.Permitir_Cortesia = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Qtd_Linha_Produto_Cupom" Then
                        My.Settings.Qtd_Linha_Produto_Cupom = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "SomenteProdutosCombo" Then
                        My.Settings.SomenteProdutosCombo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imprimir_Mesa_Balcao_Delivery" Then
                        My.Settings.Imprimir_Mesa_Balcao_Delivery = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "Imprimir_Valor_Unit_Entrega" Then
                        My.Settings.Imprimir_Valor_Unit_Entrega = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "informmarClienteFuncionario" Then
                        My.Settings.informmarClienteFuncionario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' MaximoDescontoPermitido is copied as stored; no range check is applied here,
                    ' so any value the setting's type accepts is taken as is.
                    If Descricao = "MaximoDescontoPermitido" Then
                        My.Settings.MaximoDescontoPermitido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "UsarTaxaServico" Then
                        My.Settings.UsarTaxaServico = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "ModeloImpressoraGrupo" Then
                        My.Settings.ModeloImpressoraGrupo = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PermitirRecebimentoCheque" Then
                        My.Settings.PermitirRecebimentoCheque = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "PermitirRecebimentoCrediario" Then
                        My.Settings.PermitirRecebimentoCrediario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "PermitirCortesia" Then
                        My.Settings.PermitirCortesia = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CodTaxaEntrega" Then
                        My.Settings.CodTaxaEntrega = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabecalhoPedidoUnitario" Then
                        My.Settings.CabecalhoPedidoUnitario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' From here the Cab, Corp and Rod keys come in Padrao and Pedido pairs, copied
                    ' one to one. Several spellings, such as CabExpandidoPadao and
                    ' CabSublinhadoPadaro, must match the stored Descricao exactly.
                    If Descricao = "CabEnfatizadoPadrao" Then
                        My.Settings.CabEnfatizadoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CabEnfatizadoPedido" Then
                        My.Settings.CabEnfatizadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabExpandidoPadao" Then
                        My.Settings.CabExpandidoPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CabExpandidoPedido" Then
                        My.Settings.CabExpandidoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabItalicoPadrao" Then
                        My.Settings.CabItalicoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CabItalicoPedido" Then
                        My.Settings.CabItalicoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabSublinhadoPadaro" Then
                        My.Settings.CabSublinhadoPadaro = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CabSublinhadoPedido" Then
                        My.Settings.CabSublinhadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabTLetraPadrao" Then
                        My.Settings.CabTLetraPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CabtLetraPedido" Then
                        My.Settings.CabtLetraPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "CorpEnfatizadoPadrao" Then
                        My.Settings.CorpEnfatizadoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpEnfatizadoPedido" Then
                        My.Settings.CorpEnfatizadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CorpExpandidoPadao" Then
                        My.Settings.CorpExpandidoPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpExpandidoPedido" Then
                        My.Settings.CorpExpandidoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "CorpItalicoPadrao" Then
                        My.Settings.CorpItalicoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpItalicoPedido" Then
                        My.Settings.CorpItalicoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpSublinhadoPadao" Then
                        My.Settings.CorpSublinhadoPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpSublinhadoPedido" Then
                        My.Settings.CorpSublinhadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorpTLetraPadao" Then
                        My.Settings.CorpTLetraPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "CorptLetraPedido" Then
                        My.Settings.CorptLetraPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "ImpressaoPedidoUnitario" Then
                        My.Settings.ImpressaoPedidoUnitario = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "RodEnfatizadoPadrao" Then
                        My.Settings.RodEnfatizadoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodEnfatizadoPedido" Then
                        My.Settings.RodEnfatizadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodExpandidoPadrao" Then
                        My.Settings.RodExpandidoPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodExpandidoPedido" Then
                        My.Settings.RodExpandidoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodItalicoPadao" Then
                        My.Settings.RodItalicoPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodItalicoPedido" Then
                        My.Settings.RodItalicoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodSublinhadoPadao" Then
                        My.Settings.RodSublinhadoPadao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodSublinhadoPedido" Then
                        My.Settings.RodSublinhadoPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodTLetraPadrao" Then
                        My.Settings.RodTLetraPadrao = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If
                    If Descricao = "RodtLetraPedido" Then
                        My.Settings.RodtLetraPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "ReimprimirProdutoEditado" Then
                        My.Settings.ReimprimirProdutoEditado = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "InformarEstque_Abertura" Then
                        My.Settings.InformarEstque_Abertura = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "ModeloImpressoraCozinhaPedido" Then
                        My.Settings.ModeloImpressoraCozinhaPedido = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                    If Descricao = "PermitirCaixaImprimirFechamentoCaixa" Then
                        My.Settings.PermitirCaixaImprimirFechamentoCaixa = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "UsarImpressaoBelsaRia" Then
                        My.Settings.UsarImpressaoBelsaRia = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    If Descricao = "Imprimir_Delivery_Automaticamente" Then
                        My.Settings.Imprimir_Delivery_Automaticamente = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If

                    ' Last recognised key. A new setting is added by appending another block of
                    ' the same shape and by putting its row in the table, for instance through a
                    ' SalvarConfiguracaoMensagem call in NovasConfiguracoes.
                    If Descricao = "Imprimir_Grupo_Somente_Delivery" Then
                        My.Settings.Imprimir_Grupo_Somente_Delivery = ds.Tables("tblConfiguracaoGeral").Rows(i1)("Definicao")
                    End If


                Catch
                End Try
            End If

            coluna = coluna + 1

        Next i1

        ' Loads this machine's printer settings. Its Boolean result is ignored, so after a failed
        ' printer query, which shows its own message, this function still returns True. Its row
        ' loop has no Try, so a conversion error there propagates out of this function.
        carregarConfiguracoes()
        ' Header and footer text are loaded last. Its result is ignored as well, and it swallows
        ' its own errors.
        BuscarCabecalhoSistema()

        Return True

    End Function


    ''' <summary>
    ''' Seeds configuration rows that may not exist yet in the table. Each seed inserts a Descricao
    ''' only when no row with it exists, so an existing value is never overwritten by the default.
    ''' To add another, declare its key, explanatory text and default, then call
    ''' SalvarConfiguracaoMensagem again inside this Try.
    ''' </summary>
    Private Sub NovasConfiguracoes()
        Try
            '-----------------------------------------------25-09
            Dim Descrica As String = "Impressao_Por_Grupo_ou_Impressora"
            ' Obs is stored alongside the row as explanatory text; only Definicao is read back
            ' into My.Settings by the loader.
            Dim Obs As String = "Configuração define se ao imprimir em grupo vai imprimir por impressora ou por grupo!" + vbNewLine + "Para configurar escreva IMPRESSORA para unificar a impressao de todos produto de grupos diferente mas na mesma impressora!"
            Dim Definicao As String = "Grupo"
            ' Errors are already swallowed inside SalvarConfiguracaoMensagem, so this outer Catch
            ' only guards the setup above.
            SalvarConfiguracaoMensagem(Descrica, Obs, Definicao)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a configuration row when no row has this Descricao, leaving any existing row
    ''' untouched, then selects the stored pair. Parameters are untyped, so any value is accepted
    ''' and turned into text with "" &amp; value, which maps Nothing to an empty string. It never
    ''' reports failure: connection and query errors exit silently through the inner Catch, and the
    ''' Finally disposes the connection on every path.
    ''' </summary>
    Public Sub SalvarConfiguracaoMensagem(Descrica, Obs, Definicao)
        Try

            ' The T-SQL batch copies the parameters into local variables, counts rows with the
            ' same Descricao, inserts only when that count is below 1, and then selects that
            ' Descricao's row. Example: called twice with Impressao_Por_Grupo_ou_Impressora, the
            ' first call inserts Definicao Grupo. The second finds a count of 1, inserts nothing
            ' and returns the first row's value.
            Dim strCmdSalvar = "" & vbNewLine & _
                          "declare @TemConfiguracao as int;" & vbNewLine & _
                           "Declare @Descricao as nvarchar(max);" & vbNewLine & _
                           "Declare @Obs as nvarchar(max);" & vbNewLine & _
                          "Declare @Definicao as nvarchar(max);" & vbNewLine & _
                           "" & vbNewLine & "" & _
                          "set @Descricao = @pDescricao" & vbNewLine & _
                           "set @Obs = @pObs" & vbNewLine & _
                          "set @Definicao = @pDefinicao" & vbNewLine & _
                          "" & vbNewLine & _
                          "set @TemConfiguracao = (select count(*) from tblConfiguracaoGeral where Descricao = @Descricao)" & vbNewLine & _
                          "" & vbNewLine & _
                          "if @TemConfiguracao < 1" & vbNewLine & _
                          "insert into tblConfiguracaoGeral (Descricao, Obs, Definicao, IdUnica, NomePc, DataHoraatualizacao)" & vbNewLine & _
                          "values" & vbNewLine & _
                          "(@Descricao, @Obs, @Definicao," & vbNewLine & _
                          "@pIdUnica,@pNomePc,@pDataHoraAtualizacao)" & vbNewLine & _
                          "" & vbNewLine & _
                          "select Descricao,  Definicao from tblConfiguracaoGeral where Descricao = @Descricao" & vbNewLine & _
                          "" & vbNewLine & _
                          ""

            Dim listFornece As New AutoCompleteStringCollection
            '3- criar conexao
            con = New SqlConnection(strCon)

            'criar o cmd para enviar a string do sql
            Cmd = New SqlCommand(strCmdSalvar, con)
            ' AddWithValue infers each parameter's SQL type from the .NET value. All six are
            ' strings here because of the "" & prefix, including the update timestamp, which is
            ' therefore sent as text.
            Cmd.Parameters.AddWithValue("@pDescricao", "" & Descrica)
            Cmd.Parameters.AddWithValue("@pObs", "" & Obs)
            Cmd.Parameters.AddWithValue("@pDefinicao", "" & Definicao)
            ' Codigo_Id_Unico, IncluirNomePc and DataHoraAtualizacao are stored with a new row
            ' only; they play no part in deciding whether the insert happens.
            Cmd.Parameters.AddWithValue("@pIdUnica", "" & Codigo_Id_Unico)
            Cmd.Parameters.AddWithValue("@pNomePc", "" & IncluirNomePc)
            Cmd.Parameters.AddWithValue("@pDataHoraAtualizacao", "" & DataHoraAtualizacao)
            Try
                ' abre conexão
                con.Open()

                '...para ler os dados criados utilizo o  “DataReader”
                dr = Cmd.ExecuteReader

                ' The INSERT produces no result set, so the first result the reader sees is the
                ' final SELECT. Read returns False only if the row is still absent.
                If dr.Read Then
                    Dim DescricaoGravada = dr("Descricao").ToString
                    Dim DefinicaoGravada = dr("Definicao").ToString
                End If

            Catch ex As Exception
                ' Any error in opening, executing or reading ends the call here. The Finally still
                ' runs and disposes con, which closes the connection the reader was using.
                Exit Sub

            Finally
                con.Dispose()
                ''fecha conexao
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Copies header and footer text from tblcabecalhorodape into Cabecalho_Sistema and
    ''' Rodape_Sistema. Returns False, with nothing logged, when the query fails, and True
    ''' otherwise. Every row is applied in turn, so with several rows the last one returned wins,
    ''' and with none both settings keep their values. A single Try wraps the whole loop, so a NULL
    ''' or non-convertible value stops processing at that row, unlike the per-row Try in
    ''' CarregarConfiguracoesTextBoxPDV.
    ''' </summary>
    Private Function BuscarCabecalhoSistema()

        Dim IdComputador As String = System.Environment.MachineName

        ' No WHERE, ORDER BY or NOLOCK here: the whole table is read, in whatever order the server
        ' returns.
        Dim comando As String = "select Cabecalho, Rodape from tblcabecalhorodape"

        Dim conConsulta = New SqlConnection("server = " & My.Settings.Local_Servidor & ";" & _
                               "database = " & My.Settings.Nome_Banco & ";" & vbNewLine & "        uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

        Dim cmdConsulta As New SqlCommand(comando)
        cmdConsulta.Connection = conConsulta
        Dim ds As New DataSet
        Dim sda As New SqlDataAdapter

        Try

            conConsulta.Open()

            sda.SelectCommand = cmdConsulta
            ' The DataSet table name here must match the name used in the loop below.
            sda.Fill(ds, "tblcabecalhorodape")

        Catch ex As Exception
            Return False
        Finally
            conConsulta.Close()
        End Try
        ' The loop sits in its own Try with an empty Catch, so a conversion failure still ends
        ' with Return True.
        Try
            Dim Descricao As String = ""
            Dim itens As New ListViewItem
            For i1 = 0 To ds.Tables("tblcabecalhorodape").Rows.Count - 1

                ' Both columns are assigned per row. If Cabecalho converts but Rodape throws, the
                ' header from that row is kept while the footer keeps its prior value.
                My.Settings.Cabecalho_Sistema = ds.Tables("tblcabecalhorodape").Rows(i1)("Cabecalho")
                My.Settings.Rodape_Sistema = ds.Tables("tblcabecalhorodape").Rows(i1)("Rodape")

            Next
        Catch ex As Exception

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Loads printer path, orientation and size for the computer running the program, matched by
    ''' its machine name in the IdComputador column. Only three DescricaoImpressora values are
    ''' recognised, and for each one a NULL column leaves the corresponding setting unchanged. If
    ''' the query fails, a message box shows the text Erro and the function returns False.
    ''' </summary>
    Private Function carregarConfiguracoes()

        'Chegando ao nome do equipamento.
        Dim IdComputador As String = System.Environment.MachineName

        Dim coluna As Integer = 0
        Dim comando As String = ""

        Dim ImpressoraCaixa As String = "impressoraCaixa"
        Dim ImpressoraOrcamento As String = "ImpressoraOrçamento"
        Dim ImpressoraSat As String = "ImpressoraSat"

        ' The machine name is passed as a parameter rather than concatenated into the text. NOLOCK
        ' again reads without taking shared locks.
        comando = "SELECT DescricaoImpressora,CaminhoImpressora,orientacao,tamanho FROM tblImpressoras  (NOLOCK) " & vbNewLine & _
        "        where IdComputador= @IdComputador"

        Dim conConsulta = New SqlConnection("server = " & My.Settings.Local_Servidor & ";" & _
                               "database = " & My.Settings.Nome_Banco & ";" & vbNewLine & "        uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

        Dim cmdConsulta As New SqlCommand(comando)
        ' Example: on a computer named CAIXA01 only rows whose IdComputador equals CAIXA01 are
        ' returned, and a machine with no rows gets no printer changes.
        cmdConsulta.Parameters.AddWithValue("@IdComputador", IdComputador)
        cmdConsulta.Connection = conConsulta
        Dim ds As New DataSet
        Dim sda As New SqlDataAdapter

        Try
            conConsulta.Open()

            sda.SelectCommand = cmdConsulta
            sda.Fill(ds, "tblImpressoras")
        Catch ex As Exception
            ' Unlike the general load, this failure is shown to the user instead of being logged.
            ' MessageBox.Show takes the text first and the caption second, so Erro is the body and
            ' the caption is empty.
            MessageBox.Show("Erro", "", MessageBoxButtons.OK)
            Return False
        Finally
            conConsulta.Close()
        End Try

        Dim Descricao As String = ""
        Dim itens As New ListViewItem
        ' No Try surrounds this loop, so a value that cannot convert to its setting's type throws
        ' out of this function and up through CarregarConfiguracoesTextBoxPDV.
        For i1 = 0 To ds.Tables("tblImpressoras").Rows.Count - 1

            If ds.Tables("tblImpressoras").Rows(i1)("DescricaoImpressora") Is DBNull.Value Then

            Else
                Descricao = ds.Tables("tblImpressoras").Rows(i1)("DescricaoImpressora")

                ' Matching is by exact text against ImpressoraCaixa, ImpressoraOrçamento and
                ' ImpressoraSat, and rows for any other description are ignored. With several rows
                ' for the same description on one machine, the last one read wins.
                If Descricao = "ImpressoraCaixa" Then

                    ' Each column is checked separately. A row with a path but a NULL orientation
                    ' updates ImpressoraCaixa and leaves OrientCaixa as it was.
                    If ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora") Is DBNull.Value Then
                    Else
                        My.Settings.ImpressoraCaixa = ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora")
                    End If
                    If ds.Tables("tblImpressoras").Rows(i1)("orientacao") Is DBNull.Value Then
                    Else
                        My.Settings.OrientCaixa = ds.Tables("tblImpressoras").Rows(i1)("orientacao")
                    End If
                    If ds.Tables("tblImpressoras").Rows(i1)("tamanho") Is DBNull.Value Then
                    Else
                        My.Settings.TamCaixa = ds.Tables("tblImpressoras").Rows(i1)("tamanho")
                    End If
                End If
                ' The description compared here contains ç, while the setting it feeds is
                ' ImpressoraOrcamento without it; the table text must keep the accented form.
                If Descricao = "ImpressoraOrçamento" Then

                    If ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora") Is DBNull.Value Then
                    Else
                        My.Settings.ImpressoraOrcamento = ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora")
                    End If
                    If ds.Tables("tblImpressoras").Rows(i1)("orientacao") Is DBNull.Value Then
                    Else
                        My.Settings.OrientOrcamento = ds.Tables("tblImpressoras").Rows(i1)("orientacao")
                    End If
                    If ds.Tables("tblImpressoras").Rows(i1)("tamanho") Is DBNull.Value Then
                    Else
                        My.Settings.TamOrcamento = ds.Tables("tblImpressoras").Rows(i1)("tamanho")
                    End If
                End If

                ' For this printer only the path is read; any orientation and size in the row are
                ' ignored.
                If Descricao = "ImpressoraSat" Then

                    If ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora") Is DBNull.Value Then
                    Else
                        My.Settings.ImpressoraSat = ds.Tables("tblImpressoras").Rows(i1)("CaminhoImpressora")
                    End If

                End If
            End If

            coluna = coluna + 1

        Next i1

        ' Returns True after the loop even when no row matched.
        Return True

    End Function
End Module
