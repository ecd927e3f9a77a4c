Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.ServiceProcess
Imports System.Net.Mail
Partial Module ImpressaoPorGrupo

    ''' <summary>
    ''' Module-wide flag, not a per-call value: while True, ImpressaoGrupo swaps the group's printer
    ''' column for tblProduto.ImpressoraProduto in its grouping query and adds a per-product printer
    ''' condition to each item query. Only the two wrappers below set it, and each clears it in
    ''' Finally, so a later direct call sees False even after an exception.
    ''' </summary>
    Private ImpressoraDoProduto As Boolean

    ''' <summary>
    ''' With ImpressoesMultiplas = "Sim": the "Completa" tickets of ImpressaoGrupo, on each
    ''' product's own printer (tblProduto.ImpressoraProduto) instead of its group's.
    ''' </summary>
    Public Function ImpressaoProdutoMesmaImpressora(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
        ' Set before the call because ImpressaoGrupo reads the flag while it builds both of its
        ' queries.
        ImpressoraDoProduto = True
        Try
            ' An empty HoraImpressao makes every cut marker begin directly with "|i" and its
            ' timestamp.
            Return ImpressaoGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, "")
        Finally
            ' Runs even when ImpressaoGrupo throws, so the flag never outlives this call.
            ImpressoraDoProduto = False
        End Try
    End Function

    ''' <summary>
    ''' With ImpressoesMultiplas = "Sim": the "Resumida" tickets of ImpressaoGrupoSeparado, on each
    ''' product's own printer.
    ''' </summary>
    Public Function ImpressaoProdutoSeparado(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
        ' Same pattern as ImpressaoProdutoMesmaImpressora: the flag holds True only for the
        ' duration of the ImpressaoGrupoSeparado call and is reset in Finally.
        ImpressoraDoProduto = True
        Try
            Return ImpressaoGrupoSeparado(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
        Finally
            ImpressoraDoProduto = False
        End Try
    End Function

    ''' <summary>
    ''' Prints the kitchen tickets for one sale's unprinted items, with one pass per product group,
    ''' printer or sector row returned by the first query. Failures are logged; one that ends the
    ''' run returns False, and True means no failure ended it.
    ''' </summary>
    Private Function ImpressaoGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)

        ' Any exception that no inner handler catches lands in the outer Catch, which logs it with
        ' the sale code and returns False; lines that earlier rows already marked printed stay
        ' marked.
        Try
            Dim ComandoCortar As String
            ' Marker text written after every ticket: HoraImpressao, then "|i" and a twelve-digit
            ' yyMMddHHmmss stamp. Each grouping row appends "|b" and another stamp, so the tickets
            ' of the third row carry "|i" followed by three "|b" segments.
            ComandoCortar = HoraImpressao & "|i" & Now.ToString("yyMMddHHmmss")

            Dim ColunasAgrupamento As String = ""

            ' Chooses the grouping columns of the first query. In IMPRESSORA and SETOR modes Cod,
            ' GrupoPrduto and Uniao come back as empty strings, so DISTINCT yields one row per
            ' printer, model and sector combination instead of one per group. Any other setting
            ' value falls into group mode, and ToUpper makes the comparison ignore case.
            If My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "IMPRESSORA" Then

                ColunasAgrupamento = " '' as Cod, '' as GrupoPrduto,  a.Impressora, a.ModeloImpressora, '' as Uniao , isnull(a.Setor,'') as  Setor "

            ElseIf My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "SETOR" Then

                ColunasAgrupamento = " '' as Cod, '' as GrupoPrduto,  a.Impressora, a.ModeloImpressora, '' as Uniao , isnull(a.Setor,'') as  Setor "

            Else

                ColunasAgrupamento = " a.Uniao, a.Cod, a.GrupoPrduto, a.Impressora, a.ModeloImpressora , isnull(a.Setor,'') as  Setor "

            End If
            ' Number of items added to the combined ticket txtImpressao for the current row; only
            ' a count above zero leads to the ticket file being written and sent.
            Dim ImpressaoCortada = 0
            Dim ImpressaoCliente = 0
            ' Combined ticket text of the current row; it is rebuilt from the header on each row
            ' and cleared once written to the file.
            Dim txtImpressao As String = ""
            ' Connection for the grouping query only; each row's item batch opens its own
            ' connection.
            Dim c1 As New SqlConnection("server = " + My.Settings.Local_Servidor + ";database = " + My.Settings.Nome_Banco + "; uid = " + My.Settings.Usuario_Banco + "; pwd = " + My.Settings.Senha_Banco + "")
            Dim SelC As String
            ' T-SQL batch that returns a single result set. It first counts tblCliente rows
            ' matching the client code on the sale's coupon. When one exists, the first SELECT
            ' joins tblCliente for name and address; otherwise the second builds NomeClienteMesa
            ' from the coupon's MesaComanda and NomeClienteMesa joined by two spaces, with no
            ' address columns. Both keep only lines that are unprinted, Gravado or Finalizado,
            ' owned by @NomeVendedor or by no seller, without a print count, not product '0', and
            ' whose group has a printer.
            SelC = "
declare @CodigoVenda as nvarchar (max);
declare @QtdCliente as int;
set @CodigoVenda = @Codigo
set @QtdCliente = (select COUNT(*) from tblCliente  (NOLOCK) 
where cod = (select top 1 codcliente from tblCupomVenda  (NOLOCK) where CodigoVenda = @CodigoVenda))

if @QtdCliente > 0
SELECT DISTINCT @QtdCliente as 'QtdCliente', " & ColunasAgrupamento & ", 
(isnull(b.Idvendedor,'')) as NomeAtendente,
(convert(nvarchar,e.cod) + ' - ' + isnull(e.NomeCliente,'')) as NomeClienteMesa, isnull(e.EnderecoCliente,'') as Rua, isnull(e.NumeroCliente,'') as Numero,
  isnull(e.BairroCliente,'') as Bairro, isnull(e.CidadeCliente,'') as Cidade, isnull(e.EstadoCliente,'') as Estado,
  isnull(e.ObsCliente,'') as Complemento, isnull(e.CelularCliente,'') as celular, isnull(e.TelefoneCliente,'') as Telefone 
,isnull(b.OrdemImpressao,'0') as OrdemImpressao
FROM tblGrupoProduto  (NOLOCK) a, tblProdVendido (NOLOCK)  b, tblProduto (NOLOCK)  c , tblCupomVenda d, tblCliente e
        where b.CodigoVenda=@CodigoVenda and  a.Cod=c.GrupoProduto and b.CodigoVenda = d.CodigoVenda and
        b.CodigoProduto=c.Cod and  a.impressora > '' and d.CodCliente = e.cod  and 
b.Impresso <> 'Sim' and b.Situacao in ('Gravado','Finalizado') and 
(b.Idvendedor = @NomeVendedor or b.Idvendedor = '') and 
(ContadorImpressao is null or ContadorImpressao = 0) and b.codigoproduto <> '0' 
        
Else
        
SELECT DISTINCT @QtdCliente as 'QtdCliente', " & ColunasAgrupamento & ", 
(isnull(b.Idvendedor, '')) as NomeAtendente,
((select top 1 isnull(e.MesaComanda,'') from tblCupomVenda  (NOLOCK) e where e.CodigoVenda = b.CodigoVenda order by e.CodigoVenda desc) + '  ' + 
(select top 1 isnull(e.NomeClienteMesa,'') from tblCupomVenda (NOLOCK)  e where e.CodigoVenda = b.CodigoVenda order by e.CodigoVenda desc))
 as NomeClienteMesa ,isnull(b.OrdemImpressao,'0') as OrdemImpressao
FROM tblGrupoProduto  (NOLOCK) a, tblProdVendido  (NOLOCK) b, tblProduto  (NOLOCK) c
        where b.CodigoVenda = @CodigoVenda  and  a.Cod=c.GrupoProduto and
        b.CodigoProduto=c.Cod and  a.impressora > ''  and b.Impresso <> 'Sim' and b.Situacao in 
('Gravado','Finalizado') and (b.Idvendedor = @NomeVendedor or b.Idvendedor = '') 
and (ContadorImpressao is null or ContadorImpressao = 0) and b.codigoproduto <> '0'  "
            ' With the flag set, the printer column and the non-empty printer test switch to the
            ' product's ImpressoraProduto, while ModeloImpressora and Setor still come from the
            ' group. String.Replace is case-sensitive, so this only takes effect while the query
            ' text keeps exactly "a.Impressora," and "a.impressora >".
            If ImpressoraDoProduto Then SelC = SelC.Replace("a.Impressora,", "c.ImpressoraProduto as Impressora,").Replace("a.impressora >", "c.ImpressoraProduto >")
            Dim c2 As SqlCommand = New SqlCommand(SelC)
            c2.Connection = c1
            ' Concatenating "" turns Nothing into an empty string, so each parameter always has a
            ' string value.
            c2.Parameters.AddWithValue("@Codigo", codigo & "")
            c2.Parameters.AddWithValue("@NomeVendedor", NomeVendedor_ & "")
            Dim ds2 As DataSet = New DataSet
            Dim da2 As SqlDataAdapter = New SqlDataAdapter

            Dim NomeClienteMesaImpresso As String

            Try
                c1.Open()
                da2.SelectCommand = c2
                ' Fills a table named tblGrupoProduto, which the loop below reads by that name.
                da2.Fill(ds2, "tblGrupoProduto")

                c1.Close()


            Catch ex As Exception

            End Try


            NomeClienteMesaImpresso = ""
            Dim DataPedido As Date = Now.ToString("dd/MM/yyyy")
            Dim HoraPedido As Date = Now.ToString("HH:mm:ss")
            Dim ClienteMesaComanda As String = ""
            ' One pass per grouping row. NomeAtendente and OrdemImpressao are part of the
            ' DISTINCT, so one group can come back as several rows, for example when its lines
            ' were taken by two attendants; an empty result prints nothing and the call returns
            ' True.
            For i As Integer = 0 To ds2.Tables("tblGrupoProduto").Rows.Count - 1 Step +1
                ComandoCortar = ComandoCortar + "|b" + Now.ToString("yyMMddHHmmss")
                ' QtdCliente repeats on every row and tells which SELECT ran, and so whether the
                ' address columns exist; reading Rua after the other SELECT would throw.
                Dim QtdCliente As Integer = ds2.Tables("tblGrupoProduto").Rows(i).Item("QtdCliente")
                Dim GrupoProduto As String = ""
                Dim NomeGrupoProduto As String = ""
                ' The row's printer travels through My.Settings.ImpressoraGrupo, which the item
                ' filter, the @ImpressoraProduto parameter and the delivery loop read later in
                ' this pass. Clearing it first keeps the previous row's printer from carrying
                ' over.
                My.Settings.ImpressoraGrupo = ""
                Dim ClienteGrupoPedido As String = ""
                Dim EnderecoGrupoPedido As String = ""
                Dim NumeroGrupoPedido As String = ""
                Dim BairroGrupoPedido As String = ""
                Dim CidadeGrupoPedido As String = ""
                Dim EstadoGrupoPedido As String = ""
                Dim ComplmentoGrupoPedido As String = ""
                Dim TelefoneGrupoPedido As String = ""
                Dim CelularGrupoPedido As String = ""
                Dim ValorTotalGrupoPedido As Double = 0
                If (QtdCliente > 0) Then
                    ' In printer and sector modes Cod is an empty string here; it becomes "1"
                    ' before the numeric test further down.
                    GrupoProduto = ds2.Tables("tblGrupoProduto").Rows(i).Item("Cod")
                    NomeGrupoProduto = ds2.Tables("tblGrupoProduto").Rows(i).Item("GrupoPrduto")
                    Dim OrdemImpressao As String = ds2.Tables("tblGrupoProduto").Rows(i).Item("OrdemImpressao")

                    My.Settings.ImpressoraGrupo = ds2.Tables("tblGrupoProduto").Rows(i).Item("impressora")
                    My.Settings.ModeloImpressoraGrupo = ds2.Tables("tblGrupoProduto").Rows(i).Item("ModeloImpressora")
                    My.Settings.SetorImpressao = ds2.Tables("tblGrupoProduto").Rows(i).Item("Setor")

                    ClienteGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("NomeClienteMesa")
                    EnderecoGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Rua")
                    NumeroGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Numero")
                    BairroGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Bairro")
                    CidadeGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Cidade")
                    EstadoGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Estado")
                    ComplmentoGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Complemento")
                    TelefoneGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Telefone")
                    CelularGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("Celular")
                    ' The row's attendant replaces NomeVendedor_, so this row's item batch filters
                    ' on it and the tickets print it; an empty attendant matches only lines that
                    ' have no seller.
                    NomeVendedor_ = ds2.Tables("tblGrupoProduto").Rows(i).Item("NomeAtendente")
                    ' Fills VizualizardadosEntraga.DadosLocalEntrega_Venda from the client's
                    ' address for the header below; the branch without a registered client does
                    ' not call it.
                    VizualizardadosEntraga.BuscarDadosEntregaPDV(EnderecoGrupoPedido, NumeroGrupoPedido, BairroGrupoPedido, CidadeGrupoPedido, EstadoGrupoPedido, ComplmentoGrupoPedido, TelefoneGrupoPedido, CelularGrupoPedido)
                Else

                    GrupoProduto = ds2.Tables("tblGrupoProduto").Rows(i).Item("Cod")
                    NomeGrupoProduto = ds2.Tables("tblGrupoProduto").Rows(i).Item("GrupoPrduto")
                    Dim OrdemImpressao As String = ds2.Tables("tblGrupoProduto").Rows(i).Item("OrdemImpressao")

                    My.Settings.ImpressoraGrupo = ds2.Tables("tblGrupoProduto").Rows(i).Item("impressora")
                    My.Settings.ModeloImpressoraGrupo = ds2.Tables("tblGrupoProduto").Rows(i).Item("ModeloImpressora")
                    My.Settings.SetorImpressao = ds2.Tables("tblGrupoProduto").Rows(i).Item("Setor")

                    ClienteGrupoPedido = ds2.Tables("tblGrupoProduto").Rows(i).Item("NomeClienteMesa")
                    NomeVendedor_ = ds2.Tables("tblGrupoProduto").Rows(i).Item("NomeAtendente")
                End If

                Dim SaltoArea As String = ""
                Dim SaltoAreaNoCaixa As String = ""
                ' Blank lines placed above the ticket header. The loop runs from 0 to the setting,
                ' so a value of 2 gives three line breaks, and 0 or less gives none.
                If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                    Dim cont As Integer
                    cont = My.Settings.Salto_Cabecalho_Pedidos
                    For s As Integer = 0 To cont
                        SaltoAreaNoCaixa = vbNewLine & SaltoAreaNoCaixa
                    Next
                End If
                ' Picks the header label from MesaComanda_. Text longer than 10 characters that
                ' starts with "Delivery" gets the delivery label and everything else the
                ' counter-sale label; text starting with "Mesa" is then relabelled as a table. For
                ' "Mesa 5", six characters, the counter label is set first and then replaced.
                ' MesaComanda_ must not be Nothing, because Length is called on it.
                If Len(MesaComanda_) > 10 Then
                    If MesaComanda_.Substring(0, 8) = "Delivery" Then
                        SaltoArea = SaltoAreaNoCaixa & "           Entrega           " & vbCrLf & "-----------------------------------------"
                    Else
                        ClienteMesaComanda = CStr(MesaComanda_)
                        ClienteGrupoPedido = ClienteMesaComanda
                        SaltoArea = SaltoAreaNoCaixa & "           Venda Balcao           " & vbCrLf & "-----------------------------------------"
                    End If
                Else
                    ClienteMesaComanda = CStr(MesaComanda_)
                    ClienteGrupoPedido = ClienteMesaComanda
                    SaltoArea = SaltoAreaNoCaixa & "           Venda Balcao           " & vbCrLf & "-----------------------------------------"
                End If
                If MesaComanda_.Length >= 4 Then
                    If MesaComanda_.Substring(0, 4) = "Mesa" Then
                        SaltoArea = SaltoAreaNoCaixa & "           Mesa          " & vbCrLf & "-----------------------------------------"
                    End If

                End If


                ' Whatever the branches above set, the printed client line is always MesaComanda_
                ' and NomeClienteMesa_ as passed by the caller.
                ClienteGrupoPedido = MesaComanda_ & " - " & NomeClienteMesa_

                ' Header of the combined ticket. Date and time are the caller's Data_Pedido_ and
                ' Horas_, while the single-item tickets below print today's date with the item's
                ' update time.
                txtImpressao = SaltoArea & vbCrLf & "Data: " & Data_Pedido_ & "     Hora: " & Horas_ & vbCrLf & "Pedido Grupo " & NomeGrupoProduto & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "Cliente:  " & ClienteGrupoPedido & "" & vbCrLf & VizualizardadosEntraga.DadosLocalEntrega_Venda & vbCrLf & "Atendente: " & NomeVendedor_

                ' The sale note ObsVenda_, when present, is placed between the header and the
                ' separator line.
                If NomeClienteMesaImpresso = "" Then
                    If ObsVenda_ <> "" Then
                        txtImpressao = txtImpressao & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                    Else
                        txtImpressao = txtImpressao & vbCrLf & "-----------------------------------------"
                    End If

                Else
                    If ObsVenda_ <> "" Then
                        txtImpressao = txtImpressao & vbCrLf & ObsVenda_ & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                    Else
                        txtImpressao = txtImpressao & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                    End If

                End If


                ' Printer and sector rows carry no group code; "1" lets them pass the test below.
                If (GrupoProduto = "") Then
                    GrupoProduto = "1"
                End If
                ' The string is compared with 0 through numeric conversion. A group code of 0 or
                ' below skips the row, and a code that is not numeric raises an exception that
                ' ends the run through the outer handler.
                If GrupoProduto > 0 Then


                    Dim OrdensCupom As String = ""
                    Dim CondicaoFiltro As String = ""
                    Dim ColunaAgrupamento As String = ""
                    Dim FiltroGrupo As String = ""
                    ' Builds the item filter for this row. In IMPRESSORA and SETOR modes it
                    ' matches the row's printer or sector, and NomeGrupoProduto becomes the fixed
                    ' text "IMPRESSORA" or "Setor". That text also names the ticket file, so every
                    ' printer or sector row in those modes writes the same file in turn. In group
                    ' mode the filter is the group code and the file is named after the group.
                    ' ColunaAgrupamento feeds the GROUP BY of the merged query.
                    If My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper() = "IMPRESSORA" Then
                        CondicaoFiltro = "  b.Impressora = @FiltroGrupo "
                        FiltroGrupo = My.Settings.ImpressoraGrupo
                        ColunaAgrupamento = "b.Impressora, "
                        NomeGrupoProduto = "IMPRESSORA"
                    ElseIf My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper() = "SETOR" Then
                        CondicaoFiltro = "  b.Setor = @FiltroGrupo "
                        FiltroGrupo = My.Settings.SetorImpressao
                        ColunaAgrupamento = "b.Setor, "
                        NomeGrupoProduto = "Setor"
                    Else
                        CondicaoFiltro = " b.Cod=@FiltroGrupo "
                        FiltroGrupo = GrupoProduto
                        ColunaAgrupamento = "b.Cod, "
                    End If
                    ' On the product's own printer, only the items of that printer.
                    If ImpressoraDoProduto Then
                        ' Moves the printer condition to the product column, and every mode also
                        ' requires c.ImpressoraProduto to equal the row's printer. In group mode
                        ' the result is "b.Cod=@FiltroGrupo and c.ImpressoraProduto =
                        ' @ImpressoraProduto".
                        CondicaoFiltro = CondicaoFiltro.Replace("b.Impressora", "c.ImpressoraProduto") & " and c.ImpressoraProduto = @ImpressoraProduto "
                        ColunaAgrupamento = ColunaAgrupamento & "c.ImpressoraProduto, "
                    End If

                    ' Stamp appended to the Historico of every line that the batch marks printed.
                    Dim DataHoraPedidoGrupo As String = vbNewLine & " data e hora consulta e Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")

                    Dim connection3 As New SqlConnection("server = " + My.Settings.Local_Servidor + ";database = " + My.Settings.Nome_Banco + "; uid = " + My.Settings.Usuario_Banco + "; pwd = " + My.Settings.Senha_Banco + "")
                    Dim ConsultaCozinha_DristribuicaoPedidos As String = ""

                    ' With Unificar_produtoIgualPedidos set to SIM the batch merges identical
                    ' lines. It first deletes product '0' lines whose situation is not final, and
                    ' that delete is not restricted to this sale. The SELECT then groups equal
                    ' lines: QuantProduto and ValorTotal are summed, and OrdemCupom becomes a
                    ' count of merged lines. Two lines of one product with quantities 1 and 2 at
                    ' 10.00 each come back as one line with quantity 3, total 30.00 and OrdemCupom
                    ' 2. DataHoraAtualizacao is taken from the newest matching line.
                    If My.Settings.Unificar_produtoIgualPedidos.ToUpper() = "SIM" Then
                        ConsultaCozinha_DristribuicaoPedidos = "delete from tblProdvendido where codigoproduto = '0' 
and not Situacao in ('Finalizado', 'Excluidodocupom','Cancelado')


Select a.CodigoVenda,count(convert(int,a.OrdemCupom)) As OrdemCupom,
a.IdVendedor,
a.CodigoProduto,a.DescProduto,a.ValorUnitario, sum(a.ValorTotal) as ValorTotal,a.Situacao,a.DescValor,
a.DescPorcentagem,
a.IdUsuarioDesc,sum(a.QuantProduto) as QuantProduto,a.Obs,a.Impresso,a.MotivoCancelamento,a.NomePc,
a.AcreValor,a.AcrePorcentagem,a.Cortesia,a.IdEntradaEstoque,a.MesaComanda,a.Ambiente,
sum(convert(int,a.OrdemImpressao)) as OrdemImpressao,
 b.GrupoPrduto , (select top 1 d.DataHoraAtualizacao FROM tblProdVendido  (NOLOCK) d, 
tblGrupoProduto  (NOLOCK) e, tblproduto  (NOLOCK) f 
                WHERE  d.CodigoVenda = @Codigo  and a.CodigoProduto=d.CodigoProduto 
                and " & CondicaoFiltro & " 
                and d.CodigoProduto=f.cod and e.Cod=f.GrupoProduto And Impresso <> 'sim'
                and d.Situacao in ('Gravado','Finalizado')
				order by convert(int, d.cod) desc) as DataHoraAtualizacao, 
 isnull(b.ImpressaoUnitaria, '') as ImpressaoUnitaria 
FROM tblProdVendido AS a
join tblproduto as c on a.CodigoProduto=c.cod 
JOIN tblGrupoProduto AS b ON  b.Cod=c.GrupoProduto
                WHERE  a.CodigoVenda =@Codigo and " & CondicaoFiltro & "
                And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado') and (a.Idvendedor = @NomeVendedor 
                or a.Idvendedor = '') and (ContadorImpressao is null or ContadorImpressao = 0)
                and a.codigoproduto <> '0' 

				group by " & ColunaAgrupamento & " a.CodigoVenda,a.IdVendedor,a.CodigoProduto,a.DescProduto,a.ValorUnitario,
a.Situacao,a.DescValor,a.DescPorcentagem,a.IdUsuarioDesc,a.Obs,a.Impresso,a.MotivoCancelamento,a.NomePc,
a.AcreValor,a.AcrePorcentagem,a.Cortesia,a.IdEntradaEstoque,a.MesaComanda,a.Ambiente, b.GrupoPrduto, b.ImpressaoUnitaria


update tblProdVendido set Impresso='sim', ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
Historico = (isnull(Historico,'') + '' + '" & DataHoraPedidoGrupo & "')
from tblProdVendido (NOLOCK)  
where cod in (Select  a.cod
FROM tblProdVendido  (NOLOCK) a, tblGrupoProduto  (NOLOCK) b,
tblproduto  (NOLOCK) c
                WHERE  a.CodigoVenda =@Codigo and " & CondicaoFiltro & "
                and a.CodigoProduto=c.cod and b.Cod=c.GrupoProduto And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado') and (a.Idvendedor = @NomeVendedor 
                or a.Idvendedor = ''))

"

                    Else
                        ' Without merging, each line comes back as stored, in numeric OrdemCupom
                        ' order. In both variants the UPDATE marks lines printed while the query
                        ' runs, before anything reaches a printer. Its WHERE leaves out the
                        ' SELECT's print-count and product '0' tests, so it can also mark lines
                        ' the SELECT did not return.
                        ConsultaCozinha_DristribuicaoPedidos = "delete from tblProdvendido where codigoproduto = '0' 
and not Situacao in ('Finalizado', 'Excluidodocupom','Cancelado')


SELECT a.*, b.GrupoPrduto, isnull(b.ImpressaoUnitaria, '') as ImpressaoUnitaria 
FROM tblProdVendido AS a
join tblproduto as c on a.CodigoProduto=c.cod 
JOIN tblGrupoProduto AS b ON  b.Cod=c.GrupoProduto
WHERE  a.CodigoVenda =@Codigo 
                and " & CondicaoFiltro & " 
                And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado')  and (a.Idvendedor = @NomeVendedor 
                or a.Idvendedor = '') and (ContadorImpressao is null or ContadorImpressao = 0)
                and a.codigoproduto <> '0' 
                order by convert(int, a.OrdemCupom) 

update tblProdVendido set Impresso='sim', ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
Historico = (isnull(Historico,'') + '' + '" & DataHoraPedidoGrupo & "')
from tblProdVendido (NOLOCK)  
where cod in (Select  a.cod
FROM tblProdVendido  (NOLOCK) a, tblGrupoProduto  (NOLOCK) b, tblproduto  (NOLOCK) c
                WHERE  a.CodigoVenda =@Codigo and " & CondicaoFiltro & " 
                and a.CodigoProduto=c.cod and b.Cod=c.GrupoProduto And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado') and (a.Idvendedor = @NomeVendedor 
                or a.Idvendedor = '') )

"

                    End If

                    Dim comando_ As New SqlClient.SqlCommand(ConsultaCozinha_DristribuicaoPedidos)
                    comando_.Connection = connection3
                    comando_.Parameters.AddWithValue("@Codigo", codigo & "")
                    comando_.Parameters.AddWithValue("@NomeVendedor", NomeVendedor_ & "")
                    comando_.Parameters.AddWithValue("@FiltroGrupo", FiltroGrupo & "")
                    ' Always supplied; only the filter built while the product-printer flag is set
                    ' refers to it.
                    comando_.Parameters.AddWithValue("@ImpressoraProduto", My.Settings.ImpressoraGrupo & "")
                    Dim dataset_ As New DataSet
                    Dim dataAdapt_ As New SqlClient.SqlDataAdapter
                    ' A failed batch is logged and this row is skipped.
                    Try

                        connection3.Open()
                        dataAdapt_.SelectCommand = comando_
                        ' The batch's SELECT fills tblProdVendido, so the rows show the lines as
                        ' they were before the UPDATE in the same batch marked them.
                        dataAdapt_.Fill(dataset_, "tblProdVendido")

                    Catch ex As Exception
                        FalhasRegistros.RegistrosdeFalhas("Erro ao consultar os itens do grupo " & NomeGrupoProduto & ": " & ex.Message)
                        Continue For
                    Finally
                        connection3.Close()
                    End Try
                    ' Reset per row, so each row decides on its own whether its combined ticket is
                    ' sent.
                    ImpressaoCortada = 0
                    For j As Integer = 0 To dataset_.Tables("tblProdVendido").Rows.Count - 1 Step +1

                        ' These columns are cast directly, so a NULL in any of them raises a
                        ' conversion error outside the per-item handler and ends the run through
                        ' the outer handler. Obs goes through ToString and yields an empty string
                        ' instead.
                        Dim CodigoProduto As String = dataset_.Tables("tblProdVendido").Rows(j).Item("CodigoProduto")

                        Dim OrdemCupom As String = dataset_.Tables("tblProdVendido").Rows(j).Item("OrdemCupom")
                        Dim Quantidade As Double = dataset_.Tables("tblProdVendido").Rows(j).Item("QuantProduto")
                        Dim DescProduto As String = dataset_.Tables("tblProdVendido").Rows(j).Item("DescProduto")
                        Dim ObsProduto As String = dataset_.Tables("tblProdVendido").Rows(j).Item("Obs").ToString
                        Dim ImpressoProduto As String = dataset_.Tables("tblProdVendido").Rows(j).Item("Impresso")
                        Dim ValorUnitario As Double = dataset_.Tables("tblProdVendido").Rows(j).Item("ValorUnitario")
                        Dim ValorTotal As Double = dataset_.Tables("tblProdVendido").Rows(j).Item("ValorTotal")
                        ' Later converted to Date for the ticket time, so it must parse under the
                        ' current culture.
                        Dim DataHoraAtualizacao As String = dataset_.Tables("tblProdVendido").Rows(j).Item("DataHoraAtualizacao")
                        Dim ImpressaoUnitaria As String = dataset_.Tables("tblProdVendido").Rows(j).Item("ImpressaoUnitaria")
                        ' Accumulates quantities, not money: items of 2 and 1.5 give 3.5, which is
                        ' printed as the product count of the combined ticket.
                        ValorTotalGrupoPedido = ValorTotalGrupoPedido + Quantidade
                        ' Quantity, unit price and line total, prices with two decimals in the
                        ' current culture, for example "2 / 10.00 / 20.00" where the decimal
                        ' separator is a period.
                        Dim Valores As String = Quantidade & " / " & ValorUnitario.ToString("N2") & " / " & ValorTotal.ToString("N2") & ""

                        Dim Espaco As String = "                                          "
                        Dim TamanhoValores As Integer = Valores.Count()
                        ' The value line is indented by as many spaces as it has characters, taken
                        ' from Espaco: the 17-character example above gets 17 spaces plus one. A
                        ' value text longer than Espaco makes Substring throw, which ends the run
                        ' through the outer handler.
                        Dim Recuo As String = Espaco.Substring(0, TamanhoValores)
                        Dim FormatoValores As String = Recuo & " " & Valores
                        ' When enabled, the value line becomes part of the item note, so it
                        ' appears wherever "obs:" is printed for this item.
                        If My.Settings.Mostrar_ValorProduto_impressao_pedido.ToUpper() = "SIM" Then
                            If (ObsProduto = "") Then
                                ObsProduto = FormatoValores

                            Else
                                ObsProduto = ObsProduto + vbCrLf + FormatoValores

                            End If

                        End If



                        ' Comma-separated list of the row's OrdemCupom values; in merged mode it
                        ' is replaced by the result of ItensUnicado before sending.
                        If (OrdensCupom = "") Then
                            OrdensCupom = OrdemCupom
                        Else
                            OrdensCupom = OrdensCupom & "," & OrdemCupom
                        End If
                        ' Lines already flagged printed, as "SIM" or "S" in any case, are left out
                        ' of every ticket.
                        If ImpressoProduto.ToUpper = "SIM" Or ImpressoProduto.ToUpper = "S" Then

                        Else


                            ' A failure on one item is caught here, so the remaining items of the
                            ' row are still processed.
                            Try

                                ' ImpressaoUnitaria comes from the product group. "UND" prints a
                                ' separate ticket per unit, each showing quantity 1. The copy
                                ' count comes from Retornoarmaiorvalor applied to the quantity and
                                ' is raised to at least 1.
                                If ImpressaoUnitaria.ToUpper = "UND" Then
                                    Dim QtdProd As Double = Quantidade
                                    Dim QtdPrdo2 As Double = 1
                                    Dim Mesas As String = ""
                                    Dim textoImpressao As String = ""
                                    Mesas = "Cliente: " & MesaComanda_ & " - " & NomeClienteMesa_
                                    If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                                        Dim conta As Integer
                                        conta = My.Settings.Salto_Cabecalho_Pedidos
                                        For t As Integer = 0 To conta
                                            textoImpressao = vbNewLine & textoImpressao
                                        Next
                                    End If
                                    ' These tickets show today's date from DataPedido with the
                                    ' time of the item's last update, not the caller's Horas_.
                                    Dim DataHoraAtualizacao_ As Date = DataHoraAtualizacao
                                    textoImpressao = textoImpressao & SaltoArea & vbCrLf & "Data: " & DataPedido & "     Hora: " & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "" & Mesas & vbCrLf & "Atendente: " & NomeVendedor_

                                    If NomeClienteMesaImpresso = "" Then
                                        If ObsVenda_ <> "" Then
                                            textoImpressao = textoImpressao & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "-----------------------------------------"
                                        End If

                                    Else
                                        If ObsVenda_ <> "" Then
                                            textoImpressao = textoImpressao & vbCrLf & ObsVenda_ & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                                        End If

                                    End If

                                    If ObsProduto = "" Then
                                        If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                            textoImpressao = textoImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2.ToString & vbCrLf & "Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "-----------------------------------------"

                                        End If

                                    Else
                                        If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                            textoImpressao = textoImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "Produto: " & DescProduto & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"

                                        End If

                                    End If

                                    ' Each ticket ends with the shared marker, "|f" and a stamp,
                                    ' then SaltosImpressaoPedidos plus one blank lines.
                                    textoImpressao = textoImpressao & vbCrLf + ComandoCortar + vbCrLf & "|f" & Now.ToString("yyMMddHHmmss")
                                    Dim SaltoLinha As Integer
                                    SaltoLinha = My.Settings.SaltosImpressaoPedidos
                                    For s As Integer = 0 To SaltoLinha
                                        textoImpressao = textoImpressao & vbCrLf & " "
                                    Next

                                    Dim ImpMesa As String = ""
                                    Dim ImpPedido As String = ""
                                    Dim qtds As Integer = Retornoarmaiorvalor(QtdProd)

                                    If qtds < 1 Then
                                        qtds = 1
                                    End If
                                    For K As Integer = 0 To qtds - 1
                                        ' The whole ticket goes in the text argument, and ImpMesa
                                        ' and ImpPedido stay empty; no cashier copy is sent in
                                        ' this case.
                                        ReimpressaoPedido(NomeGrupoProduto, OrdemCupom, codigo, ImpMesa, textoImpressao, ImpPedido)
                                    Next
                                    textoImpressao = ""

                                ElseIf ImpressaoUnitaria.ToUpper = "SIM" Then
                                    Dim QtdPrdo2 As Double = Quantidade
                                    Dim Mesas As String = ""
                                    Dim textoImpressao As String = ""

                                    Mesas = "Cliente: " & MesaComanda_ & " - " & NomeClienteMesa_
                                    If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                                        Dim conta As Integer
                                        conta = My.Settings.Salto_Cabecalho_Pedidos
                                        For t As Integer = 0 To conta
                                            textoImpressao = vbNewLine & textoImpressao
                                        Next

                                    End If
                                    Dim DataHoraAtualizacao_ As Date = DataHoraAtualizacao

                                    textoImpressao = textoImpressao & SaltoArea & vbCrLf & "Data: " & DataPedido & "     Hora: " & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Numero Venda:   " & codigo & vbCrLf & "" & Mesas & vbCrLf & "Atendente: " & NomeVendedor_

                                    If NomeClienteMesaImpresso = "" Then


                                        If ObsVenda_ <> "" Then
                                            textoImpressao = textoImpressao & vbCrLf & ObsVenda_ & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "-----------------------------------------"
                                        End If

                                    Else
                                        If ObsVenda_ <> "" Then
                                            textoImpressao = textoImpressao & vbCrLf & ObsVenda_ & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & NomeClienteMesaImpresso & vbCrLf & "-----------------------------------------"
                                        End If

                                    End If


                                    If ObsProduto = "" Then
                                        If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                            textoImpressao = textoImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2.ToString & vbCrLf & "Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "-----------------------------------------"

                                        End If

                                    Else
                                        If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                            textoImpressao = textoImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "Produto: " & DescProduto & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"
                                        Else
                                            textoImpressao = textoImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"

                                        End If
                                    End If
                                    textoImpressao = textoImpressao & vbCrLf + ComandoCortar + vbCrLf & "|f" & Now.ToString("yyMMddHHmmss")
                                    Dim SaltoLinha As Integer
                                    SaltoLinha = My.Settings.SaltosImpressaoPedidos
                                    For s As Integer = 0 To SaltoLinha
                                        textoImpressao = textoImpressao & vbCrLf & " "
                                    Next
                                    Dim ImpMesa As String = ""
                                    Dim ImpPedido As String = ""

                                    ReimpressaoPedido(NomeGrupoProduto, OrdemCupom, codigo, ImpMesa, textoImpressao, ImpPedido)
                                    If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                        ImpressaoPedidoNoCaixaUnitario(NomeGrupoProduto, codigo, ImpMesa, textoImpressao, ImpPedido)
                                    End If
                                    textoImpressao = ""
                                Else
                                    Try

                                        ImpressaoCortada = ImpressaoCortada + 1

                                        Dim QtdPrdo2 As Double = Quantidade


                                        If ObsProduto = "" Then
                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                txtImpressao = txtImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "Produto: " & DescProduto & vbCrLf & "-----------------------------------------"
                                            Else
                                                txtImpressao = txtImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "-----------------------------------------"
                                            End If

                                        Else
                                            If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                                txtImpressao = txtImpressao & vbCrLf & "Codigo Produto: " & CodigoProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "Produto: " & DescProduto & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"
                                            Else
                                                txtImpressao = txtImpressao & vbCrLf & "Produto: " & DescProduto & vbCrLf & "Quantidade:   " & QtdPrdo2 & vbCrLf & "obs: " & ObsProduto & vbCrLf & "-----------------------------------------"

                                            End If
                                        End If

                                        ' Optional extra slips, one per unit, each headed by
                                        ' CabecalhoPedidoUnitario, listing " 1 - " and the
                                        ' product, with a pickup footer dated today. This test
                                        ' ignores case, but the send step of the combined ticket
                                        ' compares with "Sim" exactly. With the setting "sim" both
                                        ' the slips and the combined ticket are sent; with "Sim"
                                        ' the combined ticket file is written but not sent.
                                        If My.Settings.ImpressaoPedidoUnitario.ToUpper = "SIM" Then
                                            Dim qtds As Integer = Retornoarmaiorvalor(QtdPrdo2)

                                            If qtds < 1 Then
                                                qtds = 1
                                            End If
                                            For s As Integer = 0 To qtds - 1
                                                Dim DataHoraAtualizacao_ As Date = DataHoraAtualizacao

                                                Dim textoImpressao As String = ""
                                                textoImpressao = My.Settings.CabecalhoPedidoUnitario & vbCrLf & "    Numero Venda:   " & codigo & " Hora:" & DataHoraAtualizacao_.ToString("HH:mm:ss") & vbCrLf & "Atendente: " & NomeVendedor_ & vbCrLf & "    " & MesaComanda_ & " - " & NomeClienteMesa_

                                                Dim ProdutoImprimir As String = " 1 - " & DescProduto

                                                If ObsProduto = "" Then

                                                Else

                                                    ProdutoImprimir = ProdutoImprimir + vbCrLf & "    Obs: " & ObsProduto
                                                End If


                                                Dim DataPedidoUnitario As String = Now.ToString("dd/MM/yyyy")
                                                Dim Rodape As String = "    Retirada no balcao" & vbCrLf & "    Valido apenas para o dia " & DataPedidoUnitario & ""


                                                ' In MESA/DELIVERY/BALCAO mode the slip goes to the
                                                ' kitchen through ReimpressaoPedido when
                                                ' MesaComanda_, without leading spaces, has at least
                                                ' two characters, and only to the cashier otherwise.
                                                ' In other modes it always goes to the kitchen, and
                                                ' also to the cashier when the setting is SIM.
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then


                                                    If MesaComanda_.ToString.TrimStart.Count >= 2 Then

                                                        ReimpressaoPedido(NomeGrupoProduto, OrdemCupom, codigo, textoImpressao, ProdutoImprimir, Rodape)

                                                    Else
                                                        ImpressaoPedidoNoCaixaUnitario(NomeGrupoProduto, codigo, textoImpressao, ProdutoImprimir, Rodape)

                                                    End If

                                                Else
                                                    ReimpressaoPedido(NomeGrupoProduto, OrdemCupom, codigo, textoImpressao, ProdutoImprimir, Rodape)
                                                    If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then

                                                        ImpressaoPedidoNoCaixaUnitario(NomeGrupoProduto, codigo, textoImpressao, ProdutoImprimir, Rodape)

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

                    Next

                    ' Sends the combined ticket only if at least one item was added to it for this
                    ' row.
                    If ImpressaoCortada > 0 Then

                        If ImpressaoCliente < 1 Then
                            If My.Settings.ImpressaoAutomaticaEntregaCozinha = "Sim" Then
                                ImpressaoCliente = ImpressaoCliente + 1
                            End If

                        Else

                        End If
                        Dim ImprimirMesaBalcaoDelevery As String = My.Settings.Imprimir_Mesa_Balcao_Delivery
                        If ImprimirMesaBalcaoDelevery = "" Then

                        Else

                        End If
                        ImpressaoCortada = 0
                        ' The ticket file in the fixed print folder is named after
                        ' NomeGrupoProduto and overwritten on every send. The folder must already
                        ' exist; otherwise the exception ends the run through the outer handler.
                        Dim arquivoPedido = New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt")
                        arquivoPedido.WriteLine(txtImpressao)
                        ' With QtdprodutoVendidoCupom set to Sim, the summed quantity is printed
                        ' under the items.
                        If My.Settings.QtdprodutoVendidoCupom = "Sim" Then
                            arquivoPedido.WriteLine("Qtd de produto: " & ValorTotalGrupoPedido)
                        End If
                        ' Closing marker and blank lines follow the same layout as the single-item
                        ' tickets.
                        arquivoPedido.WriteLine(ComandoCortar + vbCrLf & "|f" & Now.ToString("yyMMddHHmmss"))
                        Dim SaltoLinha As Integer
                        SaltoLinha = My.Settings.SaltosImpressaoPedidos
                        For s As Integer = 0 To SaltoLinha
                            arquivoPedido.WriteLine("")
                        Next
                        ' The writer is closed before any copy, so the file is complete when a
                        ' printer reads it.
                        arquivoPedido.Close()
                        txtImpressao = ""
                        ' When ImpressaoPedidoUnitario is exactly "Sim", the combined ticket stays
                        ' in the file and is not delivered.
                        If My.Settings.ImpressaoPedidoUnitario = "Sim" Then

                        Else

                            ' The row's printer field may list several printers separated by "|".
                            ' Models are split the same way and paired by position, so "P1|P2"
                            ' with "M1|M2" prints to P1 with M1 and to P2 with M2. Fewer models
                            ' than printers makes the index fail and ends the run through the
                            ' outer handler.
                            Dim Impressora As String = My.Settings.ImpressoraGrupo
                            Dim ArrayImpressoras As String() = Impressora.Split("|"c)
                            Dim Modelo As String = My.Settings.ModeloImpressoraGrupo
                            Dim ImpressoraGrupo_ As String = My.Settings.ImpressoraGrupo

                            Dim index As Integer = 0

                            For Each item As String In ArrayImpressoras

                                ImpressoraGrupo_ = item
                                Modelo = My.Settings.ModeloImpressoraGrupo.Split("|"c)(index)
                                index = index + 1

                                ' Called for each printer before the layoutPorDll branches below
                                ' are chosen.
                                SelecionarImpressora(Modelo)

                                For ix As Integer = 1 To My.Settings.TempoEsperaEntreImpressoesPedido
                                    'tempo de espera entre impressoes
                                Next

                                If My.Settings.Unificar_produtoIgualPedidos.ToUpper = "SIM" Then
                                    ' In merged mode the list of coupon orders is read again for
                                    ' each printer through ItensUnicado.
                                    OrdensCupom = ItensUnicado(codigo, GrupoProduto)
                                End If
                                ' layoutPorDll "nao": the file is copied with the printer name as
                                ' destination, then CorteDeImpressaoGrupo is called with that
                                ' printer and its model. ImpressaoUnica_ is raised just before its
                                ' test, so a cut follows every copy attempt that reaches that
                                ' test.
                                If layoutPorDll = "nao" Then

                                    Try

                                        Dim ImpressaoUnica_ As Integer = 0
                                        Dim ImpressaoComandas As String = ""
                                        Dim MesaCliente As Integer = 0
                                        Dim localImpressao As String = "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt"
                                        ' In MESA/DELIVERY/BALCAO mode, one copy goes to the
                                        ' kitchen printer, regardless of Vias_Impressao_Grupo,
                                        ' when the trimmed MesaComanda_ has at least two
                                        ' characters; otherwise only the cashier ticket prints. A
                                        ' failed copy here skips the cut, because the exception
                                        ' jumps to the handler below.
                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then


                                            If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                                ImpressaoCortada = 0
                                                IO.File.Copy(localImpressao, ImpressoraGrupo_)
                                                ImpressaoCortada = 0

                                                ImpressaoUnica_ = ImpressaoUnica_ + 1

                                                If ImpressaoUnica_ > 0 Then
                                                    CorteDeImpressaoGrupo(ImpressoraGrupo_, Modelo)
                                                End If
                                            Else
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If


                                        Else

                                            ' A via count of 0 or less sends no copy, but the
                                            ' cashier ticket still prints when enabled. Each copy
                                            ' failure is logged, and the cut is still sent.
                                            Dim NumeroVias As Integer = My.Settings.Vias_Impressao_Grupo
                                            For y As Integer = 1 To NumeroVias Step +1
                                                Try

                                                    ImpressaoCortada = 0
                                                    IO.File.Copy(localImpressao, ImpressoraGrupo_)
                                                Catch ex As Exception
                                                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                                End Try
                                                ImpressaoCortada = 0

                                                ImpressaoUnica_ = ImpressaoUnica_ + 1

                                                If ImpressaoUnica_ > 0 Then
                                                    CorteDeImpressaoGrupo(ImpressoraGrupo_, Modelo)
                                                End If
                                            Next
                                            ' In this branch the cashier ticket prints once, after
                                            ' all vias.
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If

                                        End If
                                    Catch ex As Exception
                                        FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                    End Try

                                ElseIf layoutPorDll = "sem" Then


                                    Dim NumeroVias As Integer = My.Settings.Vias_Impressao_Grupo
                                    For y As Integer = 1 To NumeroVias Step +1
                                        Try
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then


                                                If MesaComanda_.ToString.TrimStart.Count >= 2 Then

                                                    ImpressaoCortada = 0
                                                    Try

                                                        IO.File.Copy("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt", ImpressoraGrupo_)

                                                    Catch ex As Exception
                                                        FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                                    End Try
                                                    CorteDeImpressoes.CorteDeImpressao(ImpressoraGrupo_)
                                                    ImpressaoCortada = 0
                                                Else
                                                    ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                                End If

                                            Else

                                                ImpressaoCortada = 0

                                                Try

                                                    IO.File.Copy("C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt", ImpressoraGrupo_)
                                                Catch ex As Exception
                                                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                                End Try

                                                CorteDeImpressoes.CorteDeImpressao(ImpressoraGrupo_)
                                                ImpressaoCortada = 0
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                    ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                                End If

                                            End If
                                        Catch ex As Exception
                                            FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                        End Try
                                    Next

                                ElseIf layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Or layoutPorDll = "MP 20 CI" Or layoutPorDll = "MP 20 MI" Or layoutPorDll = "MP 2000 CI" _
                                                     Or layoutPorDll = "MP 2000 TH" Or layoutPorDll = "MP 2100 TH" Or layoutPorDll = "MP 4000 TH" Then

                                    Dim NumeroVias As Integer = My.Settings.Vias_Impressao_Grupo
                                    For y As Integer = 1 To NumeroVias Step +1
                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then

                                            If MesaComanda_.ToString.Count >= 2 Then

                                                If (MesaComanda_.ToString.TrimStart.Substring(0, 4)).ToUpper = "MESA" Or (MesaComanda_.ToString.TrimStart.Substring(0, 4)).ToUpper = "DELI" Then
                                                    ImpressaoCortada = 0
                                                    If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll, ImpressoraGrupo_, "", "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt", "", "") Then
                                                        ImpressaoCortada = 0
                                                    End If
                                                Else
                                                    ImpressaoCortada = 0
                                                    If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll, ImpressoraGrupo_, "", "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt", "", "") Then
                                                        ImpressaoCortada = 0
                                                    End If
                                                End If

                                            Else
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If

                                        Else

                                            ImpressaoCortada = 0
                                            If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll, ImpressoraGrupo_, "", "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt", "", "") Then

                                            End If
                                            ' Outside MESA/DELIVERY/BALCAO mode the cashier ticket
                                            ' follows each via, so it prints as many times as
                                            ' there are vias.
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If

                                        End If

                                    Next
                                ElseIf layoutPorDll = "Daruma DR700" Then
                                    Dim NumeroVias As Integer = My.Settings.Vias_Impressao_Grupo
                                    For y As Integer = 1 To NumeroVias Step +1
                                        Dim Texto As String = ""
                                        Dim resp As Integer = 0
                                        Dim localImpressao As String = "C:\Hermes_\Impressoes_\ImpressaoGrupo" & NomeGrupoProduto & ".txt"
                                        Dim ImpressaoUnica_ As Integer = 0

                                        ImpressaoCortada = 0
                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then


                                            If MesaComanda_.ToString.TrimStart.Count >= 2 Then

                                                If IO.File.Exists(localImpressao) Then

                                                    Dim streamReader As New StreamReader(localImpressao)

                                                    Texto = streamReader.ReadToEnd
                                                    streamReader.Close()

                                                    FormDarumaDR700.imprimir_Imagem()
                                                    Dim textoFormatado As String = ""

                                                    ' With OrientCaixa "Centro" and TamCaixa "G" the
                                                    ' text becomes "<da><ce>text</ce></da>". An
                                                    ' OrientCaixa value outside the three cases leaves
                                                    ' textoFormatado empty, so only the size tags, or
                                                    ' nothing, are sent.
                                                    Select Case My.Settings.OrientCaixa
                                                        Case "Direita"
                                                            textoFormatado = "<ad>" & Texto & "</ad>"
                                                        Case "Esquerda"
                                                            textoFormatado = "<ae>" & Texto & "</ae>"
                                                        Case "Centro"
                                                            textoFormatado = "<ce>" & Texto & "</ce>"
                                                    End Select
                                                    Select Case My.Settings.TamCaixa
                                                        Case "G"
                                                            textoFormatado = "<da>" & textoFormatado & "</da>"
                                                        Case "P"
                                                            textoFormatado = "<n>" & textoFormatado & "</n>"
                                                    End Select

                                                    ' A return of 1 counts as success; any other value
                                                    ' is logged and leaves ImpressaoUnica_ at 0, which
                                                    ' suppresses the cut.
                                                    resp = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(textoFormatado, "0")
                                                    If resp = 1 Then
                                                        ImpressaoCortada = 0

                                                        ImpressaoUnica_ = ImpressaoUnica_ + 1

                                                    Else
                                                        FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir.")

                                                    End If
                                                    Dim sld As String = ""

                                                    ' SaltoLinha holds the SaltosImpressaoPedidos value
                                                    ' read when the file was written; a positive value
                                                    ' is sent as one "<sl>" tag.
                                                    If SaltoLinha > 0 Then
                                                        sld = "<sl>" & SaltoLinha & "</sl>"
                                                    End If
                                                    If sld = "" Then
                                                    Else
                                                        resp = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(sld, "0")
                                                        If resp = 1 Then

                                                        Else
                                                            FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")

                                                        End If

                                                    End If

                                                    If ImpressaoUnica_ > 0 Then
                                                        CorteDeImpressaoGrupo(ImpressoraGrupo_, Modelo)
                                                    End If
                                                Else
                                                    ' Logged when the ticket file is missing; nothing
                                                    ' prints for this via.
                                                    FalhasRegistros.RegistrosdeFalhas("Pasta não existe!")
                                                End If
                                            Else
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If


                                        Else
                                            ' Outside MESA/DELIVERY/BALCAO mode the same steps run
                                            ' for every via, each followed by the cashier ticket
                                            ' when Impressao_Pedido_no_Caixa is SIM.
                                            If IO.File.Exists(localImpressao) Then

                                                Dim streamReader As New StreamReader(localImpressao)

                                                Texto = streamReader.ReadToEnd
                                                streamReader.Close()

                                                FormDarumaDR700.imprimir_Imagem()
                                                Dim textoFormatado As String = ""
                                                ImpressaoCortada = 0
                                                Select Case My.Settings.OrientCaixa
                                                    Case "Direita"
                                                        textoFormatado = "<ad>" & Texto & "</ad>"
                                                    Case "Esquerda"
                                                        textoFormatado = "<ae>" & Texto & "</ae>"
                                                    Case "Centro"
                                                        textoFormatado = "<ce>" & Texto & "</ce>"
                                                End Select
                                                Select Case My.Settings.TamCaixa
                                                    Case "G"
                                                        textoFormatado = "<da>" & textoFormatado & "</da>"
                                                    Case "P"
                                                        textoFormatado = "<n>" & textoFormatado & "</n>"
                                                End Select
                                                resp = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(textoFormatado, "0")
                                                If resp = 1 Then
                                                    ImpressaoCortada = 0

                                                    ImpressaoUnica_ = ImpressaoUnica_ + 1

                                                Else
                                                    FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir.")

                                                End If
                                                Dim sld As String = ""

                                                If SaltoLinha > 0 Then
                                                    sld = "<sl>" & SaltoLinha & "</sl>"
                                                End If
                                                If sld = "" Then
                                                Else
                                                    resp = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(sld, "0")
                                                    If resp = 1 Then

                                                    Else
                                                        FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")

                                                    End If

                                                End If

                                                If ImpressaoUnica_ > 0 Then
                                                    CorteDeImpressaoGrupo(ImpressoraGrupo_, Modelo)
                                                End If
                                            Else
                                                FalhasRegistros.RegistrosdeFalhas("Pasta não existe!")
                                            End If

                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                ImpressaoPedidoNoCaixa(NomeGrupoProduto, codigo)
                                            End If

                                        End If
                                    Next
                                End If

                            Next


                        End If

                    End If

                End If
            Next


        Catch ex As Exception
            ' Logs with the sale code and reports failure; rows handled before the error have
            ' already been marked printed and sent.
            FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir os pedidos da venda " & codigo & ": " & ex.Message)
            Return False
        Finally

            ' Cleared on every exit, so the next sale does not print this sale's delivery address.
            VizualizardadosEntraga.DadosLocalEntrega_Venda = ""

        End Try

        ' True only means that no exception reached the outer handler; failures of single items,
        ' copies or a row's item query are logged or dropped without changing it.
        Return True
    End Function

End Module
