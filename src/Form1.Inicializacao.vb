Imports System.Drawing.Printing
Imports System.IO

Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run when the form is constructed, before Form1_Load, so this string holds
    ''' the saved connection settings as they were at that moment. Settings changed later are not
    ''' reflected here, which is why the methods below build their own local strings.
    ''' </summary>
    Public strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; 
    uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    Dim strCon_Local As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; 
    uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
    Dim strCon_Externo As String = "server = " & ServidorExterno & ";database = " & BancoExterno & "; 
    uid = " & UsuarioExterno & "; pwd = " & SenhaExterno & ""
    Dim nomePc As String = System.Environment.MachineName
    ''' <summary>
    ''' Starts as "Tempo" and is replaced in Form1_Load with the normalized TipoBuscaWhereTempo
    ''' setting.
    ''' </summary>
    Dim TipoBuscaImpressao As String = "Tempo"
    ''' <summary>
    ''' Cycled through "", ".", ".." and "..." by controlarProcessos.
    ''' </summary>
    Dim Contador As String = ""
    Dim QRCodeNFCe As String = ""
    Dim Texto_Impressao As String = ""
    Dim Texto_ImpressaoDelivery As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Startup order: flags and combo boxes are set from settings, then IniciarAplicativo connects
    ''' and loads configuration, then company data and printers are loaded. Each step runs even if
    ''' the database connection failed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The If body is empty, so only what the call itself does matters here.
            If FormBancoDados.DescriptografarAcessobancoDados() Then

            End If

            ' Only a lowercase "s" checks the box; "S", blank or any other value unchecks it.
            If My.Settings.Reiniciar_6_Horas = "s" Then
                cbxLimiteTempo.Checked = True
            Else
                cbxLimiteTempo.Checked = False
            End If

            ' Normalizes the search type to one of two values: blank or "Tempo" becomes "Tempo",
            ' and anything else, e.g. "where" or "x", becomes "Where". The setting is only changed
            ' in memory here and is persisted by the later Save calls in
            ' CarregarListaDeImpressoras.
            If My.Settings.TipoBuscaWhereTempo = "Tempo" Or My.Settings.TipoBuscaWhereTempo = "" Then
                My.Settings.TipoBuscaWhereTempo = "Tempo"
                cbxTipoBusca.Text = "Tempo"
            Else
                My.Settings.TipoBuscaWhereTempo = "Where"
                cbxTipoBusca.Text = "Where"
            End If
            TipoBuscaImpressao = My.Settings.TipoBuscaWhereTempo
            ' Sets HorarioUso to four hours after the moment the form loads.
            PesaquisarImpressaoGrupoPendente.HorarioUso = Now.AddHours(4)
            My.Settings.BuscandoVenda = ""
            PesaquisarImpressaoGrupoPendente.BuscarAutomatc = ""
            PesaquisarImpressaoGrupoPendente.FecharAplicativo = ""
            ' ToUpper makes both "s" and "S" count as yes here, unlike the case-sensitive check
            ' above.
            If My.Settings.Usar_BancoDados_Diferentes.ToUpper = "S" Then
                lblusarBancoDados.Text = "Usar Banco de Dados Dierentes : Sim"
            Else
                lblusarBancoDados.Text = "Usar Banco de Dados Dierentes : Não"
            End If
            ' If the connection fails, IniciarAplicativo returns early, but Load still goes on to
            ' the company data and printer list below.
            IniciarAplicativo()
            txtOrientacao.Text = "ORIENTAÇÕES:" & vbCrLf & vbCrLf &
                                          "Impressão Delivery junto com impressão impressão grupos:" & vbCrLf &
                                          "A configuracao é ImprimirDeliveryNoPedido = SIM para impressao Delivery automatico" & vbCrLf &
                                          "ou ImprimirDeliveryNoPedido = SOMENTE_DELIVERY para imprimir somente Delivery e não imprimir impressao cozinha," & vbCrLf &
                                          "e precisa colocar o" & vbCrLf &
                                          "caminho da impressora em ImpressoraEntregaOpcional e o modelo de impressora " & vbCrLf &
                                          "em ModeloImpressoraCozinhaPedido." & vbCrLf

            ' The True/False result is ignored; on failure the company label just keeps its
            ' previous text.
            CarregarDadosEmpresaAoIniciar()

            CarregarListaDeImpressoras()

            ' Only a blank value is replaced, and Save is called at once so the default survives a
            ' restart.
            If My.Settings.Salto_Cabecalho_Pedidos = "" Then
                My.Settings.Salto_Cabecalho_Pedidos = 0
                My.Settings.Save()
            End If

        Catch ex As Exception
            ' Any startup exception is appended to txtFalhas instead of being rethrown, so the
            ' form still opens.
            txtFalhas.Text = txtFalhas.Text & vbCrLf & "Erro ao iniciar: " & ex.ToString
        End Try
    End Sub
    ''' <summary>
    ''' Fills both printer combo boxes with the installed printers, fills GrupoComboBox with the
    ''' product groups, and turns ImpressaoDireta on when at least one group uses the "Windows"
    ''' printer model.
    ''' </summary>
    Private Sub CarregarListaDeImpressoras()
        Try
            ' Clearing first keeps repeated calls from duplicating entries.
            impressoraComboBox.Items.Clear()
            cbxImpressoraDelivery.Items.Clear()
            For Each impressoraInstalada In PrinterSettings.InstalledPrinters
                impressoraComboBox.Items.Add(impressoraInstalada)
                cbxImpressoraDelivery.Items.Add(impressoraInstalada)
            Next
            GrupoComboBox.Items.Clear()
            ' This local string shadows the strCon field, so the current settings are used rather
            ' than those at construction.
            Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
            Dim myCmd As SqlCommand
            Dim myCon As SqlConnection
            Dim LerTBL As DataSet
            Dim LerTBLTabela As SqlDataAdapter
            Dim sql As String
            Dim QuantImpDireta As Integer


            ' Ordered by group name, so GrupoComboBox lists the groups in that order.
            sql = ("select Cod, GrupoPrduto, ModeloImpressora,
isnull(PrimeiraColuna, '') as PrimeiraColuna, 
isnull(LarguraImpressao, '') as LarguraImpressao, 
isnull(QuatidadeColunas, '') as QuatidadeColunas, 
isnull(TamanhoCabecalho, '') as TamanhoCabecalho, 
isnull( NegCabecalho, '') as NegCabecalho, 
isnull(TamCodProduto, '') as TamCodProduto, 
isnull( NegCodProduto, '') as NegCodProduto, 
isnull(TamDescProduto, '') as TamDescProduto, 
isnull( NegDescProduto, '') as NegDescProduto, 
isnull(TamObsProduto, '') as TamObsProduto, 
isnull( NegObsProduto, '') as NegObsProduto, 
isnull(TamVlrProduto, '') as TamVlrProduto, 
isnull( NegVlrProduto, '') as NegVlrProduto
            from tblGrupoProduto  (NOLOCK) 
            order by GrupoPrduto ")


            myCmd = New SqlCommand(sql)
            myCon = New SqlConnection(strCon)
            myCmd.Connection = myCon
            LerTBL = New DataSet
            LerTBLTabela = New SqlDataAdapter
            ' If Fill fails, the error is logged and no "tblGrupoProduto" table is added to the
            ' DataSet, so the loop below throws and the outer Catch turns direct printing off.
            Try
                myCon.Open()
                LerTBLTabela.SelectCommand = myCmd
                LerTBLTabela.Fill(LerTBL, "tblGrupoProduto")
            Catch ex As Exception
                txtFalhas.Text = txtFalhas.Text & vbCrLf & "listar grupo: " & ex.ToString
            Finally
                myCon.Close()
            End Try
            '----  mostrando os itens do produto ' da tabela do banco de dados
            QuantImpDireta = 0
            Dim Item As New ListViewItem
            ' Counts groups whose model is exactly "Windows" (case-sensitive). For example, with
            ' three groups of which one is "Windows", QuantImpDireta ends at 1 and direct printing
            ' is turned on.
            For i = 0 To LerTBL.Tables("tblGrupoProduto").Rows.Count - 1
                Dim codGrupo As String
                Dim Grupo As String
                Dim ModeloImpressoraGrupo As String
                ' A NULL in Cod, GrupoPrduto or ModeloImpressora cannot convert to String, so it
                ' raises an exception that ends in the outer Catch.
                codGrupo = LerTBL.Tables("tblGrupoProduto").Rows(i).Item("cod")
                Grupo = LerTBL.Tables("tblGrupoProduto").Rows(i).Item("GrupoPrduto")
                ModeloImpressoraGrupo = LerTBL.Tables("tblGrupoProduto").Rows(i).Item("ModeloImpressora")
                GrupoComboBox.Items.Add(Grupo)
                If ModeloImpressoraGrupo = "Windows" Then
                    QuantImpDireta = QuantImpDireta + 1
                End If
            Next
            ' Not <= 0 means at least one "Windows" group was found.
            If Not QuantImpDireta <= 0 Then
                My.Settings.ImpressaoDireta = "s"
                CheckBoxImpressaoDireta.Checked = True
                CheckBoxImpressaoDireta.ForeColor = Color.Blue
            Else
                CheckBoxImpressaoDireta.Checked = False
                CheckBoxImpressaoDireta.ForeColor = Color.Red
                My.Settings.ImpressaoDireta = ""
            End If
            ' Save also persists any other in-memory setting changes made earlier during startup.
            My.Settings.Save()

        Catch ex As Exception
            ' Any failure in this method leaves direct printing off and saved that way.
            CheckBoxImpressaoDireta.Checked = False
            CheckBoxImpressaoDireta.ForeColor = Color.Red
            My.Settings.ImpressaoDireta = ""
            My.Settings.Save()
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the form; any exception from Dispose is ignored.
    ''' </summary>
    Public Sub Sair()
        Try
            Me.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Reads the company name and tax ID for company code 1 into lblRasaoEmpresa. Returns False
    ''' when no server is configured, no row is found or the query fails, and True otherwise.
    ''' </summary>
    Private Function CarregarDadosEmpresaAoIniciar()
        Dim codConfig As Integer = 1

        Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
        ' codConfig is fixed at 1, so the query always asks for company 1.
        Dim sql As String = "SELECT top 1 RasaoSocial, CnpjEmpresa FROM tblDadosEmpresa  (NOLOCK) where CodigoEmpresa ='" & codConfig & "'"
        Dim con As New SqlConnection(strCon)
        Dim cmd As New SqlCommand(sql, con)

        ' Count here is the character count of the server name, so an empty name returns False
        ' before any connection is opened.
        If My.Settings.Local_Servidor.Count > 0 Then
        Else
            Return False
        End If

        Try
            con.Open()
            Dim dr As SqlDataReader
            Dim RasaoSocial As String
            Dim CnpjEmpresa As String
            dr = cmd.ExecuteReader
            ' Only the first row is read, which matches top 1.
            If dr.Read Then
                RasaoSocial = dr.Item("RasaoSocial").ToString
                CnpjEmpresa = dr.Item("CnpjEmpresa").ToString
                lblRasaoEmpresa.Text = RasaoSocial & " - " & CnpjEmpresa.ToUpper
                Return True
            Else
                ' When Read finds no row, HasRows is False and False is returned; the final Return
                ' True is reached only if no branch returned.
                If dr.HasRows = False Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        Finally
            ' The Finally runs on every return path inside the Try, including the Return
            ' statements above.
            con.Dispose()
            cmd.Dispose()

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Counts running processes whose name equals the exe name returned by
    ''' BuscarNomeExeMaIs_Brasil, and closes this form when two or more are found. That helper has
    ''' already run taskkill on each exe name in the folder before the count is taken.
    ''' </summary>
    Private Function AplicativoEmUso()
        Try
            Dim Repeticoes As Integer
            Repeticoes = 0

            Dim Execultavel As String
            Execultavel = BuscarNomeExeMaIs_Brasil("C:\Taltedex_\exeImpressaoBelsaRia\")

            Dim Processo As Process

            Dim NumeroVez As Integer = 0
            ' ProcessName has no ".exe" suffix, which matches the stripped name returned by the
            ' helper.
            For Each Processo In Process.GetProcesses()
                If Processo.ProcessName = Execultavel Then
                    Repeticoes = Repeticoes + 1
                End If
            Next

            If Repeticoes > 1 Then
                Me.Close()
                Return False
            End If
        Catch ex As Exception
            If checkteste.Checked = True Then MsgBox("erro; " + ex.ToString)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' For each .exe file in the folder, removes the folder text and ".exe" to get a bare name,
    ''' kills processes with that name, and returns the last name enumerated, or "" when the folder
    ''' has no .exe files. The folder text must match the start of each returned path exactly,
    ''' trailing separator included, for the prefix to be removed.
    ''' </summary>
    Private Function BuscarNomeExeMaIs_Brasil(pasta)
        Dim nomeEXE As String = ""
        For Each Item As String In Directory.GetFiles(pasta, "*.exe")
            Dim item1 As String
            item1 = Replace(Item, "" & pasta & "", "")
            ' Replace is case-sensitive by default, so a file ending in ".EXE" keeps its extension
            ' in the name.
            nomeEXE = Replace(item1, ".exe", "")
            KillExecultavel(nomeEXE)

        Next

        Return nomeEXE

    End Function
    Public Sub KillExecultavel(Execultavel)
        ' taskkill with /F forces termination of every process with that image name; the name is
        ' quoted so spaces are allowed.
        Dim p As New System.Diagnostics.ProcessStartInfo("taskkill", "/F /IM """ & Execultavel & ".exe""")
        p.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
        Dim proc As New System.Diagnostics.Process
        proc.StartInfo = p
        proc.Start()
        ' Blocks until taskkill finishes, so the processes are gone before the caller goes on.
        proc.WaitForExit()
    End Sub
    ''' <summary>
    ''' Connects and loads the configuration, then fills the information labels. If the connection
    ''' fails it exits at once and nothing after the first check runs, TabControl1 included.
    ''' </summary>
    Private Sub IniciarAplicativo()

        If iniciarBanco() Then
        Else
            Exit Sub
        End If

        ' This runs again even though iniciarBanco has already called it on a successful
        ' connection.
        BuscarConfiguracaoGeral.CarregarConfiguracoesTextBoxPDV()

        ' Only a blank value is replaced; the new value is not saved here.
        If My.Settings.TempoEsperaEntreImpressoesPedido = "" Then
            My.Settings.TempoEsperaEntreImpressoesPedido = 300000000

        End If
        FormConfiguracaoTerminal.carregarConfigTerminal()

        Informacoes()
        lblimpressoraPedidos.Text = "Impressora Opcional:" + My.Settings.ImpressoraEntregaOpcional + vbCrLf +
                                    "Impressora Orçamento:" + My.Settings.ImpressoraOrcamento + vbCrLf +
                                    "Impressora Caixa:" + My.Settings.ImpressoraCaixa + vbCrLf +
                                    "Impressora Sat:" + My.Settings.ImpressoraSat
        lblTipoImpresssao.Text = "Tipo de impressão: " + My.Settings.tipoImpressaoGrupo
        ' TabControl1 is disabled only when startup got past the connection check.
        TabControl1.Enabled = False

    End Sub
    ''' <summary>
    ''' Each entry begins with a line break, so the text starts with an empty line.
    ''' </summary>
    Private Sub Informacoes()
        Dim info As String = ""
        info = info + vbCrLf + "PeriodoTaxaServico: " + My.Settings.PeriodoTaxaServico
        info = info + vbCrLf + "PorcentTaxaServico: " + My.Settings.PorcentTaxaServico
        info = info + vbCrLf + "CodTaxaServico: " + My.Settings.CodTaxaServico
        info = info + vbCrLf + "UsarTaxaServico: " + My.Settings.UsarTaxaServico
        info = info + vbCrLf + "ModeloImpressoraGrupo: " + My.Settings.ModeloImpressoraGrupo

        txtInformacoes.Text = info

    End Sub
    ''' <summary>
    ''' On a successful connection the steps run in order: the register number is loaded, then the
    ''' configuration, then tblConfiguracaoApp overrides the settings, and finally iniciarApp copies
    ''' those settings into the controls so they show the database values.
    ''' </summary>
    Public Function iniciarBanco()
        If IniciarSQL.ConectarServidorBanco() Then
            carregarNumCadCaixa()
            BuscarConfiguracaoGeral.CarregarConfiguracoesTextBoxPDV()
            carregarConfiguracoesApp()
            iniciarApp()
            lblConexao.Text = "Conectado"
            lblConexao.ForeColor = Color.Blue
            Return True
        Else
            lblConexao.Text = "Desconectado"
            lblConexao.ForeColor = Color.Red
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies the settings into the configuration controls and then minimizes the window.
    ''' </summary>
    Public Sub iniciarApp()
        txtServidorLocal.Text = My.Settings.Local_Servidor
        txtBancoLocal.Text = My.Settings.Nome_Banco
        txtUsuarioLocal.Text = My.Settings.Usuario_Banco
        txtSenhaLocal.Text = My.Settings.Senha_Banco

        cbxImpressoraSat.Text = My.Settings.ModeloImpressoraSat
        cbxTipoImpressora.Text = My.Settings.tipoImpressaoGrupo

        cbxSaltos.Text = My.Settings.SaltosImpressoraCaixa
        cbxCorteImpressora.Text = My.Settings.TipoCorteImpressora
        txtCodTaxaServico.Text = My.Settings.CodTaxaServPadrao
        txtCodTaxaEntrega.Text = My.Settings.CodTaxaEntrega
        cbxUsarTaxaServico.Text = My.Settings.UsarTaxaServico

        Me.WindowState = FormWindowState.Minimized
    End Sub
    ''' <summary>
    ''' For each row whose Descricao matches one of seven known names, copies Definicao into the
    ''' setting of the same name. Unknown names are ignored, and when a name appears twice the later
    ''' row wins. The settings are changed in memory only and are not saved here.
    ''' </summary>
    Private Function carregarConfiguracoesApp()
        Dim contI As Integer = 0
        Dim sql As String = ""

        sql = "SELECT id, Descricao, Definicao FROM tblConfiguracaoApp (NOLOCK) "

        Dim myCon As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
        uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
        Dim myCmd As New SqlCommand(sql)
        myCmd.Connection = myCon
        Dim LerTBL As New DataSet
        Dim LerTBLTabela As New SqlDataAdapter
        Try
            myCon.Open()
            LerTBLTabela.SelectCommand = myCmd
            LerTBLTabela.Fill(LerTBL, "tblConfiguracaoApp")
        Catch ex As Exception
            If checkteste.Checked = True Then MsgBox("erro; " + ex.ToString)
            ' The Finally still closes the connection before this Return takes effect.
            Return False
        Finally
            myCon.Close()
        End Try

        Dim DescricaoConfiguracao As String = ""
        Dim item As New ListViewItem
        For i = 0 To LerTBL.Tables("tblConfiguracaoApp").Rows.Count - 1

            ' Rows with a NULL Descricao or Definicao are skipped.
            If LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Descricao") Is DBNull.Value OrElse LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao") Is DBNull.Value Then
            Else

                DescricaoConfiguracao = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Descricao")

                If DescricaoConfiguracao = "ModeloImpressoraSat" Then
                    My.Settings.ModeloImpressoraSat = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "tipoImpressaoGrupo" Then
                    My.Settings.tipoImpressaoGrupo = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "SaltosImpressoraCaixa" Then
                    My.Settings.SaltosImpressoraCaixa = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "TipoCorteImpressora" Then
                    My.Settings.TipoCorteImpressora = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "CodTaxaServPadrao" Then
                    My.Settings.CodTaxaServPadrao = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "CodTaxaEntrega" Then
                    My.Settings.CodTaxaEntrega = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
                If DescricaoConfiguracao = "UsarTaxaServico" Then
                    My.Settings.UsarTaxaServico = LerTBL.Tables("tblConfiguracaoApp").Rows(i).Item("Definicao")
                End If
            End If
            contI = contI + 1
        Next
        Return True
    End Function
    ''' <summary>
    ''' Looks up this terminal's register number by machine name and stores it padded to three
    ''' characters in NumCadCaixa and NumeroCaixa. When there is no row, a message is shown and
    ''' NumCadCaixa is cleared while NumeroCaixa keeps its old value.
    ''' </summary>
    Public Function carregarNumCadCaixa()
        Dim sql As String
        ' The table is qualified with the configured database name as well as the connection's
        ' database.
        sql = vbCrLf & "SELECT NumCadCaixa FROM " & My.Settings.Nome_Banco & ".dbo.tblCadastroCaixa (NOLOCK) " _
            & " where NumeroPcTerminal= @NumeroPcTerminal"
        Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""
        Dim myCmd As SqlCommand
        Dim myCon As SqlConnection
        Dim LerTBL As DataSet
        Dim LerTBLTabela As SqlDataAdapter

        myCmd = New SqlCommand(sql)
        myCmd.Parameters.AddWithValue("@NumeroPcTerminal", nomePc)
        myCon = New SqlConnection(strCon)
        myCmd.Connection = myCon
        LerTBL = New DataSet
        LerTBLTabela = New SqlDataAdapter
        Try
            myCon.Open()
            LerTBLTabela.SelectCommand = myCmd
            ' If Fill fails, the table is missing and the loop below throws into its Catch, so no
            ' message about the missing register is shown.
            LerTBLTabela.Fill(LerTBL, "tblCadastroCaixa")
        Catch ex As Exception
            If checkteste.Checked = True Then MsgBox("erro; " + ex.ToString)
        Finally
            myCon.Close()
        End Try
        Dim conta As Integer
        conta = 0
        '----  mostrando os itens do produto ' da tabela do banco de dados
        Dim item As New ListViewItem
        Try
            For i = 0 To LerTBL.Tables("tblCadastroCaixa").Rows.Count - 1
                Dim NumCadCaixa2 As String
                NumCadCaixa2 = LerTBL.Tables("tblCadastroCaixa").Rows(i).Item("NumCadCaixa")
                Dim NumCadNovo As String = ""

                ' Length is checked on the trimmed value but the untrimmed value is padded: "7"
                ' gives "007", "12" gives "012", "1234" is kept, and " 7" gives "00 7". A blank
                ' value leaves NumCadNovo as "".
                If NumCadCaixa2.Trim.Length = 1 Then
                    NumCadNovo = "00" & NumCadCaixa2
                End If

                If NumCadCaixa2.Trim.Length = 2 Then
                    NumCadNovo = "0" & NumCadCaixa2
                End If
                If NumCadCaixa2.Trim.Length >= 3 Then
                    NumCadNovo = NumCadCaixa2
                End If
                ' With several rows for the same terminal, the last one wins.
                My.Settings.NumCadCaixa = NumCadNovo
                My.Settings.NumeroCaixa = NumCadNovo

                conta = conta + 1
            Next

            ' conta stays 0 only when the query returned no rows for this machine name.
            If conta = 0 Then
                MsgBox("Ainda não cadastrado o numero caixa desse terminal, por favor cadastre pois será necessário!")
                My.Settings.NumCadCaixa = ""
            End If

        Catch ex As Exception
            If checkteste.Checked = True Then MsgBox("erro; " + ex.ToString)
        End Try
        Return True

    End Function
    ''' <summary>
    ''' Advances Contador through four states, "" to "." to ".." to "..." and back to "". Any other
    ''' value is left unchanged.
    ''' </summary>
    Public Sub controlarProcessos()
        Try
            If Contador = "" Then
                Contador = "."
            Else
                If Contador = "." Then
                    Contador = ".."
                Else
                    If Contador = ".." Then
                        Contador = "..."
                    Else
                        If Contador = "..." Then
                            Contador = ""

                        End If

                    End If

                End If
            End If


        Catch ex As Exception
            If checkteste.Checked = True Then MsgBox("erro; " + ex.ToString)
        Finally
        End Try
    End Sub

End Class
