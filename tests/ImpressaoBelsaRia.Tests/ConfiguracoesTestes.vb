''' <summary>The settings tabs of the main window, through its own handlers, after the support login.</summary>
Public Class ConfiguracoesTestes
    Inherits TesteDaLoja

    ''' <summary>
    ''' Each xUnit test gets a new instance of this class, so each test has its own CUPS queue;
    ''' TesteDaLoja.Dispose removes it through RemoverFilas.
    ''' </summary>
    Private ReadOnly fila As String

    ''' <summary>
    ''' By now the base constructor has made a fresh folder and settings and loaded the sample shop.
    ''' Showing the form runs its start-up, and the tab control is enabled by hand, so the settings
    ''' handlers can be driven without answering a login window.
    ''' </summary>
    Public Sub New()
        fila = NovaFila()
        Principal.Show()
        Principal.TabControl1.Enabled = True
    End Sub

    ''' <summary>
    ''' Walks depth-first and lists the control itself before its children, so a control with no
    ''' children gives a one-item list. It is used to reach the unnamed box and button inside the
    ''' save dialog.
    ''' </summary>
    Private Shared Function Todos(controle As Control) As List(Of Control)
        Dim lista As New List(Of Control) From {controle}
        For Each filho As Control In controle.Controls
            lista.AddRange(Todos(filho))
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Selects the list entry whose text matches exactly. First throws if the combo never listed
    ''' the queue, so a missing printer fails the test here and not later in an assertion.
    ''' </summary>
    Private Shared Sub EscolherImpressora(combo As ComboBox, nome As String)
        combo.SelectedItem = combo.Items.Cast(Of Object).First(Function(i) i.ToString() = nome)
    End Sub

    <Fact>
    Public Sub EscolherUmGrupoMostraOLayoutGravado()
        ' Distinct values (7, 80, 42, 11, 9, 4) mean that each field read back can only have come
        ' from this row. NegDescProduto is left out, and ComandoCorte 's' is expected to show as
        ' cbxCorteAuxiliar being checked.
        banco.Executar("update tblGrupoProduto set Impressora = 'cozinha', PrimeiraColuna = '7', LarguraImpressao = '80', QuatidadeColunas = '42', TamanhoCabecalho = '11',
                        NegCabecalho = 's', TamDescProduto = '9', SaltoCorte = '4', ModeloImpressoraCorte = 'Elgin', ComandoCorte = 's' where Cod = 2")

        ' The test expects that setting the group's name loads the saved layout of "Bar", the
        ' group with Cod 2, into the fields.
        Principal.GrupoComboBox.Text = "Bar"

        Assert.Equal("cozinha", Principal.impressoraComboBox.Text)
        Assert.Equal("7", Principal.txtPrimeiraColuna.Text)
        Assert.Equal("80", Principal.txtLarguraImpressao.Text)
        Assert.Equal("42", Principal.txtQuantidadeColuna.Text)
        Assert.Equal("11", Principal.txtTamanhoCabecalho.Text)
        Assert.Equal("9", Principal.txtTamDescProduto.Text)
        Assert.True(Principal.CheckBoxNegCabecalho.Checked)
        Assert.False(Principal.CheckBoxNegDescProduto.Checked)
        Assert.True(Principal.cbxCorteAuxiliar.Checked)
        Assert.Equal("4", Principal.txtSaltoCorte.Text)
        Assert.Equal("Elgin", Principal.cbxImpressoraGrupo.Text)

        ' The defaults button is expected to reset every layout field to the values checked below
        ' and clear the bold header, while keeping the chosen printer.
        Clicar(Principal, "PictureBox2_Click")

        Assert.Equal({"5", "8", "290", "38", "8"}, {Principal.txtPrimeiraColuna.Text, Principal.txtTamanhoCabecalho.Text, Principal.txtLarguraImpressao.Text, Principal.txtQuantidadeColuna.Text, Principal.txtTamDescProduto.Text})
        Assert.False(Principal.CheckBoxNegCabecalho.Checked)
        Assert.Equal("cozinha", Principal.impressoraComboBox.Text)
    End Sub

    <Fact>
    Public Sub SalvarGravaAImpressoraEOLayoutDoGrupoELigaAImpressaoDireta()
        ' With no group chosen, saving only warns. ComJanelas closes the message box and returns
        ' its text.
        Assert.Equal({"É preciso selecionar um grupo para salvar a impressora!"}, ComJanelas(Sub() Clicar(Principal, "btnSalvarImpressoraGrupo_Click")))
        Principal.GrupoComboBox.Text = "Cozinha"
        Clicar(Principal, "PictureBox2_Click")
        EscolherImpressora(Principal.impressoraComboBox, fila)
        Principal.txtSaltoCorte.Text = "2"
        Principal.cbxImpressoraGrupo.Text = "Perto"

        Assert.Equal({"Impressora salva com sucesso!"}, ComJanelas(Sub() Clicar(Principal, "btnSalvarImpressoraGrupo_Click")))

        ' ItemArray follows the order of the select's columns. "Windows" is expected though it was
        ' never typed, and ComandoCorte stays empty because cbxCorteAuxiliar was left unchecked.
        Dim grupo = banco.Consultar("select Impressora, ModeloImpressora, PrimeiraColuna, LarguraImpressao, QuatidadeColunas, TamanhoCabecalho, SaltoCorte, ModeloImpressoraCorte, ComandoCorte from tblGrupoProduto where Cod = 1").Rows(0)
        Assert.Equal({fila, "Windows", "5", "290", "38", "8", "2", "Perto", ""}, grupo.ItemArray.Select(Function(v) CStr(v)))
        Assert.True(Principal.CheckBoxImpressaoDireta.Checked)
        ' Reload rereads the stored settings, so the assertion proves the value was saved and not
        ' only held in memory.
        Configuracao.Reload()
        Assert.Equal("s", Configuracao.ImpressaoDireta)
        Assert.Equal("", Principal.GrupoComboBox.Text)
    End Sub

    <Fact>
    Public Sub OTesteDeImpressaoSaiNaImpressoraEscolhidaComOLayoutDosCampos()
        ' A test print with no printer chosen must stop at this warning.
        Assert.Equal({"É obrigatorio selecionar uma impressora do windows para realizar o teste"}, ComJanelas(Sub() Clicar(Principal, "btntesteImpressao_Click")))
        Clicar(Principal, "PictureBox2_Click")
        Principal.txtLarguraImpressao.Text = "78"
        EscolherImpressora(Principal.impressoraComboBox, fila)
        Principal.cbxCorteAuxiliar.Checked = True
        Principal.cbxImpressoraGrupo.Text = "Elgin"
        Principal.txtSaltoCorte.Text = "2"

        Assert.Empty(ComJanelas(Sub() Clicar(Principal, "btntesteImpressao_Click")))

        ' The paper is (78 - 10) * 3.77 rounded, plus 20, hundredths of an inch wide.
        Assert.Equal(276, Principal.PrintDocument1.DefaultPageSettings.PaperSize.Width)
        ' PdfsNovos waits until the CUPS queue is empty, so Single proves that exactly one job
        ' reached the driver.
        Dim ticket = Assert.Single(PdfsNovos())
        ' The marker lines switch the section without being printed, and the line prefixes
        ' (TL-, PC-, PQ-, PD-, PO-, PV-) are read by the drawing, not printed.
        Assert.Contains("Mesa ou entrega", ticket)
        Assert.Contains("PRODUTOS:", ticket)
        Assert.Contains("BURGUER TUDO", ticket)
        Assert.DoesNotContain("cabecalho:", ticket)
        Assert.DoesNotContain("TL-", ticket)
        Assert.DoesNotContain("PD-", ticket)
        Assert.DoesNotContain("rodapé:", ticket)
        ' The ticket itself goes through the driver. The queue's raw file only holds two feed
        ' lines of five spaces (SaltoCorte 2) and then Corte for the Elgin model.
        Assert.Equal("     " & vbLf & "     " & vbLf & ChrW(27) & "i" & vbCrLf, Impresso(fila))

        ' A non-numeric header size must end in the handler's catch, which shows the exception in
        ' a message box.
        Principal.txtTamanhoCabecalho.Text = "oito"
        Dim erro = Assert.Single(ComJanelas(Sub() Clicar(Principal, "btntesteImpressao_Click")))
        Assert.StartsWith("erro; System.InvalidCastException", erro)
    End Sub

    <Fact>
    Public Sub VizualizarArquivoMostraOTicketNaPreVisualizacao()
        Clicar(Principal, "PictureBox2_Click")
        ' With preview chosen, the test print opens a preview window, and the empty PdfsNovos at
        ' the end proves nothing was printed.
        Principal.cbxVisualizar.Checked = True
        Dim janelas As New List(Of String)

        ComJanelas(Sub() Clicar(Principal, "btntesteImpressao_Click"),
                   Sub(janela)
                       Dim previa = TryCast(janela, PrintPreviewDialog)
                       If previa Is Nothing Then Return
                       janelas.Add(previa.Text)
                       janelas.Add(CStr(previa.Document Is Principal.PrintDocument1))
                       ' The close is posted instead of being run inside the timer tick that
                       ' called the responder.
                       janela.BeginInvoke(New Action(AddressOf janela.Close))
                   End Sub)

        Assert.Equal({"ENTREGA", "True"}, janelas)
        Assert.Empty(PdfsNovos())
    End Sub

    <Fact>
    Public Sub OPdfPrecisaDaImpressoraDoWindowsETerminaNoCatchDoCodigo()
        Clicar(Principal, "PictureBox2_Click")
        ' The path resolves against the fresh working folder that NovaPasta made current.
        Dim arquivo = Path.GetFullPath("teste.pdf")

        Dim mensagens = ComJanelas(Sub() Clicar(Principal, "btnPDFTeste_Click"),
                                   Sub(janela)
                                       Dim controles = Todos(janela)
                                       ' The dialog's controls have no names. The file box is
                                       ' found by its suggested name, and the button by its
                                       ' English or Portuguese caption with the & mnemonics
                                       ' removed.
                                       Dim nome = controles.OfType(Of ComboBox).First(Function(c) c.Text.StartsWith("Teste Impressao Produto"))
                                       Dim salvar = controles.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Salvar" OrElse b.Text.Replace("&", "") = "Save")
                                       ' Typing the name and clicking Save are posted so that they
                                       ' run after the tick handler returns.
                                       janela.BeginInvoke(New Action(Sub()
                                                                         nome.Text = arquivo
                                                                         salvar.PerformClick()
                                                                     End Sub))
                                   End Sub)

        ' The PDF print must end in the code's catch: one message starting "erro; ", no file and
        ' no CUPS job. The printer name is still left pointing at the PDF printer.
        Assert.StartsWith("erro; ", Assert.Single(mensagens))
        Assert.False(File.Exists(arquivo))
        Assert.Empty(PdfsNovos())
        Assert.Equal("Microsoft Print to PDF", Principal.PrintDocument1.PrinterSettings.PrinterName)

        ' The next test print goes to the printer, not to the PDF's file.
        EscolherImpressora(Principal.impressoraComboBox, fila)
        ' Choosing the queue again must replace that printer name, so this print reaches CUPS and
        ' not the file.
        Assert.Empty(ComJanelas(Sub() Clicar(Principal, "btntesteImpressao_Click")))
        Assert.Single(PdfsNovos())
        Assert.False(File.Exists(arquivo))
    End Sub

    <Fact>
    Public Sub OTesteDaEntregaSaiComClienteETotaisNaImpressoraEscolhidaComOCorte()
        ' The delivery tab has its own printer combo and layout fields, which are separate from
        ' the group's.
        EscolherImpressora(Principal.cbxImpressoraDelivery, fila)
        Principal.txtPrimeiraColDelivery.Text = "5"
        Principal.txtTamanhFonteDelivery.Text = "10"
        Principal.txtLarguraDelivery.Text = "78"
        Principal.txtQtdColunaDelivery.Text = "38"
        Principal.cbxCorteDelivery.Checked = True
        Principal.cbxModeloDelivery.Text = "Epson T20"
        Principal.txtSaltoDelivery.Text = "1"

        Assert.Empty(ComJanelas(Sub() Clicar(Principal, "btnTexteDelivery_Click")))

        Dim slip = Assert.Single(PdfsNovos())
        ' The pattern [\s\S]* spans the line breaks of the -layout text.
        Assert.Matches("Cliente: 5 - CLIENTE TESTE[\s\S]*R: DAS FLORES[\s\S]*Telefone: 1100000000", slip)
        Assert.Contains("PORCAO CALABRESA", slip)
        ' The " +" allows the column padding that pdftotext -layout adds before the amounts.
        Assert.Matches("Total produtos: +R\$39,00[\s\S]*Valor de venda: +R\$43,00[\s\S]*Troco ou Cartao:", slip)
        Assert.EndsWith(ChrW(27) & "i" & vbCrLf, Impresso(fila))
    End Sub

    <Fact>
    Public Sub ImprimirDasFalhasUsaABematechDaImpressoraConfigurada()
        ' With this model set, the raw test lands in the spool file named mp4200.prn.
        Configuracao.ModeloImpressoraCozinhaPedido = "mp4200"

        Clicar(Principal, "btnImprimirTeste_Click")

        Assert.Equal("TESTE REALIZADO" & vbLf & "TESTE DE IMPRESSAO IMPRESSORA PEDIDOS" & vbLf & vbCrLf & ChrW(27) & "m", Impresso("mp4200"))

        ' With the model empty, the failure goes to txtFalhas instead. The port name between
        ' "porta" and "da" is empty, hence the two spaces.
        Configuracao.ModeloImpressoraCozinhaPedido = ""
        Clicar(Principal, "btnImprimirTeste_Click")

        Assert.Contains("Bematech Não foi possivel abrir a porta  da impressora Bematech MP-4200!", Principal.txtFalhas.Text)
    End Sub

    <Fact>
    Public Sub VerImpressorasMostraAsImpressorasDaConfiguracaoEAHora()
        Clicar(Principal, "btnVerImpressorasPC_Click")

        Assert.Contains("Impressora Caixa:spool/in/caixa", Principal.lblimpressoraPedidos.Text)
        Assert.Contains("Impressora Sat:spool/in/caixa", Principal.lblimpressoraPedidos.Text)
        ' Only the date and the hour are compared, so the minute of the check does not matter.
        Assert.Contains("Consulta as " & Now.ToString("yyyy-MM-dd HH:"), Principal.lblimpressoraPedidos.Text)
    End Sub

    <Fact>
    Public Sub ReiniciarSalvaNaHoraETesteMostraOsErros()
        ' Ticking the box saves at once: Reload reads back "s", and unticking saves "".
        Principal.cbxLimiteTempo.Checked = True
        Configuracao.Reload()
        Assert.Equal("s", Configuracao.Reiniciar_6_Horas)
        Principal.cbxLimiteTempo.Checked = False
        Configuracao.Reload()
        Assert.Equal("", Configuracao.Reiniciar_6_Horas)

        ' With a database name that does not exist and the test box ticked, the connection check
        ' must show one message starting with the SqlException's type.
        Principal.txtBancoLocal.Text = "NaoExiste"
        Principal.checkteste.Checked = True
        Dim erro = Assert.Single(ComJanelas(Sub() Clicar(Principal, "btnTestar_Local_Click")))
        Assert.StartsWith("erro; System.Data.SqlClient.SqlException", erro)
    End Sub

End Class
