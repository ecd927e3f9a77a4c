' Finds sold items that still need a production ticket, prints them, and then prints queued texts
' from tblImpressao. Buscar_Itens_ComandaMesaPDV runs one pass. It cleans up code-0 items, lists
' the pending sales, and sends each sale down a route chosen in My.Settings: in direct mode to
' Buscar_ImpressaoNormalGrupo, optionally after NovaImpressaoDelivery, and otherwise to other
' printing routines. Buscar_ImpressaoNormalGrupo splits a sale by group, printer or setor. For
' each part it gets the matching item cods from CarregarListaDeImpressoras, marks those items
' printed and sends ticket text to Form1's printing methods. My.Settings.ImpressoraGrupo and
' SetorImpressao carry the current target between these methods, so they must be set before the
' item list is loaded, and FecharAplicativo with HorarioUso lets a pass tell its caller to stop.
Imports System.Data.SqlClient
Module PesaquisarImpressaoGrupoPendente
    Dim con5 As SqlConnection
    Dim adpt5 As SqlDataAdapter
    Dim tabela5 As DataTable
    Dim Cmd5 As SqlCommand
    Dim dr5 As SqlDataReader
    Dim incluindo5 As Boolean
    Dim strCmdSalvar5 As String
    Dim verificaoSenha5 As String
    Dim strCon5 As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    ''' <summary>
    ''' Deadline checked at the end of each pass when Reiniciar_6_Horas is "s": once Now reaches or
    ''' passes it, the pass sets FecharAplicativo to "s". An unassigned value is DateTime.MinValue
    ''' and so counts as already passed.
    ''' </summary>
    Public HorarioUso As DateTime
    ''' <summary>
    ''' Cleared together with My.Settings.BuscandoVenda at the moment the restart deadline is found
    ''' to have passed.
    ''' </summary>
    Public BuscarAutomatc As String
    ''' <summary>
    ''' Once this holds "s", every later call to Buscar_Itens_ComandaMesaPDV returns True straight
    ''' away without touching the database. This module only ever writes "s" here and never resets
    ''' it.
    ''' </summary>
    Public FecharAplicativo As String = ""
    ''' <summary>
    ''' Runs one print pass and returns True only when FecharAplicativo was already "s" on entry.
    ''' Every other path ends in Return False, including failures swallowed by the outer Catch. The
    ''' Finally clears My.Settings.BuscandoVenda on every exit, the early Exit Function included.
    ''' </summary>
    Public Function Buscar_Itens_ComandaMesaPDV()
        Try
            '#######################################################################################################################################
            '#################################  estrutura principal ################################################################################
            '#######################################################################################################################################
            If FecharAplicativo = "s" Then
                Buscar_Itens_ComandaMesaPDV = True

                Exit Function
            End If


            ' Chooses which printer column must be non-empty for an item to count as pending: the
            ' group's printer by default, or the product's own printer when ImpressoesMultiplas is
            ' "Sim". The value is spliced into the query's "and not ... = ''" test.
            Dim Coluna_ As String = "c.Impressora"
            If My.Settings.ImpressoesMultiplas = "Sim" Then
                Coluna_ = "b.ImpressoraProduto"
            End If
            ' The join text is replaced by an empty string before use, so the query puts no
            ' condition on tblAberturaCaixa. DISTINCT then collapses the repeated rows that the
            ' unconstrained join produces, and if tblAberturaCaixa has no rows at all, the join
            ' and so the whole result are empty.
            Dim NumeroAberturaCaixa As String = "d.NumeroAberturaCaixa = e.NumeroCaixa and"
            NumeroAberturaCaixa = ""

            '#######################################################################################################################################
            '#################################### preco  pedidos em produto ########################################################################
            '#######################################################################################################################################
            Dim codigo_ = ""
            Dim con_ = New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            ' The batch first deletes items with product code 0 unless they are Finalizado,
            ' Excluidodocupom or Cancelado. When the PermitirImpressaoProdutos setting exists and
            ' is not 'Sim', the batch only marks every unprinted Gravado/Finalizado item as
            ' printed, with a history note, and returns no rows. A missing setting leaves the
            ' variable NULL; the <> test is then unknown, and the batch falls to the SELECT
            ' branch, so printing goes ahead.
            Dim strCmdSalvar_ = "



delete from tblProdvendido where codigoproduto = '0' 
and not Situacao in ('Finalizado', 'Excluidodocupom','Cancelado')

declare @Contem as int;

set @Contem = (select count(*) from tblProdVendido  (NOLOCK) where codigoproduto = 0 and Situacao in ('IncluidoCupom', 'Gravado'))

if @Contem > 0
update tblProdVendido  set Situacao = 'ExcluidoDoCupom', MotivoCancelamento = 'Inclusao erro operacional'
where codigoproduto = 0 and Situacao in ('IncluidoCupom', 'Gravado')

Declare @PermitirImpressaoproduto as nvarchar(3);

set @PermitirImpressaoproduto = (select top 1 Definicao from tblConfiguracaogeral  (NOLOCK)  where Descricao = 'PermitirImpressaoProdutos')

if @PermitirImpressaoproduto <> 'Sim'
update tblProdVendido set Impresso = 's', Historico = (isnull(Historico,'') + '' + ', Impressão suspensa por configuração = PermitirImpressaoProdutos')
where Situacao in ('Finalizado', 'Gravado') and Impresso = ''

else

select DISTINCT d.CodigoVenda, d.NumeroAberturaCaixa, d.NomeUsuario, 
(a.IdVendedor) as NomeVendedor,
d.ValorTotalProduto,d.TipoVenda,
isnull(d.CodCliente,'') as CodCliente, isnull(d.Entregador,'') as Entregador,
isnull(d.SituacaoDelivery,'') as SituacaoDelivery, isnull(d.AtendDelivery,'') as AtendDelivery,
isnull(d.EnderecoEntreg,'') as EnderecoEntreg, isnull(d.TaxaEntrega,0) as TaxaEntrega,
isnull(d.SetorEntrega,'') as SetorEntrega, isnull(d.CodigoEntregador,'') as CodigoEntregador, 
isnull(d.ObsVenda,'') as ObsVenda, d.MesaComanda, d.NomeClienteMesa, isnull(d.QuantidadePessoas,'') as QuantidadePessoas,
(select top 1 z.DataHoraAtualizacao from tblProdVendido  (NOLOCK) z 
where z.codigovenda = d.CodigoVenda and z.Situacao in ('Gravado','Finalizado') and Z.IdVendedor = a.IdVendedor
 ORDER BY DataHoraAtualizacao DESC ) as HorasPedido
from tblProdVendido  (NOLOCK) a, tblProduto  (NOLOCK) b, tblGrupoProduto (NOLOCK)  c,
tblCupomVenda (NOLOCK)  d, tblAberturaCaixa  (NOLOCK) e
where 
  " & NumeroAberturaCaixa & "
a.Situacao in ('Gravado','Finalizado') 
and a.Impresso = ''
and a.CodigoProduto = b.cod 
and (select count(id) from tblPreco_diferenciado p where p.codigoProduto = a.codigoproduto and 
		CONCAT ( b.DescricaoProduto , ' ', p.Descricao) = a.descProduto  and   p.imprimir = 'Nao') = 0
and b.GrupoProduto = c.Cod 
and not " & Coluna_ & " = ''
and d.CodigoVenda = a.CodigoVenda  and (ContadorImpressao is null or ContadorImpressao = 0) "
            ' The SELECT yields one row per distinct sale header. It covers items that are Gravado
            ' or Finalizado, have Impresso = '', have a zero or NULL ContadorImpressao and have
            ' the chosen printer column set. An item is left out when its DescProduto equals the
            ' product name, a space and a tblPreco_diferenciado description marked imprimir =
            ' 'Nao': for product "Pizza" with variant "Grande", the item "Pizza Grande" is
            ' skipped. Because the attendant is a selected column, one sale can come back once per
            ' attendant.
            Dim Cmd_ As New SqlCommand(strCmdSalvar_)
            Cmd_.Connection = con_
            Dim dataSet As New DataSet
            Dim Adapter As New SqlClient.SqlDataAdapter
            Try
                con_.Open()
                Adapter.SelectCommand = Cmd_
                ' When the batch takes the no-printing branch it returns no result set, so no
                ' "tblProdVendido" table is added; the same holds when Open or Fill throws. The
                ' Rows access below then throws, and the outer Catch ends the pass before
                ' Buscar_ImpressaoSistema and the restart check run.
                Adapter.Fill(dataSet, "tblProdVendido")
                con_.Close()
            Catch ex As Exception
                con_.Dispose()
                dataSet.Dispose()
                Adapter.Dispose()

            End Try

            Dim intContador_ As Integer = 0
            Dim Item As New ListViewItem
            ' Each row is one sale and attendant, and failures inside a row are swallowed so that
            ' the remaining sales still print. Every column is converted to String implicitly. A
            ' NULL in a column the query does not wrap in isnull, such as NomeUsuario, TipoVenda,
            ' MesaComanda or NomeClienteMesa, therefore throws and skips that sale for this pass.
            For i = 0 To dataSet.Tables("tblProdVendido").Rows.Count - 1
                Try
                    ' Stamp of when this sale's printing began: "p" followed by twelve digits for
                    ' year, month, day, hour, minute and second. It becomes the start of the trace
                    ' string that Buscar_ImpressaoNormalGrupo writes into each ticket footer.
                    Dim HoraImpressao = "p" & Now.ToString("yyMMddHHmmss")
                    Dim codigovenda As String = dataSet.Tables("tblProdVendido").Rows(i)("CodigoVenda")
                    Dim NumeroAberturaCaixa_ As String = dataSet.Tables("tblProdVendido").Rows(i)("NumeroAberturaCaixa")
                    Dim NomeUsuario_ As String = dataSet.Tables("tblProdVendido").Rows(i)("NomeUsuario")
                    Dim NomeVendedor_ As String = dataSet.Tables("tblProdVendido").Rows(i)("NomeVendedor")
                    Dim ValorTotalProduto_ As String = dataSet.Tables("tblProdVendido").Rows(i)("ValorTotalProduto")
                    Dim TipoVenda_ As String = dataSet.Tables("tblProdVendido").Rows(i)("TipoVenda")
                    Dim CodCliente_ As String = dataSet.Tables("tblProdVendido").Rows(i)("CodCliente")
                    Dim Entregador_ As String = dataSet.Tables("tblProdVendido").Rows(i)("Entregador")
                    Dim SituacaoDelivery_ As String = dataSet.Tables("tblProdVendido").Rows(i)("SituacaoDelivery")
                    Dim AtendDelivery_ As String = dataSet.Tables("tblProdVendido").Rows(i)("AtendDelivery")
                    Dim EnderecoEntreg_ As String = dataSet.Tables("tblProdVendido").Rows(i)("EnderecoEntreg")
                    Dim TaxaEntrega_ As String = dataSet.Tables("tblProdVendido").Rows(i)("TaxaEntrega")
                    Dim SetorEntrega_ As String = dataSet.Tables("tblProdVendido").Rows(i)("SetorEntrega")
                    Dim CodigoEntregador_ As String = dataSet.Tables("tblProdVendido").Rows(i)("CodigoEntregador")
                    Dim ObsVenda_ As String = dataSet.Tables("tblProdVendido").Rows(i)("ObsVenda")
                    Dim MesaComanda_ As String = dataSet.Tables("tblProdVendido").Rows(i)("MesaComanda")
                    Dim NomeClienteMesa_ As String = dataSet.Tables("tblProdVendido").Rows(i)("NomeClienteMesa")
                    ' HorasPedido is NULL when the item's IdVendedor is NULL, because the
                    ' subquery's IdVendedor comparison then never matches. NULL cannot convert to
                    ' DateTime, so such a sale is skipped through the row Catch.
                    Dim DadoData As DateTime = dataSet.Tables("tblProdVendido").Rows(i)("HorasPedido")
                    Dim Data_Pedido_ As String = DadoData.ToString("dd/MM/yyyy")
                    Dim Horas_ As String = DadoData.ToString("HH:mm:ss")
                    Dim QuantidadePessoas As String = dataSet.Tables("tblProdVendido").Rows(i)("QuantidadePessoas")
                    If QuantidadePessoas = "" Then
                    Else
                    End If

                    ' When the sale has no client name, the head count is shown in its place;
                    ' QuantidadePessoas is already '' when NULL in the database.
                    If NomeClienteMesa_ = "" Then
                        NomeClienteMesa_ = QuantidadePessoas
                    Else
                        If QuantidadePessoas <> "" Then

                        End If
                    End If

                    codigo_ = codigovenda
                    ' In direct mode, Buscandoiimpressao decides whether the group tickets print.
                    ' It starts as "s". ImprimirDeliveryNoPedido "SIM" first prints the delivery
                    ' slip, while "SOMENTE_DELIVERY" clears the flag. The two later settings can
                    ' only set it back to "s". With SOMENTE_DELIVERY,
                    ' Imprimir_Delivery_Automaticamente other than "Sim" and
                    ' Imprimir_Mesa_Balcao_Delivery = "Sim", the flag stays "" and no group ticket
                    ' prints; with any other value in the last setting, the tickets print.
                    If My.Settings.ImpressaoDireta = "s" Then
                        Dim Buscandoiimpressao As String = "s"
                        If My.Settings.ImprimirDeliveryNoPedido.ToUpper = "SIM" Then
                            ' This runs before the group tickets. When it finds a delivery row for
                            ' the sale, it raises ContadorImpressao above zero on all of the
                            ' sale's items not yet marked 'sim'. The group queries require a zero
                            ' or NULL counter, so they then find none of those items.
                            NovaImpressaoDelivery(codigovenda)
                            Buscandoiimpressao = "s"
                        ElseIf My.Settings.ImprimirDeliveryNoPedido.ToUpper = "SOMENTE_DELIVERY" Then
                            Buscandoiimpressao = ""
                        End If

                        If My.Settings.Imprimir_Delivery_Automaticamente = "Sim" Then Buscandoiimpressao = "s"
                        If My.Settings.Imprimir_Grupo_Somente_Delivery = "Sim" Then

                        End If
                        If My.Settings.Imprimir_Mesa_Balcao_Delivery = "Sim" Then

                        Else
                            Buscandoiimpressao = "s"
                        End If
                        If Buscandoiimpressao = "s" Then
                            ' Passes the sale's fields, the date and time split from HorasPedido,
                            ' and HoraImpressao, which becomes the prefix of the footer trace
                            ' string.
                            Buscar_ImpressaoNormalGrupo(codigovenda, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)
                        End If
                    Else
                        ' Outside direct mode, ImpressoesMultiplas "Sim" picks
                        ' ImpressaoProdutoMesmaImpressora for tipoImpressaoGrupo "Completa" or
                        ' ImpressaoProdutoSeparado for "Resumida"; any other tipoImpressaoGrupo
                        ' sends the sale to neither. Otherwise
                        ' ImpressaoPorGrupo.SelecionarImpressaoGrupo receives it, together with
                        ' the trace prefix.
                        If My.Settings.ImpressoesMultiplas = "Sim" Then
                            If My.Settings.tipoImpressaoGrupo = "Completa" Then ImpressaoProdutoMesmaImpressora(codigovenda, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
                            If My.Settings.tipoImpressaoGrupo = "Resumida" Then ImpressaoProdutoSeparado(codigovenda, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)

                        Else
                            ImpressaoPorGrupo.SelecionarImpressaoGrupo(codigovenda, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)
                        End If

                    End If
                Catch ex As Exception

                End Try
                intContador_ = intContador_ + 1


            Next
            ' Queued system prints are handled once per pass, after all sales, even when no sale
            ' was pending.
            Buscar_ImpressaoSistema()
            ' When Reiniciar_6_Horas is "s" and HorarioUso is not later than now, the pass clears
            ' both search flags and sets FecharAplicativo, so the next call returns True without
            ' doing any work.
            If My.Settings.Reiniciar_6_Horas = "s" Then
                If Not HorarioUso > Now() Then
                    My.Settings.BuscandoVenda = ""
                    BuscarAutomatc = ""
                    FecharAplicativo = "s"
                End If
            End If

            '#######################################################################################################################################
            '###################################### final pedidos em produto #######################################################################
            '#######################################################################################################################################

        Catch ex As Exception

        Finally
            My.Settings.BuscandoVenda = ""
        End Try
        Return False
    End Function

    Private Sub Sair()
        Try
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Purges tblImpressao rows last updated one month ago or earlier. It then hands every row with
    ''' Impresso = '' to Impressao_Sistema_SQL as Id, header, body and footer. Every exception is
    ''' swallowed, and the function always returns False.
    ''' </summary>
    Public Function Buscar_ImpressaoSistema()
        Try
            Dim DatanHora As DateTime = Now()
            ' AddMonths keeps the day of the month when it exists and clamps to the last day of
            ' the earlier month otherwise. The cutoff is passed as yyyy-MM-dd text with no time
            ' part.
            DatanHora = DatanHora.AddMonths(-1)
            Dim _DatanHora As String = DatanHora.ToString("yyyy-MM-dd")
            Dim con_ = New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim strCmdSalvar_ = "
delete from tblImpressao where dataHoraAtualizacao <= '" & _DatanHora & "'

select Id, TipoImpressao, Cabecalho, Corpo, Rodape from tblImpressao where Impresso = ''
 "
            Dim Cmd_ As New SqlCommand(strCmdSalvar_)
            Cmd_.Connection = con_
            Dim dataSet As New DataSet
            Dim Adapter As New SqlClient.SqlDataAdapter
            Try
                con_.Open()
                Adapter.SelectCommand = Cmd_
                ' A failed Open or Fill leaves no "tblImpressao" table. The Rows access then
                ' throws, and the outer Catch returns False with nothing printed.
                Adapter.Fill(dataSet, "tblImpressao")
                con_.Close()
            Catch ex As Exception
                con_.Dispose()
                dataSet.Dispose()
                Adapter.Dispose()

            End Try

            Dim intContador_ As Integer = 0
            Dim Item As New ListViewItem
            For i = 0 To dataSet.Tables("tblImpressao").Rows.Count - 1
                ' Each row has its own Try, so a NULL in one of the five columns, which fails the
                ' String conversion, skips only that row.
                Try
                    Dim Id_ As String = dataSet.Tables("tblImpressao").Rows(i)("Id")
                    Dim TipoImpressao_ As String = dataSet.Tables("tblImpressao").Rows(i)("TipoImpressao")
                    Dim Cabecalho_ As String = dataSet.Tables("tblImpressao").Rows(i)("Cabecalho")
                    Dim Corpo_ As String = dataSet.Tables("tblImpressao").Rows(i)("Corpo")
                    Dim Rodape_ As String = dataSet.Tables("tblImpressao").Rows(i)("Rodape")
                    Impressao_Sistema_SQL(Id_, Cabecalho_, Corpo_, Rodape_)
                Catch ex As Exception

                End Try
                intContador_ = intContador_ + 1

            Next

        Catch ex As Exception

        Finally

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Prints the pending items of one sale for one attendant, one pass per group, printer or setor
    ''' row returned by its first query. For each row it stores the target in shared settings,
    ''' builds the header, fetches the matching item cods and marks those items printed. It then
    ''' prints either one ticket per item, when ImpressaoUnitaria is "UND" or "SIM", or one combined
    ''' ticket that is also saved to a text file. Errors are swallowed at each level, and the result
    ''' is always False.
    ''' </summary>
    Public Function Buscar_ImpressaoNormalGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)
        Try
            ' Trace string carried into each ticket footer: HoraImpressao, then "|i" with a
            ' twelve-digit yyMMddHHmmss stamp. Each group row appends another "|b" stamp, and the
            ' string is never reset inside the loop, so the footer of the third row lists three
            ' "|b" stamps.
            Dim ImpritancaoGrupo As String = HoraImpressao & "|i" & Now.ToString("yyMMddHHmmss")
            Dim Impressao_por_Grupo_ou_imp_ As String = ""
            ' In IMPRESSORA and SETOR modes, Cod, GrupoPrduto and Uniao come back blank, so
            ' DISTINCT merges groups that share a printer, model and setor into one row; otherwise
            ' each group is its own row. OrdemImpressao and NomeAtendente also take part in
            ' DISTINCT, so items that differ in those columns still produce separate rows.
            If My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "IMPRESSORA" Then
                Impressao_por_Grupo_ou_imp_ = " '' as Cod, '' as GrupoPrduto,  a.Impressora, a.ModeloImpressora, '' as Uniao , isnull(a.Setor,'') as  Setor "
            ElseIf My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "SETOR" Then
                Impressao_por_Grupo_ou_imp_ = " '' as Cod, '' as GrupoPrduto,  a.Impressora, a.ModeloImpressora, '' as Uniao , isnull(a.Setor,'') as  Setor "

            Else
                Impressao_por_Grupo_ou_imp_ = " a.Uniao, a.Cod, a.GrupoPrduto, a.Impressora, a.ModeloImpressora , isnull(a.Setor,'') as  Setor "
            End If

            Dim contafor As Integer = 0
            Dim contagem As Integer = 0
            Dim impressaoCompleta As String = ""

            Dim conGrupos As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            ' The batch counts the tblCliente rows whose cod is the sale's codcliente. With a
            ' match, it joins the client to return address columns and a "cod - NomeCliente"
            ' label; without one, it returns MesaComanda and NomeClienteMesa joined by two spaces
            ' and no address columns. QtdCliente comes back in both shapes so the loop knows which
            ' columns exist. Both shapes keep only Gravado/Finalizado items not marked 'Sim', with
            ' a zero or NULL counter, a product code other than '0', a group printer set, and
            ' IdVendedor equal to @NomeVendedor or empty.
            Dim strCmdSalvar As String = "
declare @CodigoVenda as nvarchar (max);
declare @QtdCliente as int;
set @CodigoVenda = @CodigoVendaParam
set @QtdCliente = (select COUNT(*) from tblCliente  (NOLOCK) 
where cod = (select top 1 codcliente from tblCupomVenda  (NOLOCK) where CodigoVenda = @CodigoVenda))

if @QtdCliente > 0
SELECT DISTINCT @QtdCliente as 'QtdCliente', " & Impressao_por_Grupo_ou_imp_ & ", 
(isnull(b.Idvendedor,'')) as NomeAtendente,
(convert(nvarchar,e.cod) + ' - ' + isnull(e.NomeCliente,'')) as NomeClienteMesa, isnull(e.EnderecoCliente,'') as Rua, isnull(e.NumeroCliente,'') as Numero,
  isnull(e.BairroCliente,'') as Bairro, isnull(e.CidadeCliente,'') as Cidade, isnull(e.EstadoCliente,'') as Estado,
  isnull(e.ObsCliente,'') as Complemento, isnull(e.CelularCliente,'') as celular, isnull(e.TelefoneCliente,'') as Telefone 
,isnull(b.OrdemImpressao,'0') as OrdemImpressao, isnull(a.ImpressaoUnitaria, '') as ImpressaoUnitaria,
isnull(PrimeiraColuna, '') as PrimeiraColuna, 
isnull(LarguraImpressao, '') as LarguraImpressao, 
isnull(QuatidadeColunas, '') as QuantidadeColuna, 
isnull(TamanhoCabecalho, '') as TamanhoCabecalho, 
isnull( NegCabecalho, '') as NegCabecalho, 
isnull(TamCodProduto, '') as TamCodProduto, 
isnull( NegCodProduto, '') as NegCodProduto, 
isnull(TamDescProduto, '') as TamDescProduto, 
isnull( NegDescProduto, '') as NegDescProduto, 
isnull(TamObsProduto, '') as TamObsProduto, 
isnull( NegObsProduto, '') as NegObsProduto, 
isnull(TamVlrProduto, '') as TamVlrProduto, 
isnull( NegVlrProduto, '') as NegVlrProduto,
isnull( SaltoCorte, '') as SaltoCorte, 
isnull( ModeloImpressoraCorte, '') as ModeloImpressoraCorte,
isnull( ComandoCorte, '') as ComandoCorte
FROM tblGrupoProduto  (NOLOCK) a, tblProdVendido (NOLOCK)  b, tblProduto (NOLOCK)  c , tblCupomVenda d, tblCliente e
        where b.CodigoVenda=@CodigoVenda and  a.Cod=c.GrupoProduto and b.CodigoVenda = d.CodigoVenda and
        b.CodigoProduto=c.Cod and  a.impressora > '' and d.CodCliente = e.cod  and 
b.Impresso <> 'Sim' and b.Situacao in ('Gravado','Finalizado') and 
(b.Idvendedor = @NomeVendedor or b.Idvendedor = '') and 
(ContadorImpressao is null or ContadorImpressao = 0) and b.codigoproduto <> '0' 
        
Else
        
SELECT DISTINCT @QtdCliente as 'QtdCliente', " & Impressao_por_Grupo_ou_imp_ & ", 
(isnull(b.Idvendedor, '')) as NomeAtendente,
((select top 1 isnull(e.MesaComanda,'') from tblCupomVenda  (NOLOCK) e where e.CodigoVenda = b.CodigoVenda order by e.CodigoVenda desc) + '  ' + 
(select top 1 isnull(e.NomeClienteMesa,'') from tblCupomVenda (NOLOCK)  e where e.CodigoVenda = b.CodigoVenda order by e.CodigoVenda desc))
 as NomeClienteMesa ,isnull(b.OrdemImpressao,'0') as OrdemImpressao, isnull(a.ImpressaoUnitaria, '') as ImpressaoUnitaria,
isnull(PrimeiraColuna, '') as PrimeiraColuna, 
isnull(LarguraImpressao, '') as LarguraImpressao, 
isnull(QuatidadeColunas, '') as QuantidadeColuna, 
isnull(TamanhoCabecalho, '') as TamanhoCabecalho, 
isnull( NegCabecalho, '') as NegCabecalho, 
isnull(TamCodProduto, '') as TamCodProduto, 
isnull( NegCodProduto, '') as NegCodProduto, 
isnull(TamDescProduto, '') as TamDescProduto, 
isnull( NegDescProduto, '') as NegDescProduto, 
isnull(TamObsProduto, '') as TamObsProduto, 
isnull( NegObsProduto, '') as NegObsProduto, 
isnull(TamVlrProduto, '') as TamVlrProduto, 
isnull( NegVlrProduto, '') as NegVlrProduto,
isnull( SaltoCorte, '') as SaltoCorte, 
isnull( ModeloImpressoraCorte, '') as ModeloImpressoraCorte,
isnull( ComandoCorte, '') as ComandoCorte
FROM tblGrupoProduto  (NOLOCK) a, tblProdVendido  (NOLOCK) b, tblProduto  (NOLOCK) c
        where b.CodigoVenda = @CodigoVenda  and 
(select count(id) from tblPreco_diferenciado p where p.codigoProduto = b.codigoproduto and 
		CONCAT ( c.DescricaoProduto , ' ', p.Descricao) = b.descProduto  and   p.imprimir = 'Nao') = 0
		and a.Cod=c.GrupoProduto and a.Cod=c.GrupoProduto and
        b.CodigoProduto=c.Cod and  a.impressora > ''  and b.Impresso <> 'Sim' and b.Situacao in 
('Gravado','Finalizado') and (b.Idvendedor = @NomeVendedor or b.Idvendedor = '') 
and (ContadorImpressao is null or ContadorImpressao = 0) and b.codigoproduto <> '0'  "

            Dim Cmd As New SqlCommand(strCmdSalvar)
            Cmd.Connection = conGrupos
            ' The sale code and the attendant go in as parameters; only the column list is spliced
            ' into the text.
            Cmd.Parameters.AddWithValue("@CodigoVendaParam", Convert.ToString(codigo))
            Cmd.Parameters.AddWithValue("@NomeVendedor", Convert.ToString(NomeVendedor_))
            Dim dataSet As New DataSet
            Dim Adapter As New SqlClient.SqlDataAdapter
            Try
                conGrupos.Open()
                Adapter.SelectCommand = Cmd
                ' If Open or Fill fails, no "tblGrupoProduto" table exists. The Rows access then
                ' throws, and the outer Catch returns False without printing anything.
                Adapter.Fill(dataSet, "tblGrupoProduto")
                conGrupos.Close()
            Catch ex As Exception
                conGrupos.Dispose()
                dataSet.Dispose()
                Adapter.Dispose()
            End Try

            Dim intContador As Integer = 0
            Dim Item2 As New ListViewItem

            Dim CodigoVenda_ As String = ""
            ' Data_ is the date printed on per-item tickets, while the combined ticket shows the
            ' sale's Data_Pedido_.
            Dim Data_ As Date = Now().ToString("dd/MM/yyyy")
            Dim HoraAtual_ As Date = Now().ToString("HH:mm:ss")
            Dim Ident_Cliente As String = ""

            ' Each row is a separate print target. An exception in one row is swallowed and the
            ' next row still runs, so one failing printer or group does not block the others.
            For CrEntr = 0 To dataSet.Tables("tblGrupoProduto").Rows.Count - 1
                Try
                    ImpritancaoGrupo = ImpritancaoGrupo & "|b" & Now.ToString("yyMMddHHmmss")
                    Dim QtdCliente As Integer = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("QtdCliente")
                    Dim CodNomeGrupo_ = ""
                    Dim GrupoProduto_ = ""
                    My.Settings.ImpressoraGrupo = ""
                    Dim NomeClienteMesa1 As String = ""
                    Dim Rua As String = ""
                    Dim Numero As String = ""
                    Dim Bairro As String = ""
                    Dim Cidade As String = ""
                    Dim Estado As String = ""
                    Dim Complemento_ As String = ""
                    Dim Telefone As String = ""
                    Dim Celular As String = ""
                    Dim QtdProdutosGrupo As Double = 0
                    ' A positive QtdCliente means the client branch of the query ran, so the
                    ' address columns exist. In the other branch, reading those columns would
                    ' throw, which is why only blanks are passed to BuscarDadosEntregaPDV there.
                    If QtdCliente > 0 Then

                        CodNomeGrupo_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Cod")
                        GrupoProduto_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("GrupoPrduto")
                        Dim OrdemImpressao_ As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("OrdemImpressao")
                        ' ImpressoraGrupo and SetorImpressao are shared state. This row's values
                        ' must be stored before CarregarListaDeImpressoras runs, because in
                        ' IMPRESSORA and SETOR modes it filters on them, and every print call
                        ' below sends to ImpressoraGrupo.
                        My.Settings.ImpressoraGrupo = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("impressora")
                        My.Settings.ModeloImpressoraGrupo = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("ModeloImpressora")
                        My.Settings.SetorImpressao = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Setor")
                        NomeClienteMesa1 = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NomeClienteMesa")
                        Rua = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Rua")
                        Numero = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Numero")
                        Bairro = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Bairro")
                        Cidade = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Cidade")
                        Estado = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Estado")
                        Complemento_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Complemento")
                        Telefone = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Telefone")
                        Celular = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Celular")
                        ' NomeVendedor_ is overwritten with the row's attendant, which is '' for
                        ' items without one. CarregarListaDeImpressoras then filters on this
                        ' value, so a '' here limits the list to items whose IdVendedor is ''.
                        NomeVendedor_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NomeAtendente")
                        ' Called before the header is built; the header includes
                        ' DadosLocalEntrega_Venda.
                        Call BuscarDadosEntregaPDV(Rua, Numero, Bairro, Cidade, Estado, Complemento_, Telefone, Celular)

                    Else
                        CodNomeGrupo_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Cod")
                        GrupoProduto_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("GrupoPrduto")
                        Dim OrdemImpressao_ As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("OrdemImpressao")
                        My.Settings.ImpressoraGrupo = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("impressora")
                        My.Settings.ModeloImpressoraGrupo = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("ModeloImpressora")
                        My.Settings.SetorImpressao = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("Setor")
                        NomeClienteMesa1 = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NomeClienteMesa")
                        NomeVendedor_ = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NomeAtendente")
                        Call BuscarDadosEntregaPDV("", "", "", "", "", "", "", "")
                    End If
                    ' The layout columns are read the same way in both query shapes and passed on
                    ' as text, '' where the database holds NULL.
                    Dim ImpressaoUnitaria As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("ImpressaoUnitaria")
                    Dim PrimeiraColuna As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("PrimeiraColuna")
                    Dim TamanhoCabecalho As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("TamanhoCabecalho")
                    Dim LarguraImpressao As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("LarguraImpressao")
                    Dim QuantidadeColuna As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("QuantidadeColuna")
                    Dim TamCodProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("TamCodProduto")
                    Dim TamDescProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("TamDescProduto")
                    Dim TamObsProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("TamObsProduto")
                    Dim TamVlrProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("TamVlrProduto")
                    Dim NegCabecalho As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NegCabecalho")
                    Dim NegCodProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NegCodProduto")
                    Dim NegDescProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NegDescProduto")
                    Dim NegObsProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NegObsProduto")
                    Dim NegVlrProduto As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("NegVlrProduto")
                    Dim SaltoCorte As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("SaltoCorte")
                    Dim ModeloImpressoraCorte As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("ModeloImpressoraCorte")
                    Dim ComandoCorte As String = dataSet.Tables("tblGrupoProduto").Rows(CrEntr)("ComandoCorte")
                    Dim Texto_comanda As String = ""
                    Dim SaltoCabecalho As String = ""
                    ' The loop runs from 0 to the setting inclusive, so a setting of 2 puts three
                    ' line breaks ahead of the heading; a setting of 0 or less adds none.
                    If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                        Dim ValorSalto As Integer = My.Settings.Salto_Cabecalho_Pedidos
                        For salto = 0 To ValorSalto Step 1
                            SaltoCabecalho = vbCrLf & SaltoCabecalho
                        Next
                    End If
                    ' Picks the heading from MesaComanda_. Text longer than 10 characters that
                    ' starts with "Delivery" gets "Entrega"; anything else gets "Venda Balcao",
                    ' and a value starting with "Mesa" then switches to "Mesa". For "Mesa 5" (6
                    ' characters), the first test gives Balcao and the second gives Mesa.
                    ' "Delivery" alone (8 characters) is too short and prints as Balcao, and a
                    ' value shorter than 4 characters skips the Mesa test.
                    If Len(MesaComanda_) > 10 Then
                        If MesaComanda_.Substring(0, 8) = "Delivery" Then
                            Texto_comanda = SaltoCabecalho & "           Entrega           " & vbCrLf & "-----------------------------------------"
                        Else
                            Ident_Cliente = MesaComanda_
                            NomeClienteMesa1 = Ident_Cliente
                            Texto_comanda = SaltoCabecalho & "           Venda Balcao           " & vbCrLf & "-----------------------------------------"
                        End If
                    Else
                        Ident_Cliente = MesaComanda_
                        NomeClienteMesa1 = Ident_Cliente
                        Texto_comanda = SaltoCabecalho & "           Venda Balcao           " & vbCrLf & "-----------------------------------------"
                    End If
                    If MesaComanda_.Length >= 4 Then
                        If MesaComanda_.Substring(0, 4) = "Mesa" Then
                            Texto_comanda = SaltoCabecalho & "           Mesa          " & vbCrLf & "-----------------------------------------"
                        End If
                    End If
                    ' Whatever the query or the branches above put in NomeClienteMesa1, the header
                    ' uses MesaComanda_, a dash and NomeClienteMesa_. For example, "Mesa 5" with a
                    ' head count of 4 gives "Mesa 5 - 4".
                    NomeClienteMesa1 = MesaComanda_ & " - " & NomeClienteMesa_

                    ' The header is tagged "cabecalho:" and the item list "produtos:". These tags,
                    ' along with "rodapé:" and the PC-/PQ-/PD-/PO- line prefixes, recur across the
                    ' texts this method sends to Form1.ImpressaoNovaWindows.
                    impressaoCompleta = "cabecalho:" & vbCrLf & Texto_comanda & vbCrLf & "Data: " & Data_Pedido_ & "     " & "Hora: " & Horas_ & vbCrLf & "Pedido Grupo " & GrupoProduto_ & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "Cliente:  " & NomeClienteMesa1 & "" & vbCrLf & DadosLocalEntrega_Venda & vbCrLf & "Atendente: " & NomeVendedor_
                    If CodigoVenda_ = "" Then
                        If ObsVenda_ <> "" Then
                            impressaoCompleta = impressaoCompleta & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                        Else
                            impressaoCompleta = impressaoCompleta & vbCrLf & "-----------------------------------------"
                        End If
                    Else
                        If ObsVenda_ <> "" Then
                            impressaoCompleta = impressaoCompleta & vbCrLf & ObsVenda_ & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                        Else
                            impressaoCompleta = impressaoCompleta & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                        End If
                    End If



                    impressaoCompleta = impressaoCompleta & vbCrLf & "produtos:"

                    ' Returns the comma-separated tblProdVendido cods for this row's group,
                    ' printer or setor, such as "101,102,105". An empty result means nothing of
                    ' this row is left to print, and the row ends here.
                    Dim ImpressoraGrupo_ As String = CarregarListaDeImpressoras(GrupoProduto_, CodNomeGrupo_, codigo, NomeVendedor_)
                    If ImpressoraGrupo_ <> "" Then
                        Dim cod_produto As String = ""
                        ' Appended to the Historico of each marked item, recording when it was
                        ' queried and printed.
                        Dim DataHoraPedidoGrupo As String = vbCrLf & " data e hora consulta e Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")

                        Dim con = New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
                        ' The SELECT and the UPDATE run as one batch over the same cod list. The
                        ' SELECT reads the items, restricted to the listed product types, before
                        ' the UPDATE sets Impresso, bumps ContadorImpressao and appends the
                        ' history note, so the loop sees the pre-update Impresso values. Fill
                        ' keeps only the SELECT's rows. The items are marked before any ticket
                        ' prints, so a later failure in this row does not bring them back into a
                        ' following pass.
                        Dim str As String = "
                        select * from tblProdVendido a (NOLOCK)  where cod in (" & ImpressoraGrupo_ & ") and 
                        (select Count(cod) from tblProduto b (NOLOCK)   where b.cod = a.CodigoProduto and 
                        TipoProduto in ('Revenda', 'Produzido', 'Adicionais', 'Opcionais') ) > 0


                        update tblProdVendido set Impresso='sim', ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
                        Historico = (isnull(Historico,'') + '' + '" & DataHoraPedidoGrupo & "') 
                        from tblProdVendido (NOLOCK)  
                        where cod in (" & ImpressoraGrupo_ & ") "
                        If My.Settings.Unificar_produtoIgualPedidos.ToUpper = "SIM" Then

                        End If
                        Dim Cmdp As New SqlCommand(str)
                        Cmdp.Connection = con
                        Dim dtbs As New DataSet
                        Dim Adaptersp As New SqlClient.SqlDataAdapter
                        Try
                            con.Open()
                            Adaptersp.SelectCommand = Cmdp
                            ' A failure here is logged, and the Finally closes the connection. The
                            ' missing table then throws at the Rows access, ending this row in its
                            ' Catch.
                            Adaptersp.Fill(dtbs, "tblProdVendido")
                        Catch ex As Exception
                            FalhasRegistros.RegistrosdeFalhas("Erro ao consultar os itens do grupo " & GrupoProduto_ & ": " & ex.Message)
                        Finally
                            con.Close()
                        End Try
                        contagem = 0

                        ' Every listed item adds its quantity to QtdProdutosGrupo, including items
                        ' skipped as already printed; for example, quantities 2 and 1.5 give 3.5
                        ' in the footer total.
                        For CntProd = 0 To dtbs.Tables("tblProdVendido").Rows.Count - 1
                            Dim CodgiProduto As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("CodigoProduto")
                            Dim OrdemCupom_ As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("OrdemCupom")
                            Dim Qtd_ As Double = dtbs.Tables("tblProdVendido").Rows(CntProd)("QuantProduto")
                            Dim DescProduto As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("DescProduto")
                            Dim Obs_ As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("Obs").ToString
                            Dim Impresso As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("Impresso")
                            Dim Valorunitario As Double = dtbs.Tables("tblProdVendido").Rows(CntProd)("ValorUnitario")
                            Dim Valortotal As Double = dtbs.Tables("tblProdVendido").Rows(CntProd)("ValorTotal")
                            Dim DataHoraAtualizacao As String = dtbs.Tables("tblProdVendido").Rows(CntProd)("DataHoraAtualizacao")
                            QtdProdutosGrupo = QtdProdutosGrupo + Qtd_
                            ' ProdValor reads like "2 / 10.00 / 20.00", 17 characters, with
                            ' separators that depend on the culture. As many spaces, taken from
                            ' the 42-space EspacoD, plus one more are put in front, pushing the
                            ' figures to the right. Text longer than 42 characters makes Substring
                            ' throw outside the item Try, so the whole row ends in its Catch after
                            ' its items were already marked.
                            Dim ProdValor As String = Qtd_ & " / " & Valorunitario.ToString("N2") & " / " & Valortotal.ToString("N2")
                            Dim EspacoD As String = "                                          "
                            Dim IdCont_ As Integer = ProdValor.Count
                            Dim EspacoDId As String = EspacoD.Substring(0, IdCont_)
                            Dim obsProdAddpedidoimpresso As String = EspacoDId & " " & ProdValor
                            ' With Mostrar_ValorProduto_impressao_pedido "SIM", the value line
                            ' becomes part of the item's observation, so it prints on the PO- line
                            ' in every ticket style.
                            If My.Settings.Mostrar_ValorProduto_impressao_pedido.ToUpper = "SIM" Then
                                If Obs_ = "" Then
                                    Obs_ = obsProdAddpedidoimpresso
                                Else
                                    Obs_ = Obs_ & vbCrLf & obsProdAddpedidoimpresso
                                End If
                            End If
                            If cod_produto = "" Then
                                cod_produto = OrdemCupom_

                            Else
                                cod_produto = cod_produto & "," & OrdemCupom_
                            End If
                            ' Impresso comes from the pre-update snapshot. Items already flagged
                            ' "SIM" or "S", in any letter case, are left off every ticket.
                            If Impresso.ToUpper = "SIM" Or Impresso.ToUpper = "S" Then
                                contagem = 0
                            Else

                                Try
                                    ' "UND" prints one ticket per unit showing quantity 1, so an
                                    ' item of quantity 3 sends three copies.
                                    If ImpressaoUnitaria.ToUpper = "UND" Then
                                        Dim Contador As Double = Qtd_
                                        Dim QtdImpressa As Double = 1
                                        Dim ImpressaocompletaUnd As String = ""
                                        Dim ImpressaocompletaUnd1 As String = "cabecalho:" & vbCrLf

                                        ' Per-item tickets build their own header. The client line
                                        ' uses MesaComanda_ and NomeClienteMesa_, the time is the
                                        ' item's DataHoraAtualizacao, and the date is Data_.
                                        ImpressaocompletaUnd = "Cliente: " & MesaComanda_ & " - " & NomeClienteMesa_
                                        If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                                            Dim ValorSalto As Integer = My.Settings.Salto_Cabecalho_Pedidos
                                            For salto = 0 To ValorSalto Step 1
                                                ImpressaocompletaUnd1 = vbCrLf & ImpressaocompletaUnd1
                                            Next
                                        End If
                                        ' A DataHoraAtualizacao text that does not parse as a date
                                        ' throws here and skips only this item, through the item
                                        ' Catch.
                                        Dim DataHoraAtualizacao_ As DateTime = DataHoraAtualizacao
                                        ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & Texto_comanda & vbCrLf & "Data: " & Data_ & "     " & "Hora: " & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "" & ImpressaocompletaUnd & vbCrLf & "Atendente: " & NomeVendedor_

                                        If CodigoVenda_ = "" Then
                                            If ObsVenda_ <> "" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                                            Else
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "-----------------------------------------"
                                            End If
                                        Else
                                            If ObsVenda_ <> "" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & ObsVenda_ & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                                            Else
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                                            End If
                                        End If


                                        If Obs_ = "" Then
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "produtos:"

                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa.ToString & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                            Else

                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "-----------------------------------------"
                                            End If
                                        Else
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "produtos:"
                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                            Else

                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                            End If

                                        End If
                                        ' Each ticket's footer ends with the trace string and a
                                        ' closing "|f" stamp of twelve digits, so it reads
                                        ' "p…|i…|b…" and then "|f…".
                                        ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "rodapé:" & vbCrLf & ImpritancaoGrupo & vbCrLf & "|f" & Now.ToString("yyMMddHHmmss")
                                        ' Adds SaltosImpressaoPedidos + 1 blank lines after the
                                        ' footer; a setting of -1 or lower adds none.
                                        Dim SaltosLinha As Integer = My.Settings.SaltosImpressaoPedidos
                                        For saltolinha_ = 0 To SaltosLinha Step 1
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & " "
                                        Next

                                        Dim CorteUnitario As String = ""
                                        Dim saltoProduto As String = ""
                                        contagem = 0

                                        ' Assigning the Double quantity to an Integer rounds to
                                        ' the nearest whole number, with ties going to even: 2.5
                                        ' gives 2 tickets, 3.5 gives 4, and 0.4 gives 0, which the
                                        ' next line raises to 1.
                                        Dim Contador_ As Integer = Contador
                                        If Contador_ < 1 Then Contador_ = 1
                                        For i = 0 To Contador_ - 1 Step 1
                                            ' All copies share the same text. CorteUnitario and
                                            ' saltoProduto are empty, so each copy is the ticket
                                            ' wrapped in line breaks.
                                            Dim Impressao_ As String = CorteUnitario & vbCrLf & ImpressaocompletaUnd1 & vbCrLf & saltoProduto
                                            Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, Impressao_, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)
                                        Next i
                                        ImpressaocompletaUnd1 = ""
                                    ElseIf ImpressaoUnitaria.ToUpper = "SIM" Then
                                        Dim QtdImpressa As Double = Qtd_
                                        Dim ImpressaocompletaUnd As String = ""
                                        Dim ImpressaocompletaUnd1 As String = "cabecalho:" & vbCrLf

                                        ImpressaocompletaUnd = "Cliente: " & MesaComanda_ & " - " & NomeClienteMesa_
                                        If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                                            Dim ValorSalto As Integer = My.Settings.Salto_Cabecalho_Pedidos
                                            For salto = 0 To ValorSalto Step 1
                                                ImpressaocompletaUnd1 = vbCrLf & ImpressaocompletaUnd1
                                            Next
                                        End If
                                        Dim DataHoraAtualizacao_ As DateTime = DataHoraAtualizacao
                                        ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & Texto_comanda & vbCrLf & "Data: " & Data_ & "     " & "Hora: " & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "" & ImpressaocompletaUnd & vbCrLf & "Atendente: " & NomeVendedor_

                                        If CodigoVenda_ = "" Then
                                            If ObsVenda_ <> "" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                                            Else
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "-----------------------------------------"
                                            End If
                                        Else
                                            If ObsVenda_ <> "" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & ObsVenda_ & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                                            Else
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & CodigoVenda_ & vbCrLf & "-----------------------------------------"
                                            End If
                                        End If

                                        If Obs_ = "" Then
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "produtos:"

                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa.ToString & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                            Else

                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "-----------------------------------------"
                                            End If
                                        Else
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "produtos:"

                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                            Else

                                                ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                            End If

                                        End If
                                        ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & "rodapé:" & vbCrLf & ImpritancaoGrupo & vbCrLf & "|f" & Now.ToString("yyMMddHHmmss")
                                        Dim SaltosLinha As Integer = My.Settings.SaltosImpressaoPedidos
                                        For saltolinha_ = 0 To SaltosLinha Step 1
                                            ImpressaocompletaUnd1 = ImpressaocompletaUnd1 & vbCrLf & " "
                                        Next
                                        Dim CorteUnitario As String = ""
                                        Dim saltoProduto As String = ""
                                        contagem = 0

                                        Dim Impressao_ As String = CorteUnitario & vbCrLf & ImpressaocompletaUnd1 & vbCrLf & saltoProduto
                                        Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, Impressao_, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)

                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then

                                        End If

                                        ImpressaocompletaUnd1 = ""

                                    Else
                                        ' Default mode appends the item to the combined ticket.
                                        ' With Imprimir_Codigo_Produto_Pedido "Sim" or a non-empty
                                        ' observation, the PC-/PQ-/PD-/PO- prefixes are used. A
                                        ' plain item without either gets "Produto:" and
                                        ' "Quantidade:" lines instead.
                                        Try
                                            contagem = contagem + 1
                                            Dim QtdImpressa As Double = Qtd_
                                            If Obs_ = "" Then
                                                If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then

                                                    impressaoCompleta = impressaoCompleta & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                                Else
                                                    impressaoCompleta = impressaoCompleta & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdImpressa & vbCrLf & "-----------------------------------------"
                                                End If
                                            Else
                                                If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                    impressaoCompleta = impressaoCompleta & vbCrLf & "PC-Codigo Produto: " & CodgiProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                                Else
                                                    impressaoCompleta = impressaoCompleta & vbCrLf & "PD-Produto: " & DescProduto & vbCrLf & "PQ-Quantidade:   " & QtdImpressa & vbCrLf & "PO-obs: " & Obs_ & vbCrLf & "-----------------------------------------"
                                                End If

                                            End If

                                            ' With ImpressaoPedidoUnitario "SIM", each item also
                                            ' gets a separate small ticket headed by
                                            ' CabecalhoPedidoUnitario, with a footer that carries
                                            ' today's date. Contador_ is forced to 1, so exactly
                                            ' one such ticket prints, and it shows "1" before the
                                            ' description whatever the quantity.
                                            If My.Settings.ImpressaoPedidoUnitario.ToUpper = "SIM" Then
                                                Dim Contador_ As Integer = 0
                                                If Contador_ < 1 Then Contador_ = 1
                                                For i = 0 To Contador_ - 1 Step 1
                                                    Dim DataHoraAtualizacao_ As DateTime = DataHoraAtualizacao
                                                    Dim Impressao_ As String = "cabecalho:" & vbCrLf & My.Settings.CabecalhoPedidoUnitario & vbCrLf & "    " & "Numero Venda:   " & codigo & " Hora:" & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Atendente: " & NomeVendedor_ & vbCrLf & "    " & MesaComanda_ & " - " & NomeClienteMesa_
                                                    Dim impressaoCompletaProduto As String = "PD- 1 - " & DescProduto

                                                    If Obs_ = "" Then

                                                    Else
                                                        impressaoCompletaProduto = impressaoCompletaProduto & vbCrLf & "PO-    Obs: " & Obs_
                                                    End If

                                                    Dim rodapé_ As String = Now().ToString("dd/MM/yyyy")
                                                    Dim DadosImpressao As String = "rodapé:" & vbCrLf & "    " & "Retirada no balcao" & vbCrLf & "    " & "Valido apenas para o dia " & rodapé_
                                                    ' Every branch of this test prints the same
                                                    ' Rodape_Entrega text to the group printer, so
                                                    ' neither MesaComanda_ nor Impressao_Pedido_no_Caixa
                                                    ' changes what comes out.
                                                    If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then

                                                        If Len((MesaComanda_.ToString.TrimStart())) >= 2 Then
                                                            Dim Rodape_Entrega As String = Impressao_ & vbCrLf & impressaoCompletaProduto & vbCrLf & DadosImpressao
                                                            Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, Rodape_Entrega, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)
                                                        Else
                                                            Dim Rodape_Entrega As String = Impressao_ & vbCrLf & impressaoCompletaProduto & vbCrLf & DadosImpressao
                                                            Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, Rodape_Entrega, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)
                                                        End If
                                                    Else
                                                        Dim Rodape_Entrega As String = Impressao_ & vbCrLf & impressaoCompletaProduto & vbCrLf & DadosImpressao
                                                        Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, Rodape_Entrega, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)

                                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then

                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    End If
                                Catch ex As Exception

                                End Try


                            End If
                            ' In UND and SIM modes the combined ticket is emptied after each item.
                            ' The test below then finds it empty, so no combined ticket or text
                            ' file is produced for this row.
                            If ImpressaoUnitaria.ToUpper = "UND" Or ImpressaoUnitaria.ToUpper = "SIM" Then
                                impressaoCompleta = ""
                            End If
                        Next
                        ' The combined ticket prints only in the default mode. With
                        ' QtdprodutoVendidoCupom "Sim", a "rodapé:" section holding the quantity
                        ' total is added before the footer that carries the trace string and the
                        ' "|f" stamp.
                        If impressaoCompleta <> "" Then

                            impressaoCompleta = impressaoCompleta & vbCrLf & "rodapé:"
                            If My.Settings.QtdprodutoVendidoCupom = "Sim" Then
                                impressaoCompleta = impressaoCompleta & vbCrLf & "Qtd de produto: " & QtdProdutosGrupo & vbCrLf
                            End If
                            impressaoCompleta = impressaoCompleta & vbCrLf & "rodapé:" & vbCrLf & ImpritancaoGrupo & vbCrLf & "|f" & Now.ToString("yyMMddHHmmss")

                            ' Create a writer and open the file:
                            Dim salvar As New System.IO.StreamWriter("C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoProduto_ & ".txt")
                            ' The file name is ImpressaoGrupo plus the group name. The name is
                            ' blank in IMPRESSORA and SETOR modes, so all those rows overwrite
                            ' ImpressaoGrupo.txt. The writer replaces any earlier content, and a
                            ' missing folder throws before printing, ending the row in its Catch.
                            salvar.WriteLine(impressaoCompleta)
                            ' The file gets SaltosImpressaoPedidos + 1 empty lines after the text;
                            ' the printed text does not include them.
                            Dim SaltosLinha As Integer = My.Settings.SaltosImpressaoPedidos
                            For saltolinha_ = 0 To SaltosLinha Step 1
                                salvar.WriteLine("")
                            Next
                            salvar.Close()
                            ' Sent after the file is closed, to the printer held in
                            ' My.Settings.ImpressoraGrupo, together with this row's layout
                            ' columns.
                            Form1.ImpressaoNovaWindows(My.Settings.ImpressoraGrupo, impressaoCompleta, PrimeiraColuna, TamanhoCabecalho, LarguraImpressao, QuantidadeColuna, TamCodProduto, TamDescProduto, TamObsProduto, TamVlrProduto, NegCabecalho, NegCodProduto, NegDescProduto, NegObsProduto, NegVlrProduto, SaltoCorte, ModeloImpressoraCorte, ComandoCorte)

                        End If

                    End If
                Catch ex As Exception

                End Try
                intContador = intContador + 1
            Next

        Catch ex As Exception

        Finally

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of tblProdVendido cods, in OrdemCupom order. It includes the
    ''' sale's items that belong to the attendant or to none, are still unprinted, have a zero or
    ''' NULL counter and are of a listed product type. They must also not be hidden by a
    ''' tblPreco_diferenciado row marked 'Nao', and must belong to the current target. Failures are
    ''' logged or swallowed, and the string built so far is returned.
    ''' </summary>
    Private Function CarregarListaDeImpressoras(NomGrupo, CodGrupo, codigovenda, NomeVendedor_)

        Dim Lista_imp As String = ""
        Try
            Dim CodCondicaoGrupo As String = ""
            Dim SeparadordeItens_Vendidos As String = ""
            Dim ValorCondicaoGrupo As String = ""
            ' The mode decides what the current target is: the printer in
            ' My.Settings.ImpressoraGrupo, the setor in My.Settings.SetorImpressao, or the group
            ' code passed in. The first two depend on the caller having stored this row's values
            ' in those settings first. NomGrupo is overwritten only for the log message.
            If My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "IMPRESSORA" Then
                CodCondicaoGrupo = "  " & "b.Impressora = @ValorCondicaoGrupo "
                ValorCondicaoGrupo = My.Settings.ImpressoraGrupo
                SeparadordeItens_Vendidos = "b.Impressora, "
                NomGrupo = "IMPRESSORA"
            ElseIf My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "SETOR" Then
                CodCondicaoGrupo = "  " & "b.Setor = @ValorCondicaoGrupo "
                ValorCondicaoGrupo = My.Settings.SetorImpressao
                SeparadordeItens_Vendidos = "b.Setor, "
                NomGrupo = "Setor"
            Else


                CodCondicaoGrupo = " " & "b.Cod=@ValorCondicaoGrupo "
                ValorCondicaoGrupo = Convert.ToString(CodGrupo)
                SeparadordeItens_Vendidos = "b.Cod, "
            End If

            Dim strCmd As String = vbCrLf & "SELECT a.cod, b.GrupoPrduto, isnull(b.ImpressaoUnitaria, '') as ImpressaoUnitaria 
FROM tblProdVendido AS a
join tblproduto as c on a.CodigoProduto=c.cod 
JOIN tblGrupoProduto AS b ON  b.Cod=c.GrupoProduto
WHERE  a.CodigoVenda = @CodigoVenda 
                and " & CodCondicaoGrupo & "
                And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado')  and (a.Idvendedor = @NomeVendedor 
                or a.Idvendedor = '') and (ContadorImpressao is null or ContadorImpressao = 0)
                and a.codigoproduto <> '0'  
                and (select count(id) from tblPreco_diferenciado p where p.codigoProduto = a.codigoproduto and 
		CONCAT ( C.DescricaoProduto , ' ', p.Descricao) = a.descProduto  and   p.imprimir = 'Nao') = 0
                and c.TipoProduto in ('Revenda', 'Produzido', 'Adicionais', 'Opcionais') 
                order by convert(int, a.OrdemCupom) "
            Dim con = New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim Cmd As New SqlCommand(strCmd)
            Cmd.Connection = con
            Cmd.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(codigovenda))
            Cmd.Parameters.AddWithValue("@NomeVendedor", Convert.ToString(NomeVendedor_))
            Cmd.Parameters.AddWithValue("@ValorCondicaoGrupo", If(ValorCondicaoGrupo, ""))
            Dim dataSet As New DataSet
            Dim Adapter As New SqlClient.SqlDataAdapter
            Try
                con.Open()
                Adapter.SelectCommand = Cmd
                Adapter.Fill(dataSet, "tblProdVendido")
            Catch ex As Exception
                ' A failure, such as a non-whole-number OrdemCupom in the int conversion, is
                ' logged here. No table is filled, so the Rows access throws, and the outer Catch
                ' leads to an empty return.
                FalhasRegistros.RegistrosdeFalhas("Erro ao listar os itens do grupo " & NomGrupo & ": " & ex.Message)
            Finally
                con.Close()
            End Try

            Dim intContador As Integer = 0
            Dim Item As New ListViewItem
            ' For cods 101, 102 and 105 the loop builds "101,102,105", which the caller splices
            ' into an IN list.
            For i = 0 To dataSet.Tables("tblProdVendido").Rows.Count - 1
                Dim codigovendaComandos As String = dataSet.Tables("tblProdVendido").Rows(i)("cod")
                If Lista_imp = "" Then
                    Lista_imp = codigovendaComandos
                Else
                    Lista_imp = Lista_imp & "," & codigovendaComandos

                End If
            Next
        Catch ex As Exception

        End Try
        Return Lista_imp
    End Function

    ''' <summary>
    ''' Builds the delivery receipt text for a sale whose MesaComanda starts with "Delivery - " and
    ''' whose CodCliente matches a client. It marks the sale's items printed, writes the text to a
    ''' file and prints it through Form1's delivery slip. The file is written, and True returned,
    ''' even when no delivery row is found; the text is then empty and nothing is printed. False
    ''' comes back when the reader or product query fails, or when an exception is thrown.
    ''' </summary>
    Private Function NovaImpressaoDelivery(ByVal codigoVenda)
        Dim PrimeiraColuna_ As String = My.Settings.Cabecalho
        Dim Impressao_ As String = ""
        Dim TipoVenda_ As String = "Entrega"
        Try
            Dim strCmdSalvar_VerificarCancelamento As String = "
declare @CodigoVenda as nvarchar(max) = @CodigoVendaParam;

SELECT a.CodigoVenda,a.DataVenda,a.HoraVenda,a.AtendDelivery,a.Entregador,
a.SetorEntrega,isnull(a.TaxaEntrega,0) as TaxaEntrega,
isnull(a.ValorDesconto,0) as ValorDesconto,
(select SUM(c.ValorTotal) from tblProdVendido c 
where c.CodigoVenda = @CodigoVenda and Situacao in ('Gravado','IncluidoCupom','Finalizado')) as ValorTotalCupom
,(a.CodCliente + ' - ' + b.NomeCliente) as NomeCliente, b.EnderecoCliente as EnderecoEntreg
 ,b.NumeroCliente, b.BairroCliente,
                               b.CidadeCliente, b.EstadoCliente, b.ObsCliente, TelefoneCliente, b.CelularCliente,
                               isnull(a.ObsVenda,'') as ObsVenda
                               FROM tblCupomVenda (NOLOCK)  a, tblCliente (NOLOCK)  b where CodigoVenda = @CodigoVenda and
                               a.CodCliente=b.cod and a.MesaComanda like 'Delivery - %' "

            ' Uses the connection, command and reader fields of BuscarConfiguracaoGeral rather
            ' than locals, so this code shares them with that module. The Finally closes that
            ' connection on every exit from the Try, including the early Return False.
            BuscarConfiguracaoGeral.con = New SqlConnection(BuscarConfiguracaoGeral.strCon)
            BuscarConfiguracaoGeral.Cmd = New SqlCommand(strCmdSalvar_VerificarCancelamento, BuscarConfiguracaoGeral.con)
            BuscarConfiguracaoGeral.Cmd.Parameters.AddWithValue("@CodigoVendaParam", Convert.ToString(codigoVenda))
            Try
                BuscarConfiguracaoGeral.con.Open()
                BuscarConfiguracaoGeral.dr = BuscarConfiguracaoGeral.Cmd.ExecuteReader()
            Catch ex As Exception
                Return False
            End Try

            ' Only the first returned row is read.
            If BuscarConfiguracaoGeral.dr.Read() Then

                Dim codigodavenda As String = BuscarConfiguracaoGeral.dr("CodigoVenda").ToString()
                Dim DataVenda_ As Date = Now()
                Dim Data_Pedido_ As String


                Dim hora_recebimento As DateTime
                Dim hora_pedido As String

                ' DataVenda and HoraVenda are read as text and converted implicitly. A NULL or
                ' unparsable value falls back to the current time instead of failing.
                Try
                    DataVenda_ = BuscarConfiguracaoGeral.dr("DataVenda").ToString
                Catch ex As Exception
                    DataVenda_ = Now()
                End Try
                Data_Pedido_ = DataVenda_.ToString("dd/MM/yyyy")

                hora_recebimento = Now()
                Try
                    hora_recebimento = BuscarConfiguracaoGeral.dr("HoraVenda").ToString
                Catch ex As Exception
                    hora_recebimento = Now()
                End Try

                hora_pedido = hora_recebimento.ToString("HH:mm:ss")

                Dim NomeCliente_ As String = BuscarConfiguracaoGeral.dr("NomeCliente").ToString
                Dim EnderecoEntreg_ As String = BuscarConfiguracaoGeral.dr("EnderecoEntreg").ToString
                Dim AtendDelivery_ As String = BuscarConfiguracaoGeral.dr("AtendDelivery").ToString
                Dim Entregador_ As String = BuscarConfiguracaoGeral.dr("Entregador").ToString

                Dim NumeroCliente_ As String = BuscarConfiguracaoGeral.dr("NumeroCliente").ToString
                Dim BairroCliente_ As String = BuscarConfiguracaoGeral.dr("BairroCliente").ToString
                Dim CidadeCliente_ As String = BuscarConfiguracaoGeral.dr("CidadeCliente").ToString
                Dim EstadoCliente_ As String = BuscarConfiguracaoGeral.dr("EstadoCliente").ToString
                Dim ObsCliente_ As String = BuscarConfiguracaoGeral.dr("ObsCliente").ToString
                Dim TelefoneCliente_ As String = BuscarConfiguracaoGeral.dr("TelefoneCliente").ToString
                Dim celularCliente_ As String = BuscarConfiguracaoGeral.dr("CelularCliente").ToString

                ' These three values are converted from text to Double. TaxaEntrega and
                ' ValorDesconto are wrapped in isnull. ValorTotalCupom is a SUM, which is NULL
                ' when the sale has no item in the three situations, and its empty text does not
                ' convert, so the outer Catch leads to False.
                Dim Valor_Entrega_ As Double = BuscarConfiguracaoGeral.dr("TaxaEntrega").ToString
                Dim Valor_desconto_ As Double = BuscarConfiguracaoGeral.dr("ValorDesconto").ToString
                Dim Valor_total_ As Double = BuscarConfiguracaoGeral.dr("ValorTotalCupom").ToString

                Dim ObsVenda_ As String = BuscarConfiguracaoGeral.dr("obsVenda").ToString
                Dim Cabecalho As String = ""
                If My.Settings.Usar_Cabecalho_Delivery.ToUpper = "SIM" Then
                    Cabecalho = "cabecalho:" & vbCrLf & My.Settings.Cabecalho_Sistema & vbCrLf & "------------------------------------------" & vbCrLf
                End If
                Impressao_ = Cabecalho
                ' Trace: items summing 50.00, with TaxaEntrega 5.00 and ValorDesconto 3.00, print
                ' Total produtos 45.00 and Valor de venda 47.00, in the currency format of the
                ' current culture.
                Dim Valor_entr_cupom As Double = Valor_total_ - Valor_Entrega_
                Dim Valor_totalEntre As Double = Valor_total_ - Valor_desconto_

                Impressao_ &= vbCrLf & "DadosdoCliente:" & vbCrLf & "Codigo da Venda: " & codigodavenda & vbCrLf & "Data: " & Data_Pedido_ & "Hora: " & hora_pedido & vbCrLf & "Cliente: " & NomeCliente_ & vbCrLf & "Endereço:   " & EnderecoEntreg_ & vbCrLf & "Numero: " & NumeroCliente_ & "  Bairro: " & BairroCliente_ & vbCrLf & "Cidade: " & CidadeCliente_ & "  Estado: " & EstadoCliente_ & vbCrLf & "Referencia: " & ObsCliente_ & vbCrLf & "Telefone: " & TelefoneCliente_ & "  Celular: " & celularCliente_ & vbCrLf & "Atendente:  " & AtendDelivery_ & vbCrLf & "------------------------------------------"

                Dim DataHoraPedidoGrupo As String = vbCrLf & " data e hora consulta e Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")
                ' A separate connection is needed because the reader on
                ' BuscarConfiguracaoGeral.con is still open. An open reader blocks other commands
                ' on its connection unless MARS is enabled.
                Dim con = New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
                ' The SELECT lists every item of the sale that is Finalizado, Gravado or
                ' IncluidoCupom and of a listed product type, printed or not. The UPDATE marks
                ' every item of the sale not yet 'sim', of any type or situation, and raises its
                ' ContadorImpressao. Fill keeps only the SELECT's rows.
                Dim strSQL_Produto As String = "SELECT DISTINCT a.cod,a.CodigoProduto, a.QuantProduto, a.DescProduto, a.ValorUnitario,
        a.Valortotal , a.obs FROM tblProdVendido  (NOLOCK) a, tblProduto (NOLOCK) b 
                WHERE  CodigoVenda=@CodigoVenda
                and a.Situacao in ('Finalizado','Gravado','IncluidoCupom')and
                a.CodigoProduto = b.Cod and 
                b.TipoProduto in ('Revenda','Produzido','Adicionais','Opcionais')


                update tblProdVendido set Impresso='sim', ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
                        Historico = (isnull(Historico,'') + '' + '" & DataHoraPedidoGrupo & "') 
                        from tblProdVendido (NOLOCK)  
                        where  CodigoVenda = @CodigoVenda and Impresso <> 'sim'"
                Dim Cmd As New SqlCommand(strSQL_Produto)
                Cmd.Connection = con
                Cmd.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(codigoVenda))
                Dim dataSet As New DataSet
                Dim Adapter As New SqlClient.SqlDataAdapter
                Try
                    con.Open()
                    Adapter.SelectCommand = Cmd
                    Adapter.Fill(dataSet, "tblProdVendido")
                    con.Close()
                Catch ex As Exception
                    Return False
                End Try
                Impressao_ = Impressao_ & vbCrLf & "produtos:" & vbCrLf & "Cod |Descricao |Quant | VlorUnit| VlorTot" & vbCrLf & "------------------------------------------"
                Dim ContagemProdutos As Integer = 0
                For i = 0 To dataSet.Tables("tblProdVendido").Rows.Count - 1
                    ContagemProdutos = ContagemProdutos + 1
                    Dim CodProduto As String = dataSet.Tables("tblProdVendido").Rows(i)("CodigoProduto")
                    Dim QTD_Produto As Double = dataSet.Tables("tblProdVendido").Rows(i)("QuantProduto")
                    Dim DescProduto As String = dataSet.Tables("tblProdVendido").Rows(i)("DescProduto")
                    Dim VlorUnit_Produto As String = dataSet.Tables("tblProdVendido").Rows(i)("ValorUnitario")
                    Dim VlorTotal_Produto As String = dataSet.Tables("tblProdVendido").Rows(i)("Valortotal")
                    Dim Ident_Pedido As String = dataSet.Tables("tblProdVendido").Rows(i)("Obs").ToString

                    ' ProdValor uses the unformatted text of the stored values. It is padded even
                    ' when it is not printed, so it must stay within the 42-character EspacoD, or
                    ' Substring throws and the method returns False through the outer Catch.
                    Dim ProdValor As String = QTD_Produto & " / " & VlorUnit_Produto & " / " & VlorTotal_Produto
                    Dim EspacoD As String = "                                          "
                    Dim IdCont_ As Integer = ProdValor.Count
                    Dim EspacoDId As String = EspacoD.Substring(0, IdCont_)
                    Dim obsProdAddpedidoimpresso As String = EspacoDId & " " & ProdValor
                    Dim Separar_Delivery As String = ""
                    ' With LinhaPontilhadaEntreProdutospedido "SIM", the first product is preceded
                    ' by two line breaks and each later one by a short dashed line. Otherwise only
                    ' the long dashed line that closes each product separates them.
                    If My.Settings.LinhaPontilhadaEntreProdutospedido.ToUpper = "SIM" Then
                        If ContagemProdutos > 1 Then
                            Separar_Delivery = vbCrLf & "------------------------------" & vbCrLf
                        Else
                            Separar_Delivery = vbCrLf & vbCrLf
                        End If
                    Else
                        Separar_Delivery = ""
                    End If
                    Impressao_ &= Separar_Delivery

                    ' With Imprimir_Valor_Unit_Entrega "Sim", the value line shows quantity, unit
                    ' price and total; otherwise it shows quantity and total. Either line gets one
                    ' space per character of its own length, plus one, in front; "2 / 20", for
                    ' example, gets seven spaces.
                    If My.Settings.Imprimir_Valor_Unit_Entrega = "Sim" Then
                        Impressao_ &= vbCrLf & ContagemProdutos & " - " & CodProduto & " / " & DescProduto & vbCrLf & " - " & Ident_Pedido & vbCrLf & obsProdAddpedidoimpresso
                    Else
                        Dim ProdTotal As String = QTD_Produto & " / " & VlorTotal_Produto
                        Impressao_ &= vbCrLf & ContagemProdutos & " - " & CodProduto & " / " & DescProduto & vbCrLf & " - " & Ident_Pedido & vbCrLf & EspacoD.Substring(0, ProdTotal.Count) & " " & ProdTotal
                    End If

                    Impressao_ &= vbCrLf & "------------------------------------------"
                Next

                ' The totals section is tagged "valorestotais:", and ObsVenda is printed as the
                ' change-or-card line.
                Impressao_ &= vbCrLf & "valorestotais:" & vbCrLf & "Total produtos:            " & Valor_entr_cupom.ToString("C2") & vbCrLf & "Valor  Entrega:            " & Valor_Entrega_.ToString("C2") & vbCrLf & "Total desconto:            " & Valor_desconto_.ToString("C2") & vbCrLf & "------------------------------------------" & vbCrLf & "Valor de venda:            " & Valor_totalEntre.ToString("C2") & vbCrLf & "Troco ou Cartao:  " & ObsVenda_

            End If

            ' The text is saved to a fixed file, replacing its previous content, before anything
            ' prints. A missing folder throws, and the method returns False without printing, even
            ' though the sale's items are already marked when a delivery row was found.
            Dim salvar As New System.IO.StreamWriter("C:\Taltedex_\Impressoes_\ImpressaoDelivery.txt")
            salvar.WriteLine(Impressao_)
            salvar.Close()
            ' A delivery sale's slip goes to ImpressoraEntregaOpcional, a Windows printer in direct mode.
            If Impressao_ <> "" Then Form1.ImpressaoDeliveryWindows(My.Settings.ImpressoraEntregaOpcional, Impressao_)

            Return True
        Catch ex As Exception

        Finally
            BuscarConfiguracaoGeral.con?.Close()
        End Try
        NovaImpressaoDelivery = False
    End Function
End Module
