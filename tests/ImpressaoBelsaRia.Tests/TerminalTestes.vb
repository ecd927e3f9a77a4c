''' <summary>
''' The terminal configuration screen, opened from the main window's settings tabs, through its
''' own handlers.
''' </summary>
Public Class TerminalTestes
    Inherits TesteDaLoja


    ''' <summary>
    ''' Clears the cached terminal screen after each test, so that the next Abrir builds a new form
    ''' rather than reusing the one this test left open. The base teardown runs after that.
    ''' </summary>
    Public Overrides Sub Dispose()
        ImpressaoBelsaRia.My.MyProject.Forms.FormConfiguracaoTerminal = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>Starts the main window, unlocks its tabs and opens the terminal screen from them.</summary>
    Private Shared Function Abrir() As ImpressaoBelsaRia.FormConfiguracaoTerminal
        ComJanelas(Sub() Principal.Show())
        Principal.TabControl1.Enabled = True
        ' The settings handler is called by name instead of through a real click. The screen it
        ' opens is the project's default instance, which is why Abrir returns that instance and
        ' Dispose clears it.
        Clicar(Principal, "btnConfiguracaoTerminal_Click")
        Return ImpressaoBelsaRia.My.MyProject.Forms.FormConfiguracaoTerminal
    End Function

    Private Function Terminal() As DataTable
        ' The column order matters because the save test compares the first four values by
        ' position.
        Return banco.Consultar("select CodigoTerminal, ModeloImpressoraSat, CaminhoImprCaixa, BalancaParity, IdUnica from tblConfiguracaoTerminal")
    End Function

    <Fact>
    Public Sub OBotaoDaAbaImpressoraAbreATelaComOsDadosDoTerminalEEscFecha()
        Dim tela = Abrir()

        ' These expected values are the ones stored for this PC. The till number is padded to
        ' three digits, as in "001".
        Assert.True(tela.Visible)
        Assert.Equal(Environment.MachineName, tela.txtNomePc.Text)
        Assert.Equal("001", tela.txtNumeroCadastroCaixa.Text)
        Assert.Equal("spool/in/caixa", tela.txtCaminhoImpres.Text)
        Assert.Equal("Completa", tela.cbxtipoImpressaoGrupo.Text)

        ' Escape, sent through the KeyDown handler, and btnSair must each dispose the screen.
        ' Reopening works because the My.Forms default instance is recreated once the old one is
        ' disposed.
        Chamar(tela, "FormConfiguracaoTerminal_KeyDown", tela, New KeyEventArgs(Keys.Escape))
        Assert.True(tela.IsDisposed)
        tela = Abrir()
        Clicar(tela, "btnSair_Click")
        Assert.True(tela.IsDisposed)
    End Sub

    <Fact>
    Public Sub GravarInsereAConfiguracaoDepoisAlteraEONovoInicioALe()
        ' With the table empty, the first save must insert. The new terminal gets code 1, and the
        ' parity "Even" is stored as its first letter, "E".
        banco.Executar("delete from tblConfiguracaoTerminal")
        Dim tela = Abrir()
        tela.cbxImpressoraSat.Text = "Elgin"
        tela.txtCaminhoImpres.Text = "spool/in/balcao"
        tela.cbxParidade.Text = "Even"

        Clicar(tela, "btnGravar_Click")

        Assert.Contains("Gravado com sucesso!", Principal.txtFalhas.Text)
        Dim linha = Terminal().Rows.Cast(Of DataRow).Single()
        Assert.Equal({"1", "Elgin", "spool/in/balcao", "E"}, linha.ItemArray.Take(4).Select(Function(v) CStr(v)))
        ' Mod_Gerar_Id_Unico: "5", the till number as that module first read it, this PC's rows + 1.
        Assert.Matches("^5(001)?1$", CStr(linha("IdUnica")))

        ' The second save on the same screen finds the existing row and updates it. It also
        ' updates the in-memory Configuracao value.
        tela.cbxImpressoraSat.Text = "Perto"
        Clicar(tela, "btnGravar_Click")

        Assert.Contains("Alterado com sucesso!", Principal.txtFalhas.Text)
        Assert.Equal("Perto", Terminal().Rows.Cast(Of DataRow).Single()("ModeloImpressoraSat"))
        Assert.Equal("Perto", Configuracao.ModeloImpressoraSat)

        ' Clearing Form1 and blanking the setting make the new main window reload both values at
        ' startup. This shows the save reached the table and not only memory.
        ImpressaoBelsaRia.My.MyProject.Forms.Form1 = Nothing
        Configuracao.ModeloImpressoraSat = ""
        Principal.Show()
        Assert.Equal("Perto", Configuracao.ModeloImpressoraSat)
        Assert.Equal("spool/in/balcao", Configuracao.CaminhoImprCaixa)
    End Sub

    <Fact>
    Public Sub UmNumeroDeCaixaDeOutroComputadorSoComUsarCodigoJaCadastrado()
        ' Another PC already owns till '002'. Typing "2" reads back as "002", so the box pads its
        ' own text.
        banco.Executar("insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal) values ('002', 'OUTROPC')")
        Dim tela = Abrir()
        tela.txtNumeroCadastroCaixa.Text = "2"
        Assert.Equal("002", tela.txtNumeroCadastroCaixa.Text)

        Clicar(tela, "btnCadastrar_Click")

        Assert.Contains("Já existe um caixa cadastrado com esse numero em outro computador.", Principal.txtFalhas.Text)
        Assert.Equal("1", banco.Consultar($"select NumCadCaixa from tblCadastroCaixa where NumeroPcTerminal = '{Environment.MachineName}'").Rows(0)(0))

        ' After the refusal, this PC still holds "1". Ticking ckbxCodigoJaUsado lets the same
        ' number be shared, so the row for this PC becomes '002'.
        tela.ckbxCodigoJaUsado.Checked = True
        Clicar(tela, "btnCadastrar_Click")

        Assert.Contains("Caixa Alterado com Sucesso!", Principal.txtFalhas.Text)
        Assert.Equal("002", banco.Consultar($"select NumCadCaixa from tblCadastroCaixa where NumeroPcTerminal = '{Environment.MachineName}'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub CadastrarUmNumeroLivreTiraOAvisoDoInicio()
        ' With no till rows, registering inserts one. It pads 7 to "007", leaves Monitorado empty
        ' and gives IdUnica the same pattern as the terminal.
        banco.Executar("delete from tblCadastroCaixa")
        Dim tela = Abrir()
        tela.txtNumeroCadastroCaixa.Text = "7"

        Clicar(tela, "btnCadastrar_Click")

        Assert.Contains("Caixa Gravado com Sucesso!", Principal.txtFalhas.Text)
        Dim caixa = banco.Consultar("select NumCadCaixa, NumeroPcTerminal, IdUnica, Monitorado from tblCadastroCaixa").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"007", Environment.MachineName, ""}, {caixa(0), caixa(1), caixa(3)})
        Assert.Matches("^5(001)?1$", CStr(caixa("IdUnica")))

        ' A row now exists, so registering again updates it. A new main window then opens no
        ' windows at startup, which means the missing-till warning is gone.
        tela.txtNumeroCadastroCaixa.Text = "8"
        Clicar(tela, "btnCadastrar_Click")

        Assert.Contains("Caixa Alterado com Sucesso!", Principal.txtFalhas.Text)
        Assert.Equal("008", banco.Consultar("select NumCadCaixa from tblCadastroCaixa").Rows.Cast(Of DataRow).Single()(0))
        ImpressaoBelsaRia.My.MyProject.Forms.Form1 = Nothing
        Assert.Empty(ComJanelas(Sub() Principal.Show()))
        Assert.Equal("008", Configuracao.NumCadCaixa)
    End Sub

    <Fact>
    Public Sub UmTerminalNovoRecebeOCodigoSeguinteAoDosOutros()
        ' Moving the only row to another PC makes this PC new. Its code follows the other
        ' terminal's code 1, giving 2.
        banco.Executar("update tblConfiguracaoTerminal set NomePcTerminal = 'OUTROPC'")
        Dim tela = Abrir()
        tela.cbxParidade.Text = "None"

        Clicar(tela, "btnGravar_Click")

        Assert.Contains("Gravado com sucesso!", Principal.txtFalhas.Text)
        Assert.Equal("2", banco.Consultar($"select CodigoTerminal from tblConfiguracaoTerminal where NomePcTerminal = '{Environment.MachineName}'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub ONumeroDoCaixaSoAceitaDigitos()
        Dim tela = Abrir()
        ' Only digits and backspace (ChrW(8)) get through. 'a' and '-' set Handled, which blocks
        ' the key.
        For Each tecla In {"a"c, "-"c, "5"c, ChrW(8)}
            Dim evento As New KeyPressEventArgs(tecla)
            Chamar(tela, "txtNumeroCadastroCaixa_KeyPress", tela.txtNumeroCadastroCaixa, evento)
            Assert.Equal(Not Char.IsDigit(tecla) AndAlso tecla <> ChrW(8), evento.Handled)
        Next
    End Sub

    <Fact>
    Public Sub AsEscolhasQueSalvamNaHoraEOAppSat()
        Dim tela = Abrir()

        ' No Gravar click follows, yet after Reload both values read "Sim". So the change handlers
        ' store these choices straight away.
        tela.cbxMonitorarCardapio.Text = "Sim"
        tela.cbxTestarBalanca.Text = "Sim"
        Configuracao.Reload()
        Assert.Equal("Sim", Configuracao.MonitorarCardapio)
        Assert.Equal("Sim", Configuracao.TestarBalanca)

        tela.txtNomeAppBelsaRia.Text = "SatBelsaRia"
        ' Choosing "Sim" for an app whose exe can't be started logs the message, blanks the combo
        ' and stores an empty value.
        tela.cbxMinitorarAppSat.Text = "Sim"
        Assert.Contains("Não foi abrir o exe Sat BelsaRia verifique se o nome digitado esta correto ou se esta na pasta padrão do sistema!", Principal.txtFalhas.Text)
        Assert.Equal("", tela.cbxMinitorarAppSat.Text)
        Configuracao.Reload()
        Assert.Equal("", Configuracao.MonitorarSatNessePC)

        ' btnCupom_Click puts "Busca realizada" in the header box.
        Clicar(tela, "btnCupom_Click")
        Assert.Equal("Busca realizada", tela.txtCabecalhoOrc.Text)
    End Sub

End Class
