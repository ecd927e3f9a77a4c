''' <summary>Start-up of the main window, the support login and the Falhas tab.</summary>
Public Class InicioTestes
    Implements IDisposable

    Public Sub New()
        NovaPasta()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ImpressaoBelsaRia.My.MyProject.Forms.Form1 = Nothing
    End Sub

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

    <Fact>
    Public Sub SemBancoOInicioMostraDesconectadoEAsOrientacoes()
        Principal.Show()

        Assert.True(Principal.Visible)
        Assert.Equal("Desconectado", Principal.lblConexao.Text)
        Assert.StartsWith("ORIENTAÇÕES:", Principal.txtOrientacao.Text)
        Assert.False(Principal.TabControl1.Enabled)
    End Sub

    <Fact>
    Public Sub OLoginDeSuporteComASenhaDoDiaLiberaAsAbas()
        Dim mensagens = ComJanelas(Sub() Clicar(Principal, "PictureBox1_Click"),
                                   Sub(janela) Entrar("suporte", Now.ToString("ddMM"), janela))

        Assert.Empty(mensagens)
        Assert.True(Principal.TabControl1.Enabled)
        Assert.Equal("Parado", Principal.lblConexao.Text)
    End Sub

    <Fact>
    Public Sub UmaSenhaErradaAvisaEMantemAsAbasFechadas()
        Dim mensagens = ComJanelas(Sub() Clicar(Principal, "PictureBox1_Click"),
                                   Sub(janela) Entrar("suporte", Now.AddDays(1).ToString("ddMM"), janela))

        Assert.Equal({"Usuario ou Senha esta errado!"}, mensagens)
        Assert.False(Principal.TabControl1.Enabled)
    End Sub

    <Fact>
    Public Sub LimparEsvaziaORegistroDeFalhas()
        FalhasRegistros.RegistrosdeFalhas("Falha de teste")
        Assert.Contains("Falha de teste", Principal.txtFalhas.Text)

        Clicar(Principal, "btnLimpar_Click")

        Assert.Equal("", Principal.txtFalhas.Text)
    End Sub

End Class
