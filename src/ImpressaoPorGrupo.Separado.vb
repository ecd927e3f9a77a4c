' Prints the kitchen tickets of one sale, one ticket per pending item, grouped by product group. A
' first query lists the groups, or product printers, that have pending items. For each group row,
' a second batch reads that group's pending items and, in the same call, marks them printed in
' tblProdVendido. Each item's ticket text is built in Cabecalho, written to a per-group text file
' and sent to each configured printer along the route chosen by layoutPorDll and
' Impressao_Pedido_no_Caixa. My.Settings.ImpressoraGrupo and ModeloImpressoraGrupo act as shared
' state: each group row sets them before the item batch and the printer loop read them.
Imports System.Data.SqlClient
Imports System.IO
Partial Module ImpressaoPorGrupo

#Region "ImpressaoGrupoSeparado"
    ''' <summary>
    ''' Prints the kitchen tickets for sale codigo. Each group with a printer set and pending items
    ''' is read, and each of its pending items becomes its own ticket. Only codigo, MesaComanda_,
    ''' NomeClienteMesa_, NomeVendedor_ and ObsVenda_ are used from the parameters. The function
    ''' returns False when the groups cannot be read, and True otherwise, whatever was printed.
    ''' </summary>
    Private Function ImpressaoGrupoSeparado(ByVal codigo, ByVal NumeroAberturaCaixa_, ByVal NomeUsuario_, ByVal NomeVendedor_, ByVal ValorTotalProduto_, ByVal TipoVenda_, ByVal CodCliente_,
                                       ByVal Entregador_, ByVal SituacaoDelivery_, ByVal AtendDelivery_, ByVal EnderecoEntreg_, ByVal TaxaEntrega_, ByVal SetorEntrega_,
                                       ByVal CodigoEntregador_, ByVal ObsVenda_, ByVal MesaComanda_, ByVal NomeClienteMesa_, ByVal Data_Pedido_, ByVal Horas_)
        ' j is raised to 1 for an item still to print and set back to 0 before its ticket is sent,
        ' so an item whose Impresso value reads "SIM" or "S" produces no group ticket.
        Dim i As Integer = 0
        Dim j As Integer = 0
        ' Holds the text of the current item's ticket. It is emptied after every item, including
        ' one that failed, so each ticket starts from an empty string.
        Dim Cabecalho As String = ""
        ' Connection built from the application settings with SQL Server login and password; a
        ' second connection of the same form is opened per group below.
        Dim conn As New SqlConnection("server = " & My.Settings.Local_Servidor & ";" &
                                   "database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

        ' DISTINCT runs over the whole row, including OrdemImpressao, so one group can come back
        ' once per distinct print order among its items. `a.impressora > ''` keeps only rows whose
        ' printer text is not NULL and not empty. The ContadorImpressao and Impresso filters
        ' restrict the result to items not yet sent.
        Dim sql As String = "SELECT DISTINCT a.Cod, a.GrupoPrduto, a.impressora, a.ModeloImpressora, 
((select top 1 isnull(e.MesaComanda,'') from tblCupomVenda  (NOLOCK) e 
where e.CodigoVenda = b.CodigoVenda) + '  ' + (select top 1 isnull(e.NomeClienteMesa,'') 
from tblCupomVenda  (NOLOCK) e 
where e.CodigoVenda = b.CodigoVenda))
 as NomeClienteMesa ,isnull(b.OrdemImpressao,'0') as OrdemImpressao
FROM tblGrupoProduto  (NOLOCK) a, tblProdVendido  (NOLOCK) b, tblProduto (NOLOCK)  c 
        where b.CodigoVenda=@codigo and  a.Cod=c.GrupoProduto and
        b.CodigoProduto=c.Cod and  a.impressora > ''  and b.Impresso <> 'Sim' and 
b.Situacao in ('Gravado','Finalizado') and (ContadorImpressao is null or ContadorImpressao = 0) 
and b.codigoproduto <> '0' "
        ' In product-printer mode, String.Replace rewrites both places that read the group
        ' printer, so the printer comes from each product and a group appears once per distinct
        ' product printer. ModeloImpressora is still read from the group.
        If ImpressoraDoProduto Then sql = sql.Replace("a.impressora,", "c.ImpressoraProduto as impressora,").Replace("a.impressora >", "c.ImpressoraProduto >")
        Dim cmd As New SqlCommand(sql)
        ' The sale code is passed as text, whatever type the caller supplied.
        cmd.Parameters.AddWithValue("@codigo", Convert.ToString(codigo))

        cmd.Connection = conn
        Dim Ds As New DataSet
        Dim Da As New SqlDataAdapter
        Try
            conn.Open()
            Da.SelectCommand = cmd
            ' The table name given here is the name the loop below reads from Ds.
            Da.Fill(Ds, "tblGrupoProduto")
        Catch ex As Exception
            ' A failing group query ends the call with False before any item is marked or printed.
            FalhasRegistros.RegistrosdeFalhas("Erro ao consultar os grupos da venda " & codigo & ": " & ex.Message)
            Return False
        Finally
            ' Finally also runs on the early return, so the connection is closed in both cases.
            conn.Close()
        End Try
        Dim NomeClienteMesaImpresso = ""

        Dim dataFixa As Date
        Dim horaFixa As Date

        ' Date and time are taken once, before the loop, so every ticket of this call shows the
        ' same moment. Each value is parsed back from text into a Date. When concatenated at the
        ' header line, VB's Date-to-string conversion leaves out a zero date or a midnight time.
        ' The result is a date-only line and a time-only line.
        dataFixa = Now.ToString("dd/MM/yyyy")
        horaFixa = Now.ToString("HH:mm:ss")
        ' No Try surrounds these column reads. A value that cannot be converted, such as a NULL
        ' cell assigned to a String, leaves the function with an exception.
        For ContadorProduto = 0 To Ds.Tables("tblGrupoProduto").Rows.Count - 1
            Dim CodItens As String = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("Cod")
            Dim GrupoPrduto As String = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("GrupoPrduto")
            Dim OrdemImpressao As String = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("OrdemImpressao")
            ' These settings are overwritten for each group row and read later, by the printer
            ' parameter of the item batch and by the printer loop. This assignment must therefore
            ' come before both.
            My.Settings.ImpressoraGrupo = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("impressora")
            My.Settings.ModeloImpressoraGrupo = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("ModeloImpressora")
            Dim NomeClienteMesa As String = Ds.Tables("tblGrupoProduto").Rows(ContadorProduto)("NomeClienteMesa")
            ' CodItens is a String compared with a number, so VB compares it numerically. Only
            ' groups with a positive code are processed.
            If CodItens > 0 Then
                ' The text starts with a line break and is appended to Historico of every item
                ' this batch marks. Each print run therefore adds one line to an item's history.
                Dim DataHoraPedidoGrupo As String = "
 data e hora consulta e Impressao: " & Now.ToString("dd/MM/yyyy HH:mm:ss")
                Dim conn1 As New SqlConnection("server = " & My.Settings.Local_Servidor & ";" &
                                   "database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
                ' The batch selects the group's pending items and then updates them in the same
                ' round trip. Marked rows get Impresso='sim', a raised ContadorImpressao and the
                ' history line. The select runs first, so the returned rows still hold their
                ' values from before the update. The update's subquery repeats the select's group,
                ' sale, Impresso and Situacao filters but not its ContadorImpressao or
                ' codigoproduto filters.
                Dim sql1 As String = "
SELECT DISTINCT a.Cod, b.GrupoPrduto, b.GrupoPrduto, a.* 
                FROM tblProdVendido a, tblGrupoProduto b, tblproduto c
                WHERE  a.CodigoVenda =@codigo and b.Cod=@CodItens 
                and a.CodigoProduto=c.cod and b.Cod=c.GrupoProduto And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado') and 
                (ContadorImpressao is null or ContadorImpressao = 0) and a.codigoproduto <> '0' 

update tblProdVendido set Impresso='sim', ContadorImpressao = isnull(ContadorImpressao, 0) + 1, 
Historico = (isnull(Historico,'') + '' + @Historico)
from tblProdVendido (NOLOCK)  
where cod in (Select  a.cod
FROM tblProdVendido a, tblGrupoProduto b, tblproduto c
                WHERE  a.CodigoVenda =@codigo and b.Cod=@CodItens 
                and a.CodigoProduto=c.cod and b.Cod=c.GrupoProduto And Impresso <> 'sim'
                and a.Situacao in ('Gravado','Finalizado'))
"

                ' Replace changes every occurrence, so both the select and the update subquery are
                ' limited to products whose own printer equals the current group row's printer.
                If ImpressoraDoProduto Then sql1 = sql1.Replace("b.Cod=@CodItens", "b.Cod=@CodItens and c.ImpressoraProduto = @ImpressoraProduto")
                Dim cmd1 As New SqlCommand(sql1)
                ' Concatenating "" turns a Nothing setting into an empty string before it becomes
                ' a parameter.
                cmd1.Parameters.AddWithValue("@ImpressoraProduto", My.Settings.ImpressoraGrupo & "")
                cmd1.Parameters.AddWithValue("@codigo", Convert.ToString(codigo))
                cmd1.Parameters.AddWithValue("@CodItens", CodItens)
                cmd1.Parameters.AddWithValue("@Historico", DataHoraPedidoGrupo)
                cmd1.Connection = conn1
                Dim Ds1 As New DataSet
                Dim Da1 As New SqlDataAdapter
                Try
                    conn1.Open()
                    Da1.SelectCommand = cmd1
                    ' Running the batch also runs the update. Items are marked printed here,
                    ' before any printing, so an item whose printing fails later is not picked up
                    ' again by a later call.
                    Da1.Fill(Ds1, "tblProdVendido")
                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Erro ao consultar os itens do grupo " & GrupoPrduto & ": " & ex.Message)
                    ' The group is skipped; Finally still closes conn1 before the loop moves to
                    ' the next group.
                    Continue For
                Finally
                    conn1.Close()
                End Try

                ' Each returned item row yields its own ticket; every step for one item sits
                ' inside one Try, so a failure skips only that item.
                For Contador = 0 To Ds1.Tables("tblProdVendido").Rows.Count - 1
                    Try

                        ' These casts expect non-NULL columns; only Obs goes through ToString, so
                        ' a NULL observation becomes "". A NULL in any other column throws and the
                        ' item is logged and skipped.
                        Dim CodigoProduto As String = Ds1.Tables("tblProdVendido").Rows(Contador)("CodigoProduto")
                        Dim OrdemCupom As String = Ds1.Tables("tblProdVendido").Rows(Contador)("OrdemCupom")
                        Dim QuantProduto As Double = Ds1.Tables("tblProdVendido").Rows(Contador)("QuantProduto")
                        Dim DescProduto As String = Ds1.Tables("tblProdVendido").Rows(Contador)("DescProduto")
                        Dim Obs As String = Ds1.Tables("tblProdVendido").Rows(Contador)("Obs").ToString
                        Dim Impresso As String = Ds1.Tables("tblProdVendido").Rows(Contador)("Impresso")
                        Dim ValorUnitario As Double = Ds1.Tables("tblProdVendido").Rows(Contador)("ValorUnitario")
                        Dim ValorTotal As Double = Ds1.Tables("tblProdVendido").Rows(Contador)("ValorTotal")
                        ' Kept as text and parsed with CDate only when unit tickets are printed,
                        ' using the current culture.
                        Dim DataHoraAtualizacao As String = Ds1.Tables("tblProdVendido").Rows(Contador)("DataHoraAtualizacao")

                        ' Value line "quantity / unit / total". It is indented by as many spaces
                        ' as its own length plus one. For example, "2 / 10,00 / 20,00" has 17
                        ' characters and gets 18 spaces before it. The text must be no longer than
                        ' Espaco, or Substring throws and the item is skipped.
                        Dim Valores = (QuantProduto & " / " & ValorUnitario.ToString("N2") & " / " & ValorTotal.ToString("N2")) & ""
                        Dim Espaco = "                                          "
                        Dim TamanhoValores = Valores.Count
                        Dim Recuo = Espaco.Substring(0, TamanhoValores)
                        Dim FormatoValores = Recuo & " " & Valores

                        ' The setting is compared after ToUpper, so "Sim" and "SIM" both enable
                        ' it. The value line is then printed under "obs:" and also appears in unit
                        ' tickets.
                        If My.Settings.Mostrar_ValorProduto_impressao_pedido.ToUpper = "SIM" Then
                            If Obs = "" Then
                                Obs = FormatoValores
                            Else
                                Obs = Obs & vbNewLine & FormatoValores
                            End If
                        End If
                        If VizualizardadosEntraga.DadosLocalEntrega_Venda = "" Then
                        End If

                        Dim DadosCliente = ""

                        ' Uses the table or command and customer name passed by the caller, not
                        ' the NomeClienteMesa read from the group query.
                        DadosCliente = "Cliente: " & MesaComanda_ & " - " & NomeClienteMesa_

                        ' The loop runs from 0 to the setting, so a value of 3 puts 4 line breaks
                        ' at the top of the ticket. Cabecalho is empty at this point, so the
                        ' breaks are the ticket's first lines.
                        If My.Settings.Salto_Cabecalho_Pedidos > 0 Then
                            Dim converte = CInt(My.Settings.Salto_Cabecalho_Pedidos)
                            For c = 0 To converte
                                Cabecalho = vbNewLine & Cabecalho
                            Next
                        End If

                        ' Header lines in order: date and time, sale number, customer, then
                        ' attendant.
                        Cabecalho = Cabecalho & vbNewLine & vbNewLine & "Data: " & dataFixa & "     Hora: " & horaFixa & vbNewLine & "Numero Venda:   " & codigo & vbNewLine & "" & DadosCliente & vbNewLine & "Atendente: " & NomeVendedor_
                        If NomeClienteMesaImpresso = "" Then
                            ' When the sale has an observation, it goes between the attendant line
                            ' and the dashed separator.
                            If ObsVenda_ <> "" Then
                                Cabecalho = Cabecalho & vbNewLine & ObsVenda_ & vbNewLine & "-----------------------------------------"
                            Else
                                Cabecalho = Cabecalho & vbNewLine & "-----------------------------------------"
                            End If
                        Else
                            If ObsVenda_ <> "" Then
                                Cabecalho = Cabecalho & vbNewLine & ObsVenda_ & vbNewLine & NomeClienteMesaImpresso & vbNewLine & "-----------------------------------------"
                            Else
                                Cabecalho = Cabecalho & vbNewLine & NomeClienteMesaImpresso & vbNewLine & "-----------------------------------------"
                            End If
                        End If

                        ' Only the exact texts "SIM" and "S", in any case, count as already
                        ' printed. Any other value, including empty, goes on to build and send the
                        ' ticket.
                        If Impresso.ToUpper = "SIM" Or Impresso.ToUpper = "S" Then
                            j = 0
                        Else
                            j = j + 1
                            ' Four item layouts: with or without observation, and with or without
                            ' the product code. Here the code setting must be exactly "Sim", since
                            ' it is compared without ToUpper. Every layout ends with a separator
                            ' and three lines holding one space.
                            If Obs = "" Then
                                If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                    Cabecalho = Cabecalho & vbNewLine & "Codigo Produto: " & CodigoProduto & vbNewLine & "Quantidade:   " & QuantProduto & vbNewLine & "Produto: " & DescProduto & vbNewLine & "-----------------------------------------" & vbNewLine & " " & vbNewLine & " " & vbNewLine & " "
                                Else
                                    Cabecalho = Cabecalho & vbNewLine & "Produto: " & DescProduto & vbNewLine & "Quantidade:   " & QuantProduto & vbNewLine & "-----------------------------------------" & vbNewLine & " " & vbNewLine & " " & vbNewLine & " "
                                End If
                            Else
                                If My.Settings.Imprimir_Codigo_Produto_Pedido = "Sim" Then
                                    Cabecalho = Cabecalho & vbNewLine & "Codigo Produto: " & CodigoProduto & vbNewLine & "Quantidade:   " & QuantProduto & vbNewLine & "Produto: " & DescProduto & vbNewLine & "obs: " & Obs & vbNewLine & "-----------------------------------------" & vbNewLine & " " & vbNewLine & " " & vbNewLine & " "
                                Else
                                    Cabecalho = Cabecalho & vbNewLine & "Produto: " & DescProduto & vbNewLine & "Quantidade:   " & QuantProduto & vbNewLine & "obs: " & Obs & vbNewLine & "-----------------------------------------" & vbNewLine & " " & vbNewLine & " " & vbNewLine & " "
                                End If

                            End If

                            ' With unit printing on, each unit of quantity gets its own small
                            ' ticket. The count comes from Retornoarmaiorvalor and is raised to at
                            ' least 1. The loop runs CInt(count - 1) + 1 times, for example 3
                            ' tickets for a count of 3.
                            If My.Settings.ImpressaoPedidoUnitario = "Sim" Then
                                Dim QuantidadeCupons As Double = CDbl(Retornoarmaiorvalor(QuantProduto))
                                If QuantidadeCupons < 1 Then QuantidadeCupons = 1
                                For indiceCupom As Integer = 0 To CInt(QuantidadeCupons - 1)
                                    ' The unit ticket shows the time of the item's own last
                                    ' update, not the fixed call time. A value CDate cannot parse
                                    ' throws and skips the rest of the item.
                                    Dim datahistorico As Date = CDate(DataHoraAtualizacao)
                                    Dim CabecalhoUnitario As String = My.Settings.CabecalhoPedidoUnitario & vbNewLine & "    Numero Venda:   " & codigo & " Hora:" & datahistorico.ToString("HH:mm:ss") & vbNewLine & "Atendente: " & NomeVendedor_ & vbNewLine & "    " & MesaComanda_ & " - " & NomeClienteMesa_
                                    Dim desc = " 1 - " & DescProduto
                                    If Obs = "" Then
                                    Else
                                        desc = desc & vbNewLine & "    Obs: " & Obs
                                    End If
                                    Dim DataVenda As String = Now.ToString("dd/MM/yyyy")
                                    ' The validity date is read per ticket from the clock, not
                                    ' from dataFixa.
                                    Dim cupom As String = "    Retirada no balcao" & vbNewLine & "    Valido apenas para o dia " & DataVenda & ""
                                    ' Runs from 0 to the setting, giving one more line break than
                                    ' its value.
                                    For g1 = 0 To CInt(My.Settings.SaltosImpressaoPedidos)
                                        cupom = cupom & vbNewLine
                                    Next

                                    ' In "MESA/DELIVERY/BALCAO" mode, a table or command text of
                                    ' at least 2 characters after leading spaces goes to
                                    ' ReimpressaoPedido, and anything shorter goes only to
                                    ' ImpressaoPedidoNoCaixaUnitario. In every other mode
                                    ' ReimpressaoPedido is always called, and the cashier copy is
                                    ' added only when the mode is "SIM".
                                    If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then
                                        If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                            ReimpressaoPedido(GrupoPrduto, OrdemCupom, codigo, CabecalhoUnitario, desc, cupom)
                                        Else
                                            ImpressaoPedidoNoCaixaUnitario(GrupoPrduto, codigo, CabecalhoUnitario, desc, cupom)
                                        End If
                                    Else
                                        ReimpressaoPedido(GrupoPrduto, OrdemCupom, codigo, CabecalhoUnitario, desc, cupom)
                                        If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                            ImpressaoPedidoNoCaixaUnitario(GrupoPrduto, codigo, CabecalhoUnitario, desc, cupom)
                                        End If
                                    End If
                                Next
                            End If

                            If j > 0 Then
                                If i < 1 Then
                                    If My.Settings.ImpressaoAutomaticaEntregaCozinha = "Sim" Then
                                        i = i + 1
                                    End If
                                End If
                                j = 0

                                ' The file name depends only on the group, so each item of the
                                ' group overwrites it and the file holds just the latest ticket.
                                ' The folder must exist, or the write throws and the item is
                                ' logged and skipped.
                                Dim Impresso1 As New StreamWriter("C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt")
                                Impresso1.WriteLine(Cabecalho)
                                Impresso1.WriteLine("")
                                ' One blank line, then SaltosImpressaoPedidos + 1 more, as paper
                                ' feed at the end of the file.
                                For c = 0 To CInt(My.Settings.SaltosImpressaoPedidos)
                                    Impresso1.WriteLine("")
                                Next
                                Impresso1.Close()
                                ' The cashier copy (ImpressaoPedidoNoCaixa) prints the group's file under C:\Hermes_.
                                File.Copy("C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", "C:\Hermes_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", True)

                                ' With unit printing on, the group file is still written and
                                ' copied, but it is not sent to the group printers; only the unit
                                ' tickets printed above go out.
                                If My.Settings.ImpressaoPedidoUnitario = "Sim" Then
                                Else
                                    Dim ImpGrupo As String = My.Settings.ImpressoraGrupo
                                    ' The printer setting may list several printers separated by
                                    ' "|", and the model setting is split the same way and matched
                                    ' by position. With "P1|P2" and "M1|M2", P1 is used with M1
                                    ' and P2 with M2. A model list shorter than the printer list
                                    ' throws at the missing index, which skips the remaining
                                    ' printers for this item.
                                    Dim ArrayImpressoras() As String = ImpGrupo.Split("|")
                                    Dim Modelo = My.Settings.ModeloImpressoraGrupo
                                    Dim ImpressoraGrup = My.Settings.ImpressoraGrupo
                                    Dim indiceImpressora = 0
                                    For Each c As String In ArrayImpressoras
                                        ImpressoraGrup = c
                                        Modelo = My.Settings.ModeloImpressoraGrupo.Split("|")(indiceImpressora)
                                        indiceImpressora = indiceImpressora + 1
                                        ' Called with the current printer's model before anything
                                        ' is sent to that printer.
                                        SelecionarImpressora(Modelo)
                                        For t = 1 To CInt(My.Settings.TempoEsperaEntreImpressoesPedido)

                                        Next

                                        'Codigo Abaixo eh para imprmir em impressora windows COMANDA INDIVIDUAL
                                        If layoutPorDll = "nao" Then
                                            ' Each layoutPorDll value picks one sending path; a
                                            ' value not matched by any branch sends nothing to
                                            ' this printer. In this "nao" path, copias decides
                                            ' whether a cut follows the copy.
                                            Dim copias = 0
                                            ' In this mode a table order is only copied to the
                                            ' printer. An order without a table goes through
                                            ' ImpressaoPedidoNoCaixa instead and never reaches the
                                            ' group printer.
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then
                                                If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                                    Try
                                                        Dim arquivo As String = "C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt"
                                                        ' The ticket text is copied to the printer name,
                                                        ' which is used as a file path. copias counts whether
                                                        ' the copy succeeded.
                                                        File.Copy(arquivo, ImpressoraGrup)
                                                        copias = copias + 1
                                                    Catch ex As Exception
                                                        FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                                    End Try
                                                Else
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If
                                            Else
                                                ' In the other modes the ticket always goes to the
                                                ' group printer, and a cut follows only a successful
                                                ' copy.
                                                Try
                                                    Dim arquivo As String = "C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt"
                                                    File.Copy(arquivo, ImpressoraGrup)
                                                    copias = copias + 1
                                                Catch ex As Exception
                                                    ' copias is reset on failure, so no cut is sent after a
                                                    ' failed copy.
                                                    copias = 0
                                                    FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                                End Try
                                                If copias > 0 Then
                                                    CorteDeImpressaoGrupo(ImpressoraGrup, Modelo)
                                                End If
                                                ' A cashier copy is added only when the mode is
                                                ' exactly "SIM" after ToUpper.
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If

                                            End If

                                        ElseIf layoutPorDll = "sem" Then
                                            'Codigo ABaixo eh para busca layout padrao de impressão
                                            Try
                                                ' One Try covers this whole path, so a failing copy
                                                ' also skips the cut and the cashier copy, and only
                                                ' one generic message is logged.
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then
                                                    If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                                        File.Copy("C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", ImpressoraGrup)
                                                        CorteDeImpressoes.CorteDeImpressao(ImpressoraGrup)
                                                    Else
                                                        ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                    End If
                                                Else
                                                    File.Copy("C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", ImpressoraGrup)
                                                    CorteDeImpressoes.CorteDeImpressao(ImpressoraGrup)
                                                    If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                        ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                    End If

                                                End If

                                            Catch ex As Exception
                                                FalhasRegistros.RegistrosdeFalhas("Não foi possivel comunicar com a impressora! ")
                                            End Try

                                        ElseIf layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Or layoutPorDll = "MP 20 CI" Or layoutPorDll = "MP 20 MI" Or layoutPorDll = "MP 2000 CI" Or layoutPorDll = "MP 2000 TH" Or layoutPorDll = "MP 2100 TH" Or layoutPorDll = "MP 4000 TH" Then
                                            ' The listed printer models go through iniciarPedido
                                            ' with the printer name and the ticket file path. The
                                            ' routing by mode and by table length is the same as
                                            ' in the other paths.
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then
                                                If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                                    If iniciarPedido(layoutPorDll, ImpressoraGrup, "", "C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", "", "") Then

                                                    End If
                                                Else
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If

                                            Else
                                                If iniciarPedido(layoutPorDll, ImpressoraGrup, "", "C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt", "", "") Then

                                                End If
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If

                                            End If
                                        ElseIf layoutPorDll = "Daruma DR700" Then
                                            ' The Daruma path reads the ticket file and prints the
                                            ' image first. It then sends the text wrapped in the
                                            ' tags chosen by OrientCaixa and TamCaixa, and finally
                                            ' a feed. A return value of 1 from the framework
                                            ' counts as success.
                                            Dim textoArquivo = ""
                                            Dim retorno As Integer = 0
                                            Dim Arquivo As String = "C:\Taltedex_\Impressoes_\ImpressaoGrupo" & GrupoPrduto & ".txt"
                                            If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "MESA/DELIVERY/BALCAO" Then
                                                If MesaComanda_.ToString.TrimStart.Count >= 2 Then
                                                    ' If the file is missing, only the log entry is
                                                    ' written; no image, text or cut is sent.
                                                    If File.Exists(Arquivo) Then
                                                        Dim Leitura As StreamReader
                                                        Leitura = New StreamReader(Arquivo)
                                                        textoArquivo = Leitura.ReadToEnd
                                                        Leitura.Close()
                                                        FormDarumaDR700.imprimir_Imagem()
                                                        Dim textoFormatado As String = ""
                                                        Dim contadorimpressao As Integer = 0

                                                        ' An OrientCaixa value other than the three cases
                                                        ' leaves textoFormatado empty, so only the image and
                                                        ' the feed are sent.
                                                        Select Case My.Settings.OrientCaixa
                                                            Case "Direita"
                                                                textoFormatado = "<ad>" & textoArquivo & "</ad>"
                                                            Case "Esquerda"
                                                                textoFormatado = "<ae>" & textoArquivo & "</ae>"
                                                            Case "Centro"
                                                                textoFormatado = "<ce>" & textoArquivo & "</ce>"
                                                        End Select

                                                        ' TamCaixa wraps whatever OrientCaixa produced. A
                                                        ' value other than "G" or "P" leaves the text as it
                                                        ' is.
                                                        Select Case My.Settings.TamCaixa
                                                            Case "G"
                                                                textoFormatado = "<da>" & textoFormatado & "</da>"
                                                            Case "P"
                                                                textoFormatado = "<n>" & textoFormatado & "</n>"
                                                        End Select

                                                        retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(textoFormatado, "0")
                                                        ' Only a successful text print allows the cut
                                                        ' further down; a failed feed is logged but does not
                                                        ' block the cut.
                                                        If retorno = 1 Then
                                                            contadorimpressao = contadorimpressao + 1
                                                        Else
                                                            FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir.")
                                                        End If

                                                        Dim Salto = ""
                                                        ' The feed tag carries the setting's value as a
                                                        ' number; zero or a negative value sends no feed at
                                                        ' all.
                                                        Dim QuantSaltos As Integer = My.Settings.SaltosImpressaoPedidos
                                                        If QuantSaltos > 0 Then
                                                            Salto = "<sl>" & QuantSaltos & "</sl>"
                                                        End If
                                                        If Salto = "" Then
                                                        Else
                                                            retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(Salto, "0")
                                                            If retorno = 1 Then
                                                            Else
                                                                FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")
                                                            End If
                                                        End If

                                                        If contadorimpressao > 0 Then
                                                            CorteDeImpressaoGrupo(ImpressoraGrup, Modelo)
                                                        End If
                                                    Else
                                                        FalhasRegistros.RegistrosdeFalhas("Pasta não existe!")
                                                    End If
                                                Else
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If

                                            Else
                                                ' Same Daruma sequence without the table check,
                                                ' followed by the cashier copy when the mode is
                                                ' "SIM".
                                                If File.Exists(Arquivo) Then
                                                    Dim Leitura As StreamReader
                                                    Leitura = New StreamReader(Arquivo)
                                                    textoArquivo = Leitura.ReadToEnd
                                                    Leitura.Close()
                                                    FormDarumaDR700.imprimir_Imagem()
                                                    Dim textoFormatado As String = ""
                                                    Dim contadorimpressao As Integer = 0

                                                    Select Case My.Settings.OrientCaixa
                                                        Case "Direita"
                                                            textoFormatado = "<ad>" & textoArquivo & "</ad>"
                                                        Case "Esquerda"
                                                            textoFormatado = "<ae>" & textoArquivo & "</ae>"
                                                        Case "Centro"
                                                            textoFormatado = "<ce>" & textoArquivo & "</ce>"
                                                    End Select

                                                    Select Case My.Settings.TamCaixa
                                                        Case "G"
                                                            textoFormatado = "<da>" & textoFormatado & "</da>"
                                                        Case "P"
                                                            textoFormatado = "<n>" & textoFormatado & "</n>"
                                                    End Select

                                                    retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(textoFormatado, "0")
                                                    If retorno = 1 Then
                                                        contadorimpressao = contadorimpressao + 1
                                                    Else
                                                        FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir.")
                                                    End If

                                                    Dim Salto = ""
                                                    Dim QuantSaltos As Integer = My.Settings.SaltosImpressaoPedidos
                                                    If QuantSaltos > 0 Then
                                                        Salto = "<sl>" & QuantSaltos & "</sl>"
                                                    End If
                                                    If Salto = "" Then
                                                    Else
                                                        retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(Salto, "0")
                                                        If retorno = 1 Then
                                                        Else
                                                            FalhasRegistros.RegistrosdeFalhas("Erro ao saltar impressao.")
                                                        End If
                                                    End If
                                                    If contadorimpressao > 0 Then
                                                        CorteDeImpressaoGrupo(ImpressoraGrup, Modelo)
                                                    End If
                                                Else
                                                    FalhasRegistros.RegistrosdeFalhas("Pasta não existe!")
                                                End If
                                                If My.Settings.Impressao_Pedido_no_Caixa.ToUpper = "SIM" Then
                                                    ImpressaoPedidoNoCaixa(GrupoPrduto, codigo)
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' The item stays marked as printed in the database even when this catch is
                        ' reached, because the update already ran when the batch was loaded.
                        FalhasRegistros.RegistrosdeFalhas("Erro ao imprimir o item do grupo " & GrupoPrduto & ": " & ex.Message)
                    End Try
                    ' Clearing here, after the Try, applies to both success and failure, so one
                    ' item's text never leaks into the next ticket.
                    Cabecalho = ""
                Next
            End If
        Next
        ' Delivery data shared through VizualizardadosEntraga is cleared once all groups are done.
        ' The early False return leaves it unchanged.
        VizualizardadosEntraga.DadosLocalEntrega_Venda = ""
        Return True
    End Function
#End Region


End Module
