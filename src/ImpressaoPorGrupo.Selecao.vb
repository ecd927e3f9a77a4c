' Decides how a sale's order gets printed (delivery receipt, automatic delivery print, or
' per-group kitchen print) and marks the sold items as printed afterwards.
' SelecionarImpressaoGrupo is the entry point: it checks the application settings in a fixed
' order, and the first branch that returns True ends the chain. The delivery branches ask
' Impressao_delivery whether the sale is a delivery and print through
' ImpressaoDeliveryAutomatica.SelecionarImpressaoEntrega. After a successful print they call
' AlterarSituacaoITem, which sets Impresso = 'sim', bumps ContadorImpressao and appends a
' timestamp to Historico. Reads build their connection string from My.Settings, while the updates
' use StrCon.
Imports System.Data.SqlClient


Partial Module ImpressaoPorGrupo


    ''' <summary>
    ''' Rounds a positive number up to a whole count by subtracting 1 per loop pass and adding an
    ''' extra count when a fraction between 0 and 1 is left. For 2.5 the loop runs for i = 0 and 1,
    ''' sobra goes 1.5 then 0.5, and the result is 3. For 3 the result is 3. Inputs below 1 skip the
    ''' loop and give 0. If valor cannot be converted to Double, the initial assignment means the
    ''' input comes back unchanged.
    ''' </summary>
    Private Function Retornoarmaiorvalor(valor)
        Retornoarmaiorvalor = valor
        Try

            Dim contRows As Double = valor

            Dim sobra As Double
            sobra = valor
            Dim contadorZero As Double = 0
            For i As Double = 0 To contRows - 1
                Try
                    sobra = sobra - 1
                Catch ex As Exception

                End Try

                contadorZero = contadorZero + 1

                ' Only the pass that leaves a fractional remainder adds this second count. A whole
                ' input ends with sobra = 0 and gets no extra.
                If sobra > 0 And sobra < 1 Then
                    contadorZero = contadorZero + 1
                End If



            Next
            Retornoarmaiorvalor = contadorZero

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns the OrdemCupom values of one sale's not yet printed items whose product belongs to
    ''' group CodGrupo and whose Situacao is Gravado or Finalizado. They are joined with commas,
    ''' e.g. rows 2 and 5 give "2,5", which is the format AlterarSituacaoITem splits.
    ''' </summary>
    Private Function ItensUnicado(codigo, CodGrupo)
       
        ItensUnicado = ""
        Try
            Dim con As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim str As String = ""
            str = "SELECT a.OrdemCupom
FROM tblProdVendido  (NOLOCK) a, tblGrupoProduto  (NOLOCK) b, tblproduto  (NOLOCK) c
                WHERE  a.CodigoVenda = @codigo and b.Cod = @CodGrupo 
                and a.CodigoProduto=c.cod and b.Cod=c.GrupoProduto And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado') "
            Dim cmd As New SqlCommand(str)
            cmd.Parameters.AddWithValue("@codigo", codigo & "")
            cmd.Parameters.AddWithValue("@CodGrupo", CodGrupo & "")
            cmd.Connection = con
            Dim dt As New DataSet
            Dim dp As New SqlDataAdapter
            Try
                con.Open()
                dp.SelectCommand = cmd
                ' A failed query is swallowed here. The table is then absent, the loop below
                ' throws, and the outer Catch makes the function return "".
                dp.Fill(dt, "tblProdVendido")
            Catch ex As Exception
            Finally
                con.Close()
            End Try
            For i As Integer = 0 To dt.Tables("tblProdVendido").Rows.Count - 1
                Dim condicao As String = dt.Tables("tblProdVendido").Rows(i)("OrdemCupom")

                If ItensUnicado = "" Then
                    ItensUnicado = condicao
                Else
                    ItensUnicado += "," + condicao
                End If
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' With Imprimir_Mesa_Balcao_Delivery = "Sim", prints the delivery ticket for any sale type
    ''' and, on success, marks every item of the sale as printed. Otherwise it falls back to
    ''' Impressao_delivery, which prints only sales registered as Delivery.
    ''' </summary>
    Function Impressao_Cozinha_Delivery_Balcao(codigovenda)


        If My.Settings.Imprimir_Mesa_Balcao_Delivery = "Sim" Then
            If ImpressaoDeliveryAutomatica.SelecionarImpressaoEntrega(My.Settings.ImpressoraEntregaOpcional, codigovenda, "0,00", "", "", My.Settings.ModeloImpressoraCozinhaPedido) Then
                ' An empty Item argument makes AlterarSituacaoITem update all rows of the sale,
                ' not just one group.
                AlterarSituacaoITem("", codigovenda)
                Return True
            End If
        Else


            If Impressao_delivery(codigovenda) Then
                Return True
            End If
        End If


        Return False
    End Function
    ''' <summary>
    ''' Checks tblCupomVenda for a Delivery sale in status IncluidoCupom, Gravado or Finalizado. If
    ''' one exists, it prints the delivery ticket. A query failure is logged and treated as "not a
    ''' delivery".
    ''' </summary>
    Function Impressao_delivery(codigovenda)
        Dim scriptsql As String
        scriptsql = "select count(*) as encontrado from tblCupomVenda 
where CodigoVenda = @codigovenda and TipoVenda = 'Delivery'
and StatusVenda in ('IncluidoCupom','Gravado', 'Finalizado') "


        Dim conecta As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
        Dim comando As New SqlCommand(scriptsql)
        comando.Parameters.AddWithValue("@codigovenda", codigovenda & "")
        comando.Connection = conecta
        Dim TabelaDataSet As New DataSet
        Dim AdaptadorDataSet As New SqlDataAdapter
        Try
            conecta.Open()
            AdaptadorDataSet.SelectCommand = comando
            AdaptadorDataSet.Fill(TabelaDataSet, "tblCupomVenda")
        Catch ex As Exception
            FalhasRegistros.RegistrosdeFalhas("Erro ao consultar a venda delivery " & codigovenda & ": " & ex.Message)
            Return False
        Finally
            conecta.Close()
        End Try
        Dim contador As String = "0"
        For i As Integer = 0 To TabelaDataSet.Tables("tblCupomVenda").Rows.Count - 1
            ' count(*) always yields a single row, so the loop runs once and only the count
            ' decides.
            Dim encontrado As Integer = TabelaDataSet.Tables("tblCupomVenda").Rows(i)("encontrado")

            If encontrado > 0 Then
                If ImpressaoDeliveryAutomatica.SelecionarImpressaoEntrega(My.Settings.ImpressoraEntregaOpcional, codigovenda, "0,00", "", "", My.Settings.ModeloImpressoraCozinhaPedido) Then
                    AlterarSituacaoITem("", codigovenda)
                End If
                ' Returns True as soon as the sale is a delivery, even when the printer call
                ' failed. In that case the items are simply left unmarked.
                Return True

            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Tries the print modes in this order: delivery-in-order settings, kitchen ticket for
    ''' table/counter/delivery, automatic delivery by table label, then group printing. Group
    ''' printing is "Completa" (ImpressaoGrupo, which also receives HoraImpressao) or "Resumida"
    ''' (ImpressaoGrupoSeparado). Returns False when no mode applies or tipoImpressaoGrupo has any
    ''' other value.
    ''' </summary>
    Function SelecionarImpressaoGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)

        ' These first settings are compared case-insensitively. The later "Sim" comparisons are
        ' exact.
        If My.Settings.ImprimirDeliveryNoPedido.ToUpper = "SIM" Then
            If Impressao_delivery(codigo) Then
                ' In "SIM" mode a printed delivery stops here only if ImprimirDelivery_ou_Comenda
                ' is also SIM. Otherwise the group print below still runs.
                If My.Settings.ImprimirDelivery_ou_Comenda.ToUpper = "SIM" Then
                    Return True
                End If
            End If
        ElseIf My.Settings.ImprimirDeliveryNoPedido.ToUpper = "SOMENTE_DELIVERY" Then

            If Impressao_delivery(codigo) Then
                Return True

            End If
        End If
        If My.Settings.Imprimir_Mesa_Balcao_Delivery = "Sim" Then
            If Impressao_Cozinha_Delivery_Balcao(codigo) Then
                Return True
            End If
        End If
        If My.Settings.Imprimir_Delivery_Automaticamente = "Sim" Then
            Dim tamanho As Integer = Len(MesaComanda_)
            ' The length check keeps Substring(0, 8) in range. Len of Nothing is 0, so a missing
            ' label skips this block. A label such as "Delivery 12" (11 chars) qualifies, but
            ' "Delivery12" (10 chars) does not.
            If tamanho > 10 Then
                If MesaComanda_.Substring(0, 8) = "Delivery" Then
                    If ImpressaoDeliveryAutomatica.SelecionarImpressaoEntrega("", codigo, "0", "", "", My.Settings.ModeloImpressoraCozinhaPedido) Then
                        AlterarSituacaoITem("", codigo)
                        Return True
                    Else
                        ' Both outcomes return True, so a failed automatic delivery print still
                        ' stops the chain and group printing is skipped.
                        Return True
                    End If

                End If
            Else

            End If
        End If
        ' When group printing is restricted to deliveries, sales without a "Delivery" label of
        ' over 10 characters reach Return False with nothing printed.
        If My.Settings.Imprimir_Grupo_Somente_Delivery = "Sim" Then
            Dim tamanho As Integer = Len(MesaComanda_)
            If tamanho > 10 Then
                If MesaComanda_.Substring(0, 8) = "Delivery" Then
                    If My.Settings.tipoImpressaoGrupo = "Completa" Then
                        ImpressaoGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)
                        Return True
                    ElseIf My.Settings.tipoImpressaoGrupo = "Resumida" Then
                        ImpressaoGrupoSeparado(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
                        Return True
                    End If



                End If
            Else

            End If
        Else

            If My.Settings.tipoImpressaoGrupo = "Completa" Then
                ImpressaoGrupo(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_, HoraImpressao)
                Return True
            ElseIf My.Settings.tipoImpressaoGrupo = "Resumida" Then
                ImpressaoGrupoSeparado(codigo, NumeroAberturaCaixa_, NomeUsuario_, NomeVendedor_, ValorTotalProduto_, TipoVenda_, CodCliente_, Entregador_, SituacaoDelivery_, AtendDelivery_, EnderecoEntreg_, TaxaEntrega_, SetorEntrega_, CodigoEntregador_, ObsVenda_, MesaComanda_, NomeClienteMesa_, Data_Pedido_, Horas_)
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Marks sold items of sale codigo as printed, adds 1 to ContadorImpressao and appends a line
    ''' with the current date and time to Historico. An empty Item updates every row of the sale.
    ''' Otherwise only the OrdemCupom values listed in Item are updated. Failures are logged and
    ''' return False.
    ''' </summary>
    Function AlterarSituacaoITem(Item As String, codigo As String) As Boolean

        Dim retorno As Boolean

        Dim datahoraimpressao = vbCrLf & " data e hora Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")
        Dim itens() As String = {}
        If Item = "" Then
            ' Assigns the shared module-level strCmdSalvar rather than a local variable.
            strCmdSalvar = "update tblProdVendido set Impresso = 'sim', 
Historico = (isnull(tblProdVendido.Historico,'') + '' + @datahora), 
ContadorImpressao = isnull(ContadorImpressao, 0) + 1
        where Codigovenda = @codigo "
        Else
            ' "3, 5" splits into "3" and " 5", which gives placeholders @item0,@item1 in the IN
            ' list. The values are trimmed when bound, so each list entry is passed as a parameter
            ' instead of being concatenated into the SQL.
            itens = Item.Split(","c)
            Dim nomesItens(itens.Length - 1) As String
            For n As Integer = 0 To itens.Length - 1
                nomesItens(n) = "@item" & n
            Next
            strCmdSalvar = "update tblProdVendido set Impresso = 'sim', 
Historico = (isnull(tblProdVendido.Historico,'') + '' + @datahora), 
ContadorImpressao = isnull(ContadorImpressao, 0) + 1
        where Codigovenda = @codigo and OrdemCupom in (" & String.Join(",", nomesItens) & ")"
        End If


        Dim cn As New SqlConnection(StrCon)
        Dim cmd As New SqlCommand(strCmdSalvar, cn)
        ' CommandTimeout is in seconds, so this update may run for a long time before it fails.
        cmd.CommandTimeout = 6000
        cmd.Parameters.AddWithValue("@datahora", datahoraimpressao)
        cmd.Parameters.AddWithValue("@codigo", If(codigo, ""))
        For n As Integer = 0 To itens.Length - 1
            cmd.Parameters.AddWithValue("@item" & n, itens(n).Trim())
        Next
        Try
            If (cn.State = ConnectionState.Open) Then

            Else

                cn.Open()
            End If


            cmd.ExecuteNonQuery()
            retorno = True
        Catch ex As Exception

            FalhasRegistros.RegistrosdeFalhas("Falha ao salvar situação impressao item, erro:" & vbCrLf & ex.ToString)
            retorno = False
        Finally
            ' Dispose also closes the connection that was opened above.
            cn.Dispose()
        End Try
        Return (retorno)

    End Function
    ''' <summary>
    ''' Marks as printed the not yet printed items of sale codigo that match a tblGrupoProduto
    ''' column. The column and value are chosen by Impressao_Por_Grupo_ou_Impressora: IMPRESSORA
    ''' uses ImpressoraGrupo, SETOR uses SetorImpressao, and any other value uses the grup argument.
    ''' </summary>
    Function AlterarSituacaoImpresso_naoUsar(grup As String, codigo As String) As Boolean
        Dim retorno As Boolean
        Dim cn As New SqlConnection(StrCon)
        Try
            Dim cmd As SqlCommand
            Dim strCmdSalvar As String
            Dim imp_grupo As String = ""
            ' In the Impressora and Setor modes, the grup argument is replaced by the configured
            ' value.
            If My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "IMPRESSORA" Then
                grup = My.Settings.ImpressoraGrupo
                imp_grupo = "Impressora"
            ElseIf My.Settings.Impressao_Por_Grupo_ou_Impressora.ToUpper = "SETOR" Then
                grup = My.Settings.SetorImpressao
                imp_grupo = "Setor"
            Else
                imp_grupo = "GrupoPrduto"
            End If
            Dim datahoraimpressao = vbCrLf & " data e hora Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")
            ' The column name is concatenated into the SQL but can only be one of the three fixed
            ' strings set above. The filter value stays parameterised. Impresso <> 'sim' keeps
            ' already printed rows from being counted again.
            strCmdSalvar = "update tblProdVendido set Impresso='sim', 
ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
Historico = (isnull(tblProdVendido.Historico,'') + '' + @datahora)
                       from tblProdVendido (NOLOCK)  
inner join tblproduto (NOLOCK) on (tblProdVendido.CodigoProduto = tblproduto.Cod), 
                       tblGrupoProduto(NOLOCK)
                       where tblProdVendido.CodigoVenda = @codigo 
                       and tblGrupoProduto." & imp_grupo & " = @grup and 
                       tblGrupoProduto.Cod=tblproduto.GrupoProduto  and Impresso <> 'sim' "
            cmd = New SqlCommand(strCmdSalvar, cn)
            cmd.CommandTimeout = 6000
            cmd.Parameters.AddWithValue("@datahora", datahoraimpressao)
            cmd.Parameters.AddWithValue("@codigo", If(codigo, ""))
            cmd.Parameters.AddWithValue("@grup", If(grup, ""))


            If (cn.State = ConnectionState.Open) Then

            Else

                cn.Open()
            End If


            cmd.ExecuteNonQuery()
            retorno = True
        Catch ex As Exception
            FalhasRegistros.RegistrosdeFalhas("Falha ao salvar situação de venda do cheque, erro:" & vbCrLf & ex.ToString)
            retorno = False
        Finally
            cn.Dispose()
        End Try
        Return (retorno)
    End Function
End Module
