''' <summary>
''' Start-up of the main window against the sample shop, reconnection, polling, the support login,
''' the Banco de Dados tab and the failure log.
''' </summary>
Public Class InicioTestes
    Inherits TesteDaLoja


    ''' <summary>
    ''' The form's BeginInvoke queues the typing and clicks on the login form's message loop, so
    ''' they run once the modal login is showing. If Entrar leaves the form open, for example after
    ''' a wrong password, Cancelar closes it so the modal call returns.
    ''' </summary>
    Private Shared Sub Entrar(usuario As String, senha As String, janela As Form)
        Dim login = DirectCast(janela, ImpressaoBelsaRia.Loguin)
        login.BeginInvoke(New Action(
            Sub()
                login.txtNome.Text = usuario
                login.txtSenha.Text = senha
                Clicar(login, "btnEntrar_Click")
                If Not login.IsDisposed Then Clicar(login, "btnCancelar_Click")
            End Sub))
    End Sub

    ''' <summary>
    ''' Runs one timer tick directly on the calling thread instead of waiting for the timer.
    ''' </summary>
    Private Shared Function Tique() As Object
        Return Clicar(Principal, "ConferirPedido_Tick")
    End Function

    <Fact>
    Public Sub OInicioConectaELeAConfiguracaoDaLoja()
        ' ComJanelas collects the message boxes shown during the action, so an empty list means
        ' start-up raised none.
        Dim mensagens = ComJanelas(Sub() Principal.Show())

        Assert.Empty(mensagens)
        Assert.Equal("Conectado", Principal.lblConexao.Text)
        Assert.Equal("Restaurante Belsa Ria Ltda - 12.345.678/0001-90", Principal.lblRasaoEmpresa.Text)
        Assert.Equal({"Bar", "Cozinha", "Pizzaria", "Sobremesas"}, Principal.GrupoComboBox.Items.Cast(Of String)())
        Assert.StartsWith("ORIENTAÇÕES:", Principal.txtOrientacao.Text)
        Assert.Contains("UsarTaxaServico: Não", Principal.txtInformacoes.Text)
        Assert.Contains("Impressora Caixa:spool/in/caixa", Principal.lblimpressoraPedidos.Text)
        Assert.Equal("Tipo de impressão: Completa", Principal.lblTipoImpresssao.Text)
        Assert.Equal("", Principal.txtFalhas.Text)
        ' Loaded from tblCadastroCaixa, tblConfiguracaoGeral, tblcabecalhorodape, tblConfiguracaoTerminal, and saved.
        Configuracao.Reload()
        ' The register number comes back padded to three digits: '001' here, and a '7' in
        ' tblCadastroCaixa reads as "007" further down.
        Assert.Equal("001", Configuracao.NumCadCaixa)
        Assert.Equal("1", Configuracao.Vias_Impressao_Grupo)
        Assert.Equal("Restaurante Belsa Ria", Configuracao.Cabecalho_Sistema)
        Assert.Equal("spool/in/caixa", Configuracao.CaminhoImprCaixa)
        Assert.Equal("Grupo", Configuracao.Impressao_Por_Grupo_ou_Impressora)
    End Sub

    <Fact>
    Public Sub UmaDefinicaoNulaNaConfiguracaoDoAppNaoParaOInicio()
        ' A NULL Definicao in tblConfiguracaoApp must not stop start-up from connecting and
        ' reading the company name.
        banco.Executar("insert into tblConfiguracaoApp (Descricao, Definicao) values ('CodTaxaEntrega', NULL)")

        Principal.Show()

        Assert.Equal("Conectado", Principal.lblConexao.Text)
        Assert.Equal("Restaurante Belsa Ria Ltda - 12.345.678/0001-90", Principal.lblRasaoEmpresa.Text)
    End Sub

    <Fact>
    Public Sub SemCaixaCadastradoPedeOCadastro()
        ' With no register row for this machine, start-up shows one warning but still connects.
        banco.Executar("delete from tblCadastroCaixa")

        Dim mensagens = ComJanelas(Sub() Principal.Show())

        Assert.Equal({"Ainda não cadastrado o numero caixa desse terminal, por favor cadastre pois será necessário!"}, mensagens)
        Assert.Equal("Conectado", Principal.lblConexao.Text)
    End Sub

    <Fact>
    Public Sub SemBancoMostraDesconectadoEReconectaQuandoEleVolta()
        ' With the server stopped before Show, the window starts disconnected. Once the server is
        ' back, a single tick is enough to reconnect.
        banco.Parar()
        Principal.Show()
        Assert.Equal("Desconectado", Principal.lblConexao.Text)

        banco.Iniciar()
        Tique()

        Assert.Equal("Conectado", Principal.lblConexao.Text)
    End Sub

    <Fact>
    Public Sub ConectadoOTimerBuscaOsPedidosSemParar()
        Principal.Show()
        Dim pontos As New HashSet(Of String)
        ' Four ticks 300 ms apart must produce at least three different operation texts, showing
        ' that each tick moves the search on.
        For i As Integer = 1 To 4
            Tique()
            pontos.Add(Principal.lblOperacao.Text)
            Threading.Thread.Sleep(300)
        Next

        Assert.Equal("Busca Sim", Principal.lblWhere.Text)
        Assert.True(pontos.Count >= 3)
        ' One poll on this thread, so its failure log is the window's.
        Buscar()
        Assert.Equal("", Principal.txtFalhas.Text)
    End Sub

    <Fact>
    Public Sub OLoginDeSuporteComASenhaDoDiaLiberaAsAbas()
        Principal.Show()
        ' The support password is today's date as ddMM, e.g. "0503" on 5 March. Logging in unlocks
        ' the tabs and shows "Parado" while the configuration is open.
        Dim mensagens = ComJanelas(Sub() Clicar(Principal, "PictureBox1_Click"),
                                   Sub(janela) Entrar("suporte", Now.ToString("ddMM"), janela))

        Assert.Empty(mensagens)
        Assert.True(Principal.TabControl1.Enabled)
        Assert.True(Principal.Enabled)
        Assert.Equal("Parado", Principal.lblConexao.Text)
    End Sub

    <Fact>
    Public Sub UmaSenhaErradaAvisaEMantemAsAbasFechadas()
        Principal.Show()
        Dim mensagens = ComJanelas(Sub() Clicar(Principal, "PictureBox1_Click"),
                                   Sub(janela) Entrar("suporte", Now.AddDays(1).ToString("ddMM"), janela))

        Assert.Equal({"Usuario ou Senha esta errado!"}, mensagens)
        Assert.False(Principal.TabControl1.Enabled)
        Assert.True(Principal.Enabled)
        Assert.Equal("Conectado", Principal.lblConexao.Text)
    End Sub

    <Fact>
    Public Sub TestarOBancoAvisaSoQuandoEleExiste()
        Principal.Show()

        ' Testing the database connection shows the success message only for an existing database.
        ' A missing one produces no message at all.
        Assert.Equal({"Conexão Com Banco LocalBelsaRia realizada com sucesso!"}, ComJanelas(Sub() Clicar(Principal, "btnTestar_Local_Click")))
        Principal.txtBancoLocal.Text = "NaoExiste"
        Assert.Empty(ComJanelas(Sub() Clicar(Principal, "btnTestar_Local_Click")))
    End Sub

    <Fact>
    Public Sub GravarOBancoSalvaEReconectaAoSairDaConfiguracao()
        Principal.Show()
        ComJanelas(Sub() Clicar(Principal, "PictureBox1_Click"), Sub(janela) Entrar("suporte", Now.ToString("ddMM"), janela))
        ' The new Filial database has register '7' for this machine, so reading "007" later proves
        ' the reconnect used it.
        banco.CriarBanco("Filial")
        banco.Executar("insert into Filial.dbo.tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal) values ('7', '" & Environment.MachineName & "')")
        Principal.txtBancoLocal.Text = "Filial"
        Principal.cbxLimiteTempo.Checked = True
        Principal.cbxTipoBusca.Text = "Where"

        ' Saving writes the database name, the restart flag ("s" when cbxLimiteTempo is checked)
        ' and the search type to the settings.
        Assert.Equal({"Banco gravado com sucesso!"}, ComJanelas(Sub() Clicar(Principal, "btnGravar_Local_Click")))
        Configuracao.Reload()
        Assert.Equal("Filial", Configuracao.Nome_Banco)
        Assert.Equal("s", Configuracao.Reiniciar_6_Horas)
        Assert.Equal("Where", Configuracao.TipoBuscaWhereTempo)

        ' Clicking the picture again leaves the configuration, disconnects and locks the tabs. The
        ' next tick reconnects to the saved database.
        Clicar(Principal, "PictureBox1_Click")
        Assert.Equal("Desconectado", Principal.lblConexao.Text)
        Assert.False(Principal.TabControl1.Enabled)
        Tique()
        Assert.Equal("Conectado", Principal.lblConexao.Text)
        Assert.Equal("007", Configuracao.NumCadCaixa)
    End Sub

    ''' <summary>
    ''' A start of the program, under its own config file, on a computer where it never saved its
    ''' settings: a new application domain, whose name names the settings' folder.
    ''' </summary>
    Private Shared Function NaPartida(nome As String, acao As CrossAppDomainDelegate) As Object
        Dim pasta As String = AppDomain.CurrentDomain.BaseDirectory
        ' A fresh domain with the program's own config file runs under its own name, and that name
        ' names the settings folder.
        Dim dominio = AppDomain.CreateDomain(nome, Nothing, New AppDomainSetup With {.ApplicationBase = pasta, .ConfigurationFile = Path.Combine(pasta, "ImpressaoBelsaRia.exe.config")})
        Try
            dominio.DoCallBack(acao)
            ' The action's result crosses back to this domain through the "lido" slot. Unloading
            ' in Finally removes the domain even when the action throws.
            Return dominio.GetData("lido")
        Finally
            AppDomain.Unload(dominio)
        End Try
    End Function

    Private Shared Sub LigarReiniciar()
        ImpressaoBelsaRia.My.Settings.Reiniciar_6_Horas = "s"
        ImpressaoBelsaRia.My.Settings.Save()
    End Sub

    Private Shared Sub LerConfiguracao()
        ' Joins Reiniciar_6_Horas and Local_Servidor with a space so that one value can cross back
        ' as "lido".
        AppDomain.CurrentDomain.SetData("lido", ImpressaoBelsaRia.My.Settings.Reiniciar_6_Horas & " " & ImpressaoBelsaRia.My.Settings.Local_Servidor)
    End Sub

    <Fact>
    Public Sub UmaGravacaoVoltaNaPartidaSeguinteComOsValoresPadrao()
        ' A new GUID-based name gives each run a settings folder that has never been written.
        Dim nome As String = "belsaria-" & Guid.NewGuid().ToString("N")
        Try
            NaPartida(nome, AddressOf LigarReiniciar)

            ' The second start sees the "s" saved by the first, plus the default "localhost" for
            ' Local_Servidor, which was never saved.
            Assert.Equal("s localhost", NaPartida(nome, AddressOf LerConfiguracao))
        Finally
            ' Cleanup removes every folder, at any depth under local application data, whose name
            ' starts with the run's domain name.
            For Each pasta In Directory.GetDirectories(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), nome & "*", SearchOption.AllDirectories)
                Directory.Delete(pasta, True)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub LimparEsvaziaORegistroDeFalhas()
        ' RegistrosdeFalhas appends to the main window's failure log, which btnLimpar then
        ' empties.
        FalhasRegistros.RegistrosdeFalhas("Falha de teste")
        Assert.Contains("Falha de teste", Principal.txtFalhas.Text)

        Clicar(Principal, "btnLimpar_Click")

        Assert.Equal("", Principal.txtFalhas.Text)
    End Sub

End Class
