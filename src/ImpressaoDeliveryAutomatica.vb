' Builds a plain-text receipt for one sale and sends it to a printer. The text goes to a file
' copied onto a printer path, through raw commands, or through model-specific routines.
' SelecionarImpressaoEntrega picks ImprimirDeliveryFormat or ImprimirDelivery. Both first call
' carregarListaDelivery to write the receipt to a fixed text file; if that returns False,
' carregarListaLocalIgualDelivery overwrites the same file with a counter-sale version. The print
' function then reads the file back, rewrites it with extra trailing line breaks, calls
' selecionarImpressora to set the module-level layoutPorDll, and branches on that value. The
' fields con, Cmd, dr, layoutPorDll and prn are module-level, so every call and both builders
' share them.
Imports System.Data.SqlClient
Imports System.IO
Imports Vip.Printer
Imports System.Drawing.Printing
Imports System.Data.OleDb


Module ImpressaoDeliveryAutomatica

#Region "Propriedades para Impressão"
    Dim logado As Boolean
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim strCmdSalvar As String
    Dim resultado As MsgBoxResult
    Dim lvwwCheia As Integer
    Dim ValorTotal As Double
    Dim strCmdAlterar As String
    ''' <summary>
    ''' Written only by selecionarImpressora and read by both print functions right after it: "sem",
    ''' "nao" or a model name chooses how the file is sent. It starts as Nothing, which matches no
    ''' branch.
    ''' </summary>
    Dim layoutPorDll As String
    Dim UltimaLinhaCodSE As Integer

    ''' <summary>
    ''' Built once, when the module is first used, from the settings values at that moment. The
    ''' product queries build their own connection string on every call instead.
    ''' </summary>
    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco &
                                        "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    ''' <summary>
    ''' Replaced with a new SqlConnection by each builder and closed in that builder's Finally, so
    ''' its value between calls is a closed connection.
    ''' </summary>
    Dim con As New SqlConnection(strCon)
    Dim contadorCodSE As Integer = 0
    Dim inserirNumeroCodSE As Integer
    ''' <summary>
    ''' Raw-print helper used as StartPrint, then PrintCmd, then EndPrint; callers check
    ''' PrinterIsOpen before sending commands.
    ''' </summary>
    Dim prn As New RawPrinterHelper
    ''' <summary>
    ''' Read once from settings. It is the default target when the caller passes an empty or "\\"
    ''' printer, and it is always the target of the raw commands below.
    ''' </summary>
    Dim PrinterName As String = My.Settings.ImpressoraEntregaOpcional


#End Region

#Region "Metodos para gerar comandos de impressão nas impressoras ESC/POS"
    ''' <summary>
    ''' Escape sequences sent to the printer as they are through PrintCmd, after StartPrint has
    ''' opened PrinterName.
    ''' </summary>
    Public Const eClear As String = Chr(27) & "@"

    Public Const eCentre As String = Chr(27) & Chr(97) & Chr(49)
    Public Const eLeft As String = Chr(27) & Chr(97) & Chr(48)
    Public Const eRight As String = Chr(27) & Chr(97) & Chr(50)

    Public Const eDrawer As String = Chr(27) & Chr(64) & Chr(27) & Chr(112) & Chr(0) & Chr(46) & Chr(125)
    Public Const eCut As String = Chr(27) & Chr(105) & vbCrLf

    Public Const eSmlText As String = Chr(27) & Chr(33) & Chr(1)
    Public Const eNmlText As String = Chr(27) & Chr(33) & Chr(0)

    Public Const eInit As String = Chr(27) & Chr(33) & Chr(0) _
                                         & Chr(13) & Chr(27) & Chr(99) & Chr(54) & Chr(1) _
                                         & Chr(13) & Chr(27) & Chr(82) & Chr(51) & vbCrLf

    Public Const eBigCharOn As String = Chr(27) & Chr(33) & Chr(1)
    Public Const eBigCharOff As String = Chr(27) & Chr(33) & Chr(0)

    ''' <summary>
    ''' Opens PrinterName, not the per-call nomeImpressora, so raw commands go to the settings
    ''' printer even when the caller names another one.
    ''' </summary>
    Public Sub StartPrint()
        prn.OpenPrint(PrinterName)
    End Sub
    Public Sub PrintCmd(ByVal Line As String)
        prn.SendStringToPrinter(PrinterName, Line)
    End Sub
    Public Sub EndPrint()
        prn.ClosePrint()
    End Sub
#End Region

    'Selecionar o tipo de impressora para gerar o layout do cupom da maneira correta.
    Function selecionarImpressora(ByVal selecao)
        ' Maps the model string to layoutPorDll and returns True when it knows the model. Three
        ' models share "nao" (file copy plus raw commands), "Padrão" gives "sem" (file copy only),
        ' and the other three keep their own name as the layout.
        If selecao = "Padrão" Then
            layoutPorDll = "sem"
            Return True
        End If
        If selecao = "Perto" Then
            layoutPorDll = "nao"
            Return True
        End If
        If selecao = "Daruma DR700" Then
            layoutPorDll = "Daruma DR700"
            Return True
        End If
        If selecao = "Epson T20" Then
            layoutPorDll = "nao"
            Return True
        End If

        If selecao = "Elgin" Then
            layoutPorDll = "nao"
            Return True
        End If

        If selecao = "Bematech MP-4200" Then
            layoutPorDll = "Bematech MP-4200"
            Return True
        End If
        If selecao = "Bematech MP-2500" Then
            layoutPorDll = "Bematech MP-2500"
            Return True
        End If
        ' An unknown model returns False and leaves layoutPorDll unchanged, so the previous call's
        ' layout (or Nothing on the first call) stays in effect. The callers ignore this return
        ' value.
        Return False
    End Function

    'Sub que realiza a Seleção da Impressão da Entrega Formatado ou não Formatado
    Function SelecionarImpressaoEntrega(ByVal impressora, ByVal NumeroVenda, ByVal TaxaEntrega, ByVal SetorEntrega, ByVal Entregador, ByVal modeloImpressora)
        'Se formatado Imprimir formatado / Se não imprimir padrão.
        If My.Settings.ImpEntregaC_S_Format = "Formatado" Then
            ' Only the exact text "Formatado" selects the formatted path; any other value, empty
            ' included, takes ImprimirDelivery. TaxaEntrega and SetorEntrega are not passed on,
            ' and the function returns True only when the chosen function does.
            If ImprimirDeliveryFormat(impressora, NumeroVenda, Entregador, modeloImpressora) = True Then Return True
        Else
            If ImprimirDelivery(impressora, NumeroVenda, Entregador, modeloImpressora) = True Then Return True
        End If

        Return False
    End Function


#Region "Funçao de Montagem de Lista de Impressão"

    Private Function carregarListaDelivery(ByVal codigoVenda)
        ' The StreamWriter replaces the file's contents on each call. It is opened before the Try,
        ' so an exception here goes to the caller. When no row matches, the file keeps only these
        ' two heading lines and the caller's fallback overwrites it.
        Dim arquivo As New System.IO.StreamWriter("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
        Dim texto = "Entrega"
        arquivo.WriteLine("             " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(texto) + "            ")
        arquivo.WriteLine("-----------------------------------------")
        Try
            'Realiza a consulta SQL e armazena na variável StrSql
            Dim strSql As String = "
declare @CodigoVenda as nvarchar(max) = @pCodigoVenda;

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

            'Instancia uma conexão ao banco de dados via algumas configurações armazenadas no objeto My.Settings que armazena 
            'como exemplo meu nome de usuário para consultas no SQL
            con = New SqlConnection(strCon)
            'Cria um objeto Comando com o Comando SQL e mais a Conexão com o banco de dados
            Cmd = New SqlCommand(strSql, con)
            ' The query copies the parameter into @CodigoVenda so the outer filter and the SUM
            ' subquery use one value. Rows are returned only when the sale joins to a client and
            ' MesaComanda starts with "Delivery - ". The SUM covers all product lines in the three
            ' listed situations, whatever their product type.
            Cmd.Parameters.AddWithValue("@pCodigoVenda", Convert.ToString(codigoVenda))
            Try
                'Abre a Conexão
                con.Open()
                'Instancia o DataReader que irá ler as informações
                dr = Cmd.ExecuteReader()
            Catch ex As Exception
                ' A failed open or query returns False. The Finally below still closes the file
                ' and con, because a Return inside Try runs it.
                Return False
            End Try
            ' Only the first row is read. With no row the If is skipped and the function ends with
            ' False.
            If dr.Read = True Then
                Dim CodigoVendaCupom As String = dr("CodigoVenda").ToString
                Dim DataVenda As Date = Now
                Try
                    ' The date and time columns are parsed separately from their string form. Any
                    ' value CDate rejects prints the current date or time instead of failing the
                    ' receipt.
                    DataVenda = CDate(dr("DataVenda").ToString)
                Catch ex As Exception
                    DataVenda = Now
                End Try
                Dim strData As String = DataVenda.ToString("dd/MM/yyyy")
                Dim HoraVenda As Date = Now
                Try
                    HoraVenda = CDate(dr("HoraVenda").ToString)
                Catch ex As Exception
                    HoraVenda = Now
                End Try
                Dim strHora As String = HoraVenda.ToString("HH:mm:ss")
                Dim NomeCliente As String = dr("NomeCliente").ToString
                Dim EnderecoEntreg As String = dr("EnderecoEntreg").ToString
                Dim AtendDelivery As String = dr("AtendDelivery").ToString
                Dim Entregador As String = dr("Entregador").ToString
                Dim NumeroCliente As String = dr("NumeroCliente").ToString
                Dim BairroCliente As String = dr("BairroCliente").ToString
                Dim CidadeCliente As String = dr("CidadeCliente").ToString
                Dim EstadoCliente As String = dr("EstadoCliente").ToString
                Dim ObsCliente As String = dr("ObsCliente").ToString
                Dim TelefoneCliente As String = dr("TelefoneCliente").ToString
                Dim CelularCliente As String = dr("CelularCliente").ToString
                ' The string is converted to Double with the current culture. The isnull in the
                ' query keeps the fee and discount at 0 rather than empty.
                Dim TaxaEntrega As Double = dr("TaxaEntrega").ToString
                Dim ValorDesconto As Double = dr("ValorDesconto").ToString
                ' When the sale has no product lines in those situations, SUM returns NULL,
                ' ToString gives "", and the conversion to Double throws. The outer Catch then
                ' ends the receipt with False.
                Dim ValorTotalCupom As Double = dr("ValorTotalCupom").ToString
                Dim obsVenda As String = dr("obsVenda").ToString
                Dim Cabeçalho As String = ""
                If My.Settings.Usar_Cabecalho_Delivery.ToUpper = "SIM" Then Cabeçalho = My.Settings.Cabecalho_Sistema + vbCrLf + "------------------------------------------" + vbCrLf Else Cabeçalho = ""
                'Calcula o valor total dos produtos sem a Taxa de Entrega. Pois será impresso separado no final do cupom.
                Dim ValorProdutos As Double = ValorTotalCupom - TaxaEntrega
                ' With products summing to 50.00, a fee of 5.00 and a discount of 3.00, Total
                ' produtos shows 45.00 and Valor de venda shows 47.00. The fee is taken off the
                ' first total only.
                Dim ValorVenda As Double = ValorTotalCupom - ValorDesconto

                arquivo.Write(Cabeçalho)
                arquivo.WriteLine("Codigo da Venda: " + CodigoVendaCupom)
                ' "Data: " is right-aligned in 7 characters, the 10-character date fills its
                ' field, "Hora: " gets four leading spaces, and the 8-character time overruns its
                ' 5-wide field and prints in full.
                arquivo.WriteLine("{0,07} {1,-10} {2,10} {3,-05}", "Data: ", strData, "Hora: ", strHora)
                arquivo.WriteLine("Cliente: " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(NomeCliente))
                arquivo.WriteLine("Endereço:   " + EnderecoEntreg)

                arquivo.WriteLine("Numero: " + NumeroCliente + "  Bairro: " + BairroCliente)
                arquivo.WriteLine("Cidade: " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(CidadeCliente) + "  Estado: " + EstadoCliente)
                arquivo.WriteLine("Referencia: " + ObsCliente)
                arquivo.WriteLine("Telefone: " + TelefoneCliente + "  Celular: " + CelularCliente)
                arquivo.WriteLine("Atendente:  " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(AtendDelivery))
                arquivo.WriteLine("------------------------------------------")
                'Consulta SQL para os dados do produto, 

                Dim conn As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco &
                        "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
                ' Uses a second connection, opened only for Fill and closed in the inner Finally,
                ' while con and dr stay open until the outer Finally. DISTINCT includes a.cod, so
                ' repeated lines of one product stay separate, and the TipoProduto filter can
                ' leave out lines that the header SUM counted.
                Dim strSqlProdPedido As String
                strSqlProdPedido = "SELECT DISTINCT a.cod,a.CodigoProduto, a.QuantProduto, a.DescProduto, a.ValorUnitario,
        a.Valortotal , a.obs FROM tblProdVendido  (NOLOCK) a, tblProduto (NOLOCK) b 
                WHERE  CodigoVenda=@CodigoVenda
                and a.Situacao in ('Finalizado','Gravado','IncluidoCupom')and
                a.CodigoProduto = b.Cod and 
                b.TipoProduto in ('Revenda','Produzido','Adicionais','Opcionais')"

                Dim cmdProdutos As New SqlCommand(strSqlProdPedido)
                cmdProdutos.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(codigoVenda))

                cmdProdutos.Connection = conn

                'Declara o objeto ds do tipo DataSet
                Dim ds As New DataSet
                'Declara o objeto da Classe SqlDataAdapter para consultar a tabela de produtos vendidos.
                Dim da As New SqlDataAdapter

                ' On failure a message box appears and the code goes on. If the table was never
                ' created, ds.Tables("tblProdVendido") is Nothing, the loop throws, and the outer
                ' Catch returns False.
                Try
                    'Abre a conexão
                    conn.Open()

                    'Definindo o comando de seleção da da classe SqlDataAdapter
                    da.SelectCommand = cmdProdutos

                    'Preenche o dataset com o resultado da consulta retornada da tabela de produtos vendidos.
                    da.Fill(ds, "tblProdVendido")

                Catch ex As Exception
                    'Retorna a mensagem de erro.
                    MessageBox.Show("Erro", "", MessageBoxButtons.OK)
                Finally
                    'Fecha a Conexão com o banco de dados.
                    conn.Close()
                End Try
                arquivo.WriteLine("Cod |Descricao |Quant | VlorUnit| VlorTot")
                arquivo.WriteLine("------------------------------------------")
                Dim contaritem As Integer = 0
                ' A NULL in any of these columns but Obs fails the conversion to String or Double.
                ' The exception ends the whole receipt with False.
                For k = 0 To ds.Tables("tblProdVendido").Rows.Count - 1
                    contaritem = contaritem + 1
                    Dim codigoProduto As String = ds.Tables("tblProdVendido").Rows(k).Item("CodigoProduto")
                    Dim quant As Double = ds.Tables("tblProdVendido").Rows(k).Item("QuantProduto")
                    Dim descricao As String = ds.Tables("tblProdVendido").Rows(k).Item("DescProduto")
                    Dim vlrUnit As String = ds.Tables("tblProdVendido").Rows(k).Item("ValorUnitario")
                    Dim vlrTotal As String = ds.Tables("tblProdVendido").Rows(k).Item("Valortotal")
                    Dim obs As String = ds.Tables("tblProdVendido").Rows(k).Item("Obs").ToString
                    ' Quantity is a Double, so 2 prints as "2". The two values are the database
                    ' values converted implicitly to String.
                    Dim quantValores As String = quant & " / " & vlrUnit & " / " & vlrTotal & ""
                    Dim EspacoD As String = "                                          "
                    ' EspacoD has 42 spaces. A quantValores longer than 42 characters makes Substring
                    ' throw, and the receipt returns False.
                    Dim subString As String = EspacoD.Substring(0, Linq.Enumerable.Count(quantValores))
                    ' The padding is as many spaces as the text has characters, plus one. "2 /
                    ' 7.50 / 15.00" has 16 characters, so the line becomes 17 spaces and the text,
                    ' 33 characters in all.
                    Dim QuantVlrUnit As String = subString + " " + quantValores
                    Dim pulo As String = ""
                    ' This is a nested single-line If, where the first Else belongs to the inner
                    ' If. With the setting "SIM" (any case), the first item is preceded by two
                    ' line breaks and each later item by a short dashed line between breaks. With
                    ' any other value nothing is added.
                    If My.Settings.LinhaPontilhadaEntreProdutospedido.ToUpper = "SIM" Then If contaritem > 1 Then pulo = vbCrLf + "------------------------------" + vbCrLf Else pulo = vbCrLf + vbCrLf Else pulo = ""
                    arquivo.Write(pulo)

                    ' This comparison is case-sensitive ("Sim"). With any other value only
                    ' quantity and total are printed, padded the same way.
                    If My.Settings.Imprimir_Valor_Unit_Entrega = "Sim" Then
                        'Imprime Valor Unitario, nome do produto, Quantidade e Total por item.
                        arquivo.WriteLine(contaritem & " - " & codigoProduto & " / " & Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(descricao))
                        ' The observation is written as stored, without the accent removal that
                        ' the counter-sale version applies.
                        arquivo.WriteLine(" - " & obs)
                        arquivo.WriteLine(QuantVlrUnit)
                    Else
                        Dim quantTotal As String = quant & " / " & vlrTotal
                        arquivo.WriteLine(contaritem & " - " & codigoProduto & " / " & Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(descricao))
                        arquivo.WriteLine(" - " & obs)
                        arquivo.WriteLine(EspacoD.Substring(0, Linq.Enumerable.Count(quantTotal)) + " " + quantTotal)
                    End If

                    arquivo.WriteLine("------------------------------------------")
                Next

                'Imprime o Valor dos Produtos sem a Taxa de Entrega 
                arquivo.WriteLine("Total produtos:            " + ValorProdutos.ToString("C2"))
                ' "C2" uses the current culture's currency symbol with two decimals.
                arquivo.WriteLine("Valor  Entrega:            " + TaxaEntrega.ToString("C2"))
                arquivo.WriteLine("Total desconto:            " + ValorDesconto.ToString("C2"))
                arquivo.WriteLine("------------------------------------------")
                arquivo.WriteLine("Valor de venda:            " + ValorVenda.ToString("C2"))
                arquivo.WriteLine("Troco ou Cartao:  " + obsVenda)

                ' The Finally runs before this value is returned, so the file is complete and
                ' closed when the caller reads it.
                Return True
            End If
        Catch ex As Exception
        Finally
            ' Any exception in the body is swallowed by the empty Catch above. The file is still
            ' closed, holding whatever was written before the failure, and the function returns
            ' False.
            arquivo.Close()
            con.Close()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Writes the same layout under a counter-sale title into the same file. The query has no
    ''' client join and no MesaComanda filter, so any existing sale code produces a row. The
    ''' table/tab column and the name-on-tab column are aliased to the client name and address
    ''' names, so the reading code matches carregarListaDelivery.
    ''' </summary>
    Private Function carregarListaLocalIgualDelivery(ByVal codigoVenda)

        Dim arquivo As New System.IO.StreamWriter("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
        Dim texto = "Venda Balcao"
        arquivo.WriteLine("             " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(texto) + "            ")
        arquivo.WriteLine("-----------------------------------------")
        Try
            'Realiza a consulta SQL e armazena na variável StrSql
            Dim strSql As String = "
declare @CodigoVenda as nvarchar(max) = @pCodigoVenda;

SELECT a.CodigoVenda,a.DataVenda,a.HoraVenda,isnull(a.AtendDelivery,'') as AtendDelivery,isnull(a.Entregador,'') as Entregador,
isnull(a.SetorEntrega,'') as SetorEntrega,isnull(a.TaxaEntrega,0) as TaxaEntrega,
isnull(a.ValorDesconto,0) as ValorDesconto,
(select SUM(c.ValorTotal) from tblProdVendido c 
where c.CodigoVenda = @CodigoVenda and Situacao in ('Gravado','IncluidoCupom','Finalizado')) as ValorTotalCupom
,(a.mesacomanda) as NomeCliente, a.NomeClienteMesa as EnderecoEntreg
 ,'' as NumeroCliente, '' as BairroCliente,
                               '' as CidadeCliente, '' as EstadoCliente, '' as ObsCliente, '' as TelefoneCliente, '' as CelularCliente,
                               isnull(a.ObsVenda,'') as ObsVenda
                               FROM tblCupomVenda (NOLOCK)  a where CodigoVenda = @CodigoVenda "

            'Instancia uma conexão ao banco de dados via algumas configurações armazenadas no objeto My.Settings que armazena como exemplo meu nome de usuário para consultas no SQL
            con = New SqlConnection(strCon)
            'Cria um objeto Comando com o Comando SQL e mais a Conexão com o banco de dados
            Cmd = New SqlCommand(strSql, con)
            Cmd.Parameters.AddWithValue("@pCodigoVenda", Convert.ToString(codigoVenda))
            Try
                'Abre a Conexão
                con.Open()
                'Instancia o DataReader que irá ler as informações
                dr = Cmd.ExecuteReader()
            Catch ex As Exception
                Return False
            End Try
            If dr.Read = True Then
                Dim CodigoVendaCupom As String = dr("CodigoVenda").ToString
                Dim DataVenda As Date = Now
                Try
                    DataVenda = CDate(dr("DataVenda").ToString)
                Catch ex As Exception
                    DataVenda = Now
                End Try
                Dim strData As String = DataVenda.ToString("dd/MM/yyyy")
                Dim HoraVenda As Date = Now
                Try
                    HoraVenda = CDate(dr("HoraVenda").ToString)
                Catch ex As Exception
                    HoraVenda = Now
                End Try
                Dim strHora As String = HoraVenda.ToString("HH:mm:ss")
                Dim NomeCliente As String = dr("NomeCliente").ToString
                Dim EnderecoEntreg As String = dr("EnderecoEntreg").ToString
                Dim AtendDelivery As String = dr("AtendDelivery").ToString
                Dim Entregador As String = dr("Entregador").ToString
                Dim NumeroCliente As String = dr("NumeroCliente").ToString
                Dim BairroCliente As String = dr("BairroCliente").ToString
                Dim CidadeCliente As String = dr("CidadeCliente").ToString
                Dim EstadoCliente As String = dr("EstadoCliente").ToString
                Dim ObsCliente As String = dr("ObsCliente").ToString
                Dim TelefoneCliente As String = dr("TelefoneCliente").ToString
                Dim CelularCliente As String = dr("CelularCliente").ToString
                Dim TaxaEntrega As Double = dr("TaxaEntrega").ToString
                Dim ValorDesconto As Double = dr("ValorDesconto").ToString
                Dim ValorTotalCupom As Double = dr("ValorTotalCupom").ToString
                Dim obsVenda As String = dr("obsVenda").ToString
                Dim ValorProdutos As Double = ValorTotalCupom - TaxaEntrega
                Dim ValorVenda As Double = ValorTotalCupom - ValorDesconto

                ' Unlike the delivery version, no configured header block and no address or phone
                ' lines are written.
                arquivo.WriteLine("Codigo da Venda: " + CodigoVendaCupom)
                arquivo.WriteLine("{0,07} {1,-10} {2,10} {3,-05}", "Data: ", strData, "Hora: ", strHora)

                ' Linq.Enumerable.Count over a String counts its characters, so each of these
                ' lines is printed only when its value is not empty; a NULL column becomes ""
                ' through ToString and is skipped.
                If Linq.Enumerable.Count(NomeCliente) > 0 Then arquivo.WriteLine("Mesa ou Comanda: " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(NomeCliente))
                If Linq.Enumerable.Count(EnderecoEntreg) > 0 Then arquivo.WriteLine("Nome Sobre Comanda:   " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(EnderecoEntreg))
                If Linq.Enumerable.Count(AtendDelivery) > 0 Then arquivo.WriteLine("Atendente:  " + Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(AtendDelivery))
                arquivo.WriteLine("------------------------------------------")
                'Consulta SQL para os dados do produto, 

                Dim conn As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco &
                        "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
                Dim strSqlProdPedido As String
                strSqlProdPedido = "SELECT DISTINCT a.cod,a.CodigoProduto, a.QuantProduto, a.DescProduto, a.ValorUnitario,
        a.Valortotal , a.obs FROM tblProdVendido  (NOLOCK) a, tblProduto (NOLOCK) b 
                WHERE  CodigoVenda=@CodigoVenda
                and a.Situacao in ('Finalizado','Gravado','IncluidoCupom')and
                a.CodigoProduto = b.Cod and 
                b.TipoProduto in ('Revenda','Produzido','Adicionais','Opcionais')"

                Dim cmdProdutos As New SqlCommand(strSqlProdPedido)
                cmdProdutos.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(codigoVenda))

                cmdProdutos.Connection = conn

                'Declara o objeto ds do tipo DataSet
                Dim ds As New DataSet
                'Declara o objeto da Classe SqlDataAdapter para consultar a tabela de produtos vendidos.
                Dim da As New SqlDataAdapter

                Try
                    'Abre a conexão
                    conn.Open()

                    'Definindo o comando de seleção da da classe SqlDataAdapter
                    da.SelectCommand = cmdProdutos

                    'Preenche o dataset com o resultado da consulta retornada da tabela de produtos vendidos.
                    da.Fill(ds, "tblProdVendido")

                Catch ex As Exception
                    'Retorna a mensagem de erro.
                    MessageBox.Show("Erro", "", MessageBoxButtons.OK)
                Finally
                    'Fecha a Conexão com o banco de dados.
                    conn.Close()
                End Try

                arquivo.WriteLine("Cod |Descricao |Quant | VlorUnit| VlorTot")
                arquivo.WriteLine("------------------------------------------")
                Dim contaritem As Integer = 0
                ' Items are read, padded and separated exactly as in carregarListaDelivery.
                For k = 0 To ds.Tables("tblProdVendido").Rows.Count - 1
                    contaritem = contaritem + 1
                    Dim codigoProduto As String = ds.Tables("tblProdVendido").Rows(k).Item("CodigoProduto")
                    Dim quant As Double = ds.Tables("tblProdVendido").Rows(k).Item("QuantProduto")
                    Dim descricao As String = ds.Tables("tblProdVendido").Rows(k).Item("DescProduto")
                    Dim vlrUnit As String = ds.Tables("tblProdVendido").Rows(k).Item("ValorUnitario")
                    Dim vlrTotal As String = ds.Tables("tblProdVendido").Rows(k).Item("Valortotal")
                    Dim obs As String = ds.Tables("tblProdVendido").Rows(k).Item("Obs").ToString

                    Dim quantValores As String = quant & " / " & vlrUnit & " / " & vlrTotal & ""
                    Dim EspacoD As String = "                                          "
                    Dim subString As String = EspacoD.Substring(0, Linq.Enumerable.Count(quantValores))
                    Dim QuantVlrUnit As String = subString + " " + quantValores
                    Dim pulo As String = ""
                    If My.Settings.LinhaPontilhadaEntreProdutospedido.ToUpper = "SIM" Then If contaritem > 1 Then pulo = vbCrLf + "------------------------------" + vbCrLf Else pulo = vbCrLf + vbCrLf Else pulo = ""
                    arquivo.Write(pulo)
                    If My.Settings.Imprimir_Valor_Unit_Entrega = "Sim" Then
                        'Imprime Valor Unitario, nome do produto, Quantidade e Total por item.
                        arquivo.WriteLine(contaritem & " - " & codigoProduto & " / " & Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(descricao))
                        arquivo.WriteLine(" - " & obs)
                        arquivo.WriteLine(QuantVlrUnit)
                    Else
                        Dim quantTotal As String = quant & " / " & vlrTotal
                        arquivo.WriteLine(contaritem & " - " & codigoProduto & " / " & Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(descricao))
                        ' Here the observation goes through accent removal, unlike the delivery
                        ' version.
                        arquivo.WriteLine(" - " & Editar_Texto.ObterStringSemAcentosECaracteresEspeciais(obs))
                        arquivo.WriteLine(EspacoD.Substring(0, Linq.Enumerable.Count(quantTotal)) + " " + quantTotal)
                    End If

                    arquivo.WriteLine("------------------------------------------")
                Next

                'Imprime o Valor dos Produtos sem a Taxa de Entrega 
                arquivo.WriteLine("Total produtos:            " + ValorProdutos.ToString("C2"))
                arquivo.WriteLine("Valor  Entrega:            " + TaxaEntrega.ToString("C2"))
                arquivo.WriteLine("Total desconto:            " + ValorDesconto.ToString("C2"))
                arquivo.WriteLine("------------------------------------------")
                arquivo.WriteLine("Valor de venda:            " + ValorVenda.ToString("C2"))
                arquivo.WriteLine("Troco ou Cartao:  " + obsVenda)

                Return True
            End If
        Catch ex As Exception
        Finally
            arquivo.Close()
            con.Close()
        End Try
        Return False
    End Function
#End Region

#Region "Fuções Para Imprimir"

    'Impressão de Delivery sem linhas pontilhadas e sem nomes como comandas
    Private Function ImprimirDelivery(ByVal Impressora, ByVal NumeroVenda, ByVal entregador_Delivery, ByVal ModeloImpressora) As Boolean
        ' Builds the file with the delivery builder, falling back to the counter-sale builder,
        ' then prints it once per configured copy. Each pass rereads and rewrites the file and
        ' sends it along the layoutPorDll path. Returns True after all copies, and False when
        ' neither builder succeeded or on the first failing copy.
        Dim pedido As String
        Dim StartPos As Integer
        Try
            Dim QuantVias As Integer = 0
            'COMANDO PARAR VERIFICAR ONDE COLOCAR AS DESCRIÇÕES
            If carregarListaDelivery(NumeroVenda) Then
                QuantVias = QuantVias + 1
            End If
            If QuantVias = 0 Then
                If carregarListaLocalIgualDelivery(NumeroVenda) Then
                    QuantVias = QuantVias + 1
                End If
            End If
            If QuantVias > 0 Then
                ' A setting of zero or less runs no pass and still returns True.
                Dim contVias As Integer = My.Settings.Vias_Impressao_Delivery
                For i As Integer = 1 To contVias
                    Try
                        'Realiza Seleção da Impressora.
                        Dim nomeImpressora As String = PrinterName
                        ' Impressora is untyped, and in VB Nothing = "" is True, so Nothing, ""
                        ' and "\\" all keep PrinterName. The empty Then branch leaves it
                        ' unchanged.
                        If Impressora = "" Or Impressora = "\\" Then Else nomeImpressora = Impressora

                        'carrega variavel pedido
                        Dim pedidoNaImpressora As String = ""
                        Dim sr As StreamReader
                        Dim line As String
                        Dim sw As StreamWriter
                        Try
                            If File.Exists("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt") Then
                                sr = New StreamReader("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
                                line = sr.ReadLine()
                                Dim result As String = ""
                                result = My.Computer.FileSystem.ReadAllText("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
                                ' PausarConta is fixed to "Nao", so Case Else runs and the whole
                                ' file text from ReadAllText is used. sr is only opened and
                                ' closed.
                                Dim PausarConta As String = "Nao" 'seleção para pausar impressao do cupom
                                Select Case PausarConta
                                    Case "sim"
                                        Select Case "sim"
                                            Case "sim"
                                                Do While sr.EndOfStream = False
                                                    If pedidoNaImpressora = "" Then
                                                        If line <> "" Or line.Replace(" ", "") <> "-" Then
                                                            pedidoNaImpressora = line
                                                        End If
                                                    Else
                                                        If line <> "" Or line.Replace(" ", "") <> "-" Then
                                                            pedidoNaImpressora += vbCrLf + line
                                                        End If
                                                    End If
                                                    line = sr.ReadLine()
                                                Loop
                                            Case Else
                                                Do Until line = Nothing
                                                    If pedidoNaImpressora = "" Then
                                                        pedidoNaImpressora = line
                                                    Else
                                                        pedidoNaImpressora += vbCrLf + line
                                                    End If
                                                    line = sr.ReadLine()
                                                Loop
                                        End Select
                                    Case Else
                                        pedidoNaImpressora = result
                                End Select
                                sr.Close()
                            End If
                        Catch ex As Exception

                        End Try

                        pedido = pedidoNaImpressora

                        ' The text read back already ends in a line break, so WriteLine adds one
                        ' blank line on every pass, and the line below adds another when
                        ' SaltosImpressaoPedidos is positive. With two copies and a positive
                        ' setting, the second copy ends with four more blank lines than the
                        ' builder wrote. If the read failed, the file is rewritten empty.
                        sw = New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
                        If pedido <> "" Then sw.WriteLine(pedido)

                        ' Here only whether the value is positive matters, except in the
                        ' FormDarumaDR700 path, which sends the number itself.
                        StartPos = My.Settings.SaltosImpressaoPedidos
                        If StartPos > 0 Then sw.WriteLine("") ' Adicionei para preencher com Vbenter para que o JET CUPOM pule dinas o suficiente para o escaneamento do codigo de barras do pedido. Nao aceita o comando vbline
                        sw.Close()

                        'Seleção do Tipo de Impressora
                        selecionarImpressora(ModeloImpressora)
                        If layoutPorDll = "nao" Then
                            Try
                                ' The file is copied onto nomeImpressora, which must be a
                                ' destination File.Copy accepts. The raw commands that follow go
                                ' to PrinterName, and their errors are ignored. A failing copy or
                                ' cut returns False and skips any remaining copies.
                                File.Copy("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", nomeImpressora)
                                Try
                                    StartPrint()
                                    If prn.PrinterIsOpen Then
                                        PrintCmd(eCentre & eClear)
                                        EndPrint()
                                    End If
                                Catch ex As Exception
                                End Try
                                CorteDeImpressoes.CorteDeImpressaoEntrega(ModeloImpressora, nomeImpressora)

                            Catch erro As Exception
                                Return False
                            End Try

                        End If
                        ' Same as the "nao" path without the raw commands.
                        If layoutPorDll = "sem" Then
                            Try
                                File.Copy("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", nomeImpressora)
                                CorteDeImpressoes.CorteDeImpressaoEntrega(ModeloImpressora, nomeImpressora)

                            Catch erro As Exception
                                Return False
                            End Try

                        End If

                        '''' Impressão Nas Impressoras : Bematech
                        If layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Then
                            'Envia os comandos para Imprimir.
                            If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll, nomeImpressora, "", "C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", "", "") Then

                            Else
                                ' A False from iniciarPedido, which receives the file path rather
                                ' than its text, ends all remaining copies.
                                Return False
                            End If

                        End If

                        '''' Impressão Nas Impressoras da Daruma 
                        If layoutPorDll = "Daruma DR700" Then
                            ' Prints the image first, then the file text wrapped in tags, then an
                            ' optional second call. Return codes in retorno are not checked, so
                            ' this path never fails a copy on its own.
                            Dim filecontent As String = ""
                            Dim FileStr As String = "C:\Hermes_\Impressoes_\ImpressaoDelivery.txt"
                            If File.Exists(FileStr) Then
                                Dim reader1 As New StreamReader(FileStr)
                                filecontent = reader1.ReadToEnd
                                reader1.Close()
                                FormDarumaDR700.imprimir_Imagem()
                                '' Funcao para Colocar Texto Nas Impressoras Daruma Modelo DR700 ======
                                Dim strensagem As String = ""
                                Dim retorno As Integer = 0

                                '<ce> --> Centralizar, <n> --> colocar tamnho normal, (<da> + <n> --> tamanho Fino(Largura menor e comprimento maior) )
                                'letra para dividir a mensagem

                                Select Case My.Settings.OrientCaixa
                                    ' When OrientCaixa has none of these three values, strensagem
                                    ' stays empty and the file text is not sent; TamCaixa can
                                    ' still wrap the empty string.
                                    Case "Direita" : strensagem = "<ad>" + filecontent + "</ad>"
                                    Case "Esquerda" : strensagem = "<ae>" + filecontent + "</ae>"
                                    Case "Centro" : strensagem = "<ce>" + filecontent + "</ce>"
                                End Select

                                Select Case My.Settings.TamCaixa
                                    Case "G" : strensagem = "<da>" + strensagem + "</da>"
                                    Case "P" : strensagem = "<n>" + strensagem + "</n>"
                                End Select

                                retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(strensagem, "0")

                                Dim EndlinhaRodape As String = ""
                                ' With SaltosImpressaoPedidos = 3 the second call sends
                                ' "<sl>3</sl>".
                                If StartPos > 0 Then EndlinhaRodape = "<sl>" & StartPos & "</sl>"
                                If EndlinhaRodape <> "" Then
                                    retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(EndlinhaRodape, "0")
                                End If
                            End If


                        End If

                    Catch ex As Exception
                        ' Any exception in a pass returns False at once, even when earlier copies
                        ' printed.
                        Return False
                    End Try
                Next
                ' Returned only after the loop has completed every configured copy.
                Return True
            End If

        Catch ex As Exception
        End Try
        ' Reached when neither builder produced a row or when the outer Catch swallowed an
        ' exception.
        Return False
    End Function
    'Impressão de Delivery em Formato Pre-definido sem linhas pontilhadas e sem nomes como comandas
    Private Function ImprimirDeliveryFormat(ByVal Impressora, ByVal NumeroVenda, ByVal entregador_Delivery, ByVal ModeloImpressora) As Boolean
        ' Prints a single copy. A raw alignment and size command goes out before the file is
        ' reread, and the function returns from whichever layout branch completes. A swallowed
        ' failure in the "nao" or "sem" branch matches no later branch and ends with False.
        Dim pedido As String


        ' The builders are not inside a Try here, so an exception from opening the file goes to
        ' the caller of SelecionarImpressaoEntrega.
        Dim QuantVias As Integer = 0
        'COMANDO PARAR VERIFICAR ONDE COLOCAR AS DESCRIÇÕES
        If carregarListaDelivery(NumeroVenda) Then
            QuantVias = QuantVias + 1
        End If
        If QuantVias = 0 Then
            If carregarListaLocalIgualDelivery(NumeroVenda) Then
                QuantVias = QuantVias + 1
            End If
        End If
        If QuantVias > 0 Then
            'Realiza Seleção da Impressora.
            Dim nomeImpressora As String = PrinterName
            If Impressora = "" Or Impressora = "\\" Then Else nomeImpressora = Impressora

            Dim alinha As String = "Direita" 'Seleção para alinhar impressao do cupom
            Dim TamanhoLetra As String = My.Settings.TamanhoEntrega
            'Enviar Comando de Alinhamento do cupom
            selecionarImpressora(ModeloImpressora)
            If layoutPorDll = "nao" Then
                ' Both choices are fixed literals, so this branch always sends eNmlText followed
                ' by eRight.
                Dim alinhamento As String = "Direita"
                Dim comandoAlinhamento As String = 0
                If alinhamento = "Direita" Then comandoAlinhamento = eRight
                If alinhamento = "Esquerda" Then comandoAlinhamento = eLeft
                If alinhamento = "Centro" Then comandoAlinhamento = eCentre
                Dim tamanhoFonte As String = "G"
                Dim comandoTamanho As String = 0
                If tamanhoFonte = "G" Then comandoTamanho = eNmlText
                If tamanhoFonte = "P" Then comandoTamanho = eSmlText
                ' This command goes to PrinterName before the file is copied; eCentre & eClear
                ' follows after the copy below.
                StartPrint()
                PrintCmd(comandoTamanho & comandoAlinhamento)
                EndPrint()
            End If

            'carrega variavel pedido
            Dim pedidoNaImpressora As String = ""
            Dim sr As StreamReader
            Dim line As String
            Dim sw As StreamWriter
            Try
                If File.Exists("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt") Then
                    sr = New StreamReader("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
                    line = sr.ReadLine()
                    Dim result As String = ""
                    result = My.Computer.FileSystem.ReadAllText("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
                    Dim PausarConta As String = "Nao" 'seleção para pausar impressao do cupom
                    Select Case PausarConta
                        Case "sim"
                            Select Case "sim"
                                Case "sim"
                                    Do While sr.EndOfStream = False
                                        If pedidoNaImpressora = "" Then
                                            If line <> "" Or line.Replace(" ", "") <> "-" Then
                                                pedidoNaImpressora = line
                                            End If
                                        Else
                                            If line <> "" Or line.Replace(" ", "") <> "-" Then
                                                pedidoNaImpressora += vbCrLf + line
                                            End If
                                        End If
                                        line = sr.ReadLine()
                                    Loop
                                Case Else
                                    Do Until line = Nothing
                                        If pedidoNaImpressora = "" Then
                                            pedidoNaImpressora = line
                                        Else
                                            pedidoNaImpressora += vbCrLf + line
                                        End If
                                        line = sr.ReadLine()
                                    Loop
                            End Select
                        Case Else
                            pedidoNaImpressora = result
                    End Select
                    sr.Close()
                End If
            Catch ex As Exception

            End Try

            ' The read works as in ImprimirDelivery: the whole text is used, or an empty string
            ' when the read failed.
            pedido = pedidoNaImpressora

            sw = New StreamWriter("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt")
            If pedido <> "" Then sw.WriteLine(pedido)

            Dim StartPos As Integer = My.Settings.SaltosImpressaoPedidos
            ' With one pass, the file ends with one blank line from WriteLine plus one more when
            ' SaltosImpressaoPedidos is positive.
            If StartPos > 0 Then sw.Write(vbCrLf) ' Adicionei para preencher com Vbenter para que o JET CUPOM pule dinas o suficiente para o escaneamento do codigo de barras do pedido. Nao aceita o comando vbline
            sw.Close()

            'Seleção do Tipo de Impressora
            selecionarImpressora(ModeloImpressora)
            If layoutPorDll = "nao" Then
                Try
                    ' An exception anywhere from the copy to the cut skips the Return True. The
                    ' empty Catch lets execution reach the final Return False, because no later
                    ' branch matches "nao".
                    File.Copy("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", nomeImpressora)
                    StartPrint()
                    If prn.PrinterIsOpen Then
                        PrintCmd(eCentre & eClear)
                        EndPrint()
                    End If
                    CorteDeImpressoes.CorteDeImpressaoEntrega(ModeloImpressora, nomeImpressora)
                    Return True
                Catch erro As Exception
                End Try

            End If
            If layoutPorDll = "sem" Then
                Try
                    ' Returns True only when both the copy and the cut complete.
                    File.Copy("C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", nomeImpressora)
                    CorteDeImpressoes.CorteDeImpressaoEntrega(ModeloImpressora, nomeImpressora)
                    Return True
                Catch erro As Exception
                End Try

            End If

            '''' Impressão Nas Impressoras : Bematech
            If layoutPorDll = "Bematech MP-4200" Or layoutPorDll = "Bematech MP-2500" Then
                'Envia os comandos para Imprimir.
                If ImpressaoCupomSatMp4200.iniciarPedido(layoutPorDll, nomeImpressora, "", "C:\Hermes_\Impressoes_\ImpressaoDelivery.txt", "", "") Then
                    ' The result of iniciarPedido is returned as it is.
                    Return True
                Else
                    Return False
                End If


            End If

            '''' Impressão Nas Impressoras da Daruma 
            If layoutPorDll = "Daruma DR700" Then
                ' Tags and the trailing second call work as in ImprimirDelivery. A missing file
                ' falls through to False.
                Dim filecontent As String = ""
                Dim FileStr As String = "C:\Hermes_\Impressoes_\ImpressaoDelivery.txt"
                If File.Exists(FileStr) Then
                    Dim reader1 As New StreamReader(FileStr)
                    filecontent = reader1.ReadToEnd
                    reader1.Close()
                    FormDarumaDR700.imprimir_Imagem()
                    '' Funcao para Colocar Texto Nas Impressoras Daruma Modelo DR700 ======
                    Dim strensagem As String = ""
                    Dim retorno As Integer = 0


                    '<da> --> Negrito ou Fino, <ce> --> Centralizar, <n> --> colocar tamnho normal, ( + <n> --> tamanho Fino(Largura menor e comprimento maior) )
                    'letra para dividir a mensagem
                    Select Case My.Settings.OrientCaixa
                        Case "Direita" : strensagem = "<ad>" + filecontent + "</ad>"
                        Case "Esquerda" : strensagem = "<ae>" + filecontent + "</ae>"
                        Case "Centro" : strensagem = "<ce>" + filecontent + "</ce>"
                    End Select

                    Select Case My.Settings.TamCaixa
                        Case "G" : strensagem = "<da>" + strensagem + "</da>"
                        Case "P" : strensagem = "<n>" + strensagem + "</n>"
                    End Select

                    retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(strensagem, "0")

                    Dim EndlinhaRodape As String = ""
                    If StartPos > 0 Then EndlinhaRodape = "<sl>" & StartPos & "</sl>"
                    If EndlinhaRodape <> "" Then
                        retorno = FormDarumaDR700.iImprimirTexto_DUAL_DarumaFramework(EndlinhaRodape, "0")
                    End If
                    ' Returned whatever values FormDarumaDR700 gave in retorno.
                    Return True
                End If

            End If

        End If

        ' Reached when no builder produced a row, when layoutPorDll matched no branch, or when a
        ' "nao" or "sem" send failed.
        Return False
    End Function

#End Region

End Module
