Partial Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form

    Friend WithEvents Centralizar As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cbxMonitorarCardapio As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents cbxUsarTaxaServicoTerminal As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtNomeAppBelsaRia As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents cbxMinitorarAppSat As System.Windows.Forms.ComboBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cbxPermitirAbrirEntrega As System.Windows.Forms.ComboBox
    Friend WithEvents cbxUsarEmailAutomatico As System.Windows.Forms.ComboBox
    Friend WithEvents cbxFocu_Pesquisa_Cupom As System.Windows.Forms.ComboBox
    Friend WithEvents cbxUsarSat As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cbxModeloSat As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cbxImpressoraSat As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbxPermitirUnirComanda As System.Windows.Forms.ComboBox
    Friend WithEvents cbxMensAlerta As System.Windows.Forms.ComboBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbxIncluirTaxaCartao As System.Windows.Forms.ComboBox
    Friend WithEvents cbxImpAutomatica As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtCaminhoImpres As System.Windows.Forms.TextBox
    Friend WithEvents cbxQtd_Antes_Produto As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtTamCabec As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbxResolucao_de_Tela As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cbxPDVTouch As System.Windows.Forms.ComboBox
    Friend WithEvents txtTamCupom As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtTamRodap As System.Windows.Forms.TextBox
    Friend WithEvents cbxTerminalPadraoXml As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtTamColuna As System.Windows.Forms.TextBox
    Friend WithEvents cbxImpProdEntrega As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtTamLtrCabVend As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtViasEntrega As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbxImpEntregaC_S_Format As System.Windows.Forms.ComboBox
    Friend WithEvents txtTamLtrCupVend As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cbxtipoImpressaoGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents txtTamLtrRodVend As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cbxTeclasAtalhoCaixa As System.Windows.Forms.ComboBox
    Friend WithEvents txtTamColVenda As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbxRegravarComanda As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Centralizar = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxUsarSat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxModeloSat = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxImpressoraSat = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cbxMinitorarAppSat = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtNomeAppBelsaRia = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxMensAlerta = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbxImpAutomatica = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCaminhoImpres = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cbxtipoImpressaoGrupo = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cbxImpEntregaC_S_Format = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtViasEntrega = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cbxImpProdEntrega = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtTamCabec = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTamCupom = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTamRodap = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTamColuna = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtTamLtrCabVend = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTamLtrCupVend = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTamLtrRodVend = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtTamColVenda = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cbxSomarProduIguais = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cbxSenhaDestaque = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cbxQtd_Antes_Produto = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cbxBuscaProd = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cbxIniciarBuscaPor = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cbxMontadoVenda = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cbxRegravarComanda = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cbxTeclasAtalhoCaixa = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cbxTerminalPadraoXml = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cbxPDVTouch = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cbxResolucao_de_Tela = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cbxIncluirTaxaCartao = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cbxPermitirUnirComanda = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cbxFocu_Pesquisa_Cupom = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cbxUsarEmailAutomatico = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cbxPermitirAbrirEntrega = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cbxUsarTaxaServicoTerminal = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.cbxMonitorarCardapio = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtNomePc = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtNumeroCadastroCaixa = New System.Windows.Forms.TextBox()
        Me.ckbxCodigoJaUsado = New System.Windows.Forms.CheckBox()
        Me.btnCadastrar = New System.Windows.Forms.Button()
        Me.txtTelaInstrucao = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cbxUsatBalancaNesseTerminal = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cbxModeloBalanca = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cbxPortaCom = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cbxVelocidade = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cbxParidade = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtDataBits = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtStopBits = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtReadTimerout = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtWriteTimeout = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cbxTestarBalanca = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtRetornoBalanca = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cbxSelecao = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtCabecalhoOrc = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtRodapeOrc = New System.Windows.Forms.TextBox()
        Me.btnCupom = New System.Windows.Forms.Button()
        Me.btnGravar = New System.Windows.Forms.Button()
        Me.btnReiniciar = New System.Windows.Forms.Button()
        Me.btnSair = New System.Windows.Forms.Button()
        Me.Centralizar.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        Me.Centralizar.Controls.Add(Me.TabControl1)
        Me.Centralizar.Controls.Add(Me.btnGravar)
        Me.Centralizar.Controls.Add(Me.btnReiniciar)
        Me.Centralizar.Controls.Add(Me.btnSair)
        Me.Centralizar.Location = New System.Drawing.Point(11, 6)
        Me.Centralizar.Name = "Centralizar"
        Me.Centralizar.Size = New System.Drawing.Size(962, 515)
        Me.Centralizar.TabIndex = 0
        Me.Centralizar.TabStop = False
        Me.Centralizar.Text = "Configuração do Terminal"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 19)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(950, 450)
        Me.TabControl1.TabIndex = 0
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.cbxUsarSat)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.cbxModeloSat)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cbxImpressoraSat)
        Me.TabPage1.Controls.Add(Me.Label46)
        Me.TabPage1.Controls.Add(Me.cbxMinitorarAppSat)
        Me.TabPage1.Controls.Add(Me.Label52)
        Me.TabPage1.Controls.Add(Me.txtNomeAppBelsaRia)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cbxMensAlerta)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.cbxImpAutomatica)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtCaminhoImpres)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.cbxtipoImpressaoGrupo)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.cbxImpEntregaC_S_Format)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.txtViasEntrega)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.cbxImpProdEntrega)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtTamCabec)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txtTamCupom)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.txtTamRodap)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.txtTamColuna)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.txtTamLtrCabVend)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.txtTamLtrCupVend)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.txtTamLtrRodVend)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.txtTamColVenda)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.cbxSomarProduIguais)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.cbxSenhaDestaque)
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.cbxQtd_Antes_Produto)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.cbxBuscaProd)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.cbxIniciarBuscaPor)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.cbxMontadoVenda)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.cbxRegravarComanda)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.cbxTeclasAtalhoCaixa)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.cbxTerminalPadraoXml)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.cbxPDVTouch)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.cbxResolucao_de_Tela)
        Me.TabPage1.Controls.Add(Me.Label34)
        Me.TabPage1.Controls.Add(Me.cbxIncluirTaxaCartao)
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.TabPage1.Controls.Add(Me.cbxPermitirUnirComanda)
        Me.TabPage1.Controls.Add(Me.Label36)
        Me.TabPage1.Controls.Add(Me.cbxFocu_Pesquisa_Cupom)
        Me.TabPage1.Controls.Add(Me.Label37)
        Me.TabPage1.Controls.Add(Me.cbxUsarEmailAutomatico)
        Me.TabPage1.Controls.Add(Me.Label38)
        Me.TabPage1.Controls.Add(Me.cbxPermitirAbrirEntrega)
        Me.TabPage1.Controls.Add(Me.Label53)
        Me.TabPage1.Controls.Add(Me.cbxUsarTaxaServicoTerminal)
        Me.TabPage1.Controls.Add(Me.Label54)
        Me.TabPage1.Controls.Add(Me.cbxMonitorarCardapio)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(942, 424)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Terminal"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage2.Controls.Add(Me.Label39)
        Me.TabPage2.Controls.Add(Me.txtNomePc)
        Me.TabPage2.Controls.Add(Me.Label40)
        Me.TabPage2.Controls.Add(Me.txtNumeroCadastroCaixa)
        Me.TabPage2.Controls.Add(Me.ckbxCodigoJaUsado)
        Me.TabPage2.Controls.Add(Me.btnCadastrar)
        Me.TabPage2.Controls.Add(Me.txtTelaInstrucao)
        Me.TabPage2.Controls.Add(Me.Label41)
        Me.TabPage2.Controls.Add(Me.cbxUsatBalancaNesseTerminal)
        Me.TabPage2.Controls.Add(Me.Label42)
        Me.TabPage2.Controls.Add(Me.cbxModeloBalanca)
        Me.TabPage2.Controls.Add(Me.Label43)
        Me.TabPage2.Controls.Add(Me.cbxPortaCom)
        Me.TabPage2.Controls.Add(Me.Label44)
        Me.TabPage2.Controls.Add(Me.cbxVelocidade)
        Me.TabPage2.Controls.Add(Me.Label45)
        Me.TabPage2.Controls.Add(Me.cbxParidade)
        Me.TabPage2.Controls.Add(Me.Label48)
        Me.TabPage2.Controls.Add(Me.txtDataBits)
        Me.TabPage2.Controls.Add(Me.Label49)
        Me.TabPage2.Controls.Add(Me.txtStopBits)
        Me.TabPage2.Controls.Add(Me.Label50)
        Me.TabPage2.Controls.Add(Me.txtReadTimerout)
        Me.TabPage2.Controls.Add(Me.Label51)
        Me.TabPage2.Controls.Add(Me.txtWriteTimeout)
        Me.TabPage2.Controls.Add(Me.Label47)
        Me.TabPage2.Controls.Add(Me.cbxTestarBalanca)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.txtRetornoBalanca)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.cbxSelecao)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.txtCabecalhoOrc)
        Me.TabPage2.Controls.Add(Me.TextBox3)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.txtRodapeOrc)
        Me.TabPage2.Controls.Add(Me.btnCupom)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(942, 424)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Caixa / Balança / Cupom"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Usar SAT"
        Me.cbxUsarSat.FormattingEnabled = True
        Me.cbxUsarSat.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxUsarSat.Location = New System.Drawing.Point(158, 10)
        Me.cbxUsarSat.Name = "cbxUsarSat"
        Me.cbxUsarSat.Size = New System.Drawing.Size(150, 21)
        Me.cbxUsarSat.TabIndex = 1
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Modelo SAT"
        Me.cbxModeloSat.FormattingEnabled = True
        Me.cbxModeloSat.Items.AddRange(New Object() {"Nenhum", "Bematech RB-1000", "Control iD SAT iD", "Dimep D-SAT", "Elgin Linker", "Epson SAT A10", "Gertec GerSAT", "Sweda SS-1000", "Tanca TS-1000"})
        Me.cbxModeloSat.Location = New System.Drawing.Point(158, 37)
        Me.cbxModeloSat.Name = "cbxModeloSat"
        Me.cbxModeloSat.Size = New System.Drawing.Size(150, 21)
        Me.cbxModeloSat.TabIndex = 3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Impressora SAT"
        Me.cbxImpressoraSat.FormattingEnabled = True
        Me.cbxImpressoraSat.Items.AddRange(New Object() {"Nenhum", "Padrão", "Perto", "Bematech MP-2500", "Bematech MP-4200", "Daruma DR700", "Epson T20", "Elgin"})
        Me.cbxImpressoraSat.Location = New System.Drawing.Point(158, 64)
        Me.cbxImpressoraSat.Name = "cbxImpressoraSat"
        Me.cbxImpressoraSat.Size = New System.Drawing.Size(150, 21)
        Me.cbxImpressoraSat.TabIndex = 5
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 94)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(150, 13)
        Me.Label46.TabIndex = 6
        Me.Label46.Text = "Monitorar app SAT"
        Me.cbxMinitorarAppSat.FormattingEnabled = True
        Me.cbxMinitorarAppSat.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxMinitorarAppSat.Location = New System.Drawing.Point(158, 91)
        Me.cbxMinitorarAppSat.Name = "cbxMinitorarAppSat"
        Me.cbxMinitorarAppSat.Size = New System.Drawing.Size(150, 21)
        Me.cbxMinitorarAppSat.TabIndex = 7
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(6, 121)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(150, 13)
        Me.Label52.TabIndex = 8
        Me.Label52.Text = "Nome app SAT BelsaRia"
        Me.txtNomeAppBelsaRia.Location = New System.Drawing.Point(158, 118)
        Me.txtNomeAppBelsaRia.Name = "txtNomeAppBelsaRia"
        Me.txtNomeAppBelsaRia.Size = New System.Drawing.Size(150, 20)
        Me.txtNomeAppBelsaRia.TabIndex = 9
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Mensagem de alerta"
        Me.cbxMensAlerta.FormattingEnabled = True
        Me.cbxMensAlerta.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxMensAlerta.Location = New System.Drawing.Point(158, 145)
        Me.cbxMensAlerta.Name = "cbxMensAlerta"
        Me.cbxMensAlerta.Size = New System.Drawing.Size(150, 21)
        Me.cbxMensAlerta.TabIndex = 11
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Impressão automática"
        Me.cbxImpAutomatica.FormattingEnabled = True
        Me.cbxImpAutomatica.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxImpAutomatica.Location = New System.Drawing.Point(158, 172)
        Me.cbxImpAutomatica.Name = "cbxImpAutomatica"
        Me.cbxImpAutomatica.Size = New System.Drawing.Size(150, 21)
        Me.cbxImpAutomatica.TabIndex = 13
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 202)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Caminho impressora caixa"
        Me.txtCaminhoImpres.Location = New System.Drawing.Point(158, 199)
        Me.txtCaminhoImpres.Name = "txtCaminhoImpres"
        Me.txtCaminhoImpres.Size = New System.Drawing.Size(150, 20)
        Me.txtCaminhoImpres.TabIndex = 15
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 229)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(150, 13)
        Me.Label28.TabIndex = 16
        Me.Label28.Text = "Tipo impressão grupo"
        Me.cbxtipoImpressaoGrupo.FormattingEnabled = True
        Me.cbxtipoImpressaoGrupo.Items.AddRange(New Object() {"Completa", "Resumida"})
        Me.cbxtipoImpressaoGrupo.Location = New System.Drawing.Point(158, 226)
        Me.cbxtipoImpressaoGrupo.Name = "cbxtipoImpressaoGrupo"
        Me.cbxtipoImpressaoGrupo.Size = New System.Drawing.Size(150, 21)
        Me.cbxtipoImpressaoGrupo.TabIndex = 17
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 256)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(150, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Impressão entrega"
        Me.cbxImpEntregaC_S_Format.FormattingEnabled = True
        Me.cbxImpEntregaC_S_Format.Items.AddRange(New Object() {"Formatado", "Sem formatação"})
        Me.cbxImpEntregaC_S_Format.Location = New System.Drawing.Point(158, 253)
        Me.cbxImpEntregaC_S_Format.Name = "cbxImpEntregaC_S_Format"
        Me.cbxImpEntregaC_S_Format.Size = New System.Drawing.Size(150, 21)
        Me.cbxImpEntregaC_S_Format.TabIndex = 19
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 283)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 13)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Vias entrega"
        Me.txtViasEntrega.Location = New System.Drawing.Point(158, 280)
        Me.txtViasEntrega.Name = "txtViasEntrega"
        Me.txtViasEntrega.Size = New System.Drawing.Size(150, 20)
        Me.txtViasEntrega.TabIndex = 21
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 310)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(150, 13)
        Me.Label29.TabIndex = 22
        Me.Label29.Text = "Imprimir produtos entrega"
        Me.cbxImpProdEntrega.FormattingEnabled = True
        Me.cbxImpProdEntrega.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxImpProdEntrega.Location = New System.Drawing.Point(158, 307)
        Me.cbxImpProdEntrega.Name = "cbxImpProdEntrega"
        Me.cbxImpProdEntrega.Size = New System.Drawing.Size(150, 21)
        Me.cbxImpProdEntrega.TabIndex = 23
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(316, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Tam. cabeçalho orçamento"
        Me.txtTamCabec.Location = New System.Drawing.Point(468, 10)
        Me.txtTamCabec.Name = "txtTamCabec"
        Me.txtTamCabec.Size = New System.Drawing.Size(150, 20)
        Me.txtTamCabec.TabIndex = 25
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(316, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Tam. cupom orçamento"
        Me.txtTamCupom.Location = New System.Drawing.Point(468, 37)
        Me.txtTamCupom.Name = "txtTamCupom"
        Me.txtTamCupom.Size = New System.Drawing.Size(150, 20)
        Me.txtTamCupom.TabIndex = 27
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(316, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Tam. rodapé orçamento"
        Me.txtTamRodap.Location = New System.Drawing.Point(468, 64)
        Me.txtTamRodap.Name = "txtTamRodap"
        Me.txtTamRodap.Size = New System.Drawing.Size(150, 20)
        Me.txtTamRodap.TabIndex = 29
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(316, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(150, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Espaço coluna orçamento"
        Me.txtTamColuna.Location = New System.Drawing.Point(468, 91)
        Me.txtTamColuna.Name = "txtTamColuna"
        Me.txtTamColuna.Size = New System.Drawing.Size(150, 20)
        Me.txtTamColuna.TabIndex = 31
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(316, 121)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 13)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "Tam. cabeçalho venda"
        Me.txtTamLtrCabVend.Location = New System.Drawing.Point(468, 118)
        Me.txtTamLtrCabVend.Name = "txtTamLtrCabVend"
        Me.txtTamLtrCabVend.Size = New System.Drawing.Size(150, 20)
        Me.txtTamLtrCabVend.TabIndex = 33
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(316, 148)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Tam. cupom venda"
        Me.txtTamLtrCupVend.Location = New System.Drawing.Point(468, 145)
        Me.txtTamLtrCupVend.Name = "txtTamLtrCupVend"
        Me.txtTamLtrCupVend.Size = New System.Drawing.Size(150, 20)
        Me.txtTamLtrCupVend.TabIndex = 35
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(316, 175)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 13)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Tam. rodapé venda"
        Me.txtTamLtrRodVend.Location = New System.Drawing.Point(468, 172)
        Me.txtTamLtrRodVend.Name = "txtTamLtrRodVend"
        Me.txtTamLtrRodVend.Size = New System.Drawing.Size(150, 20)
        Me.txtTamLtrRodVend.TabIndex = 37
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(316, 202)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 13)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Espaço coluna venda"
        Me.txtTamColVenda.Location = New System.Drawing.Point(468, 199)
        Me.txtTamColVenda.Name = "txtTamColVenda"
        Me.txtTamColVenda.Size = New System.Drawing.Size(150, 20)
        Me.txtTamColVenda.TabIndex = 39
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(316, 229)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 13)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Impressão cupom"
        Me.cbxSomarProduIguais.FormattingEnabled = True
        Me.cbxSomarProduIguais.Items.AddRange(New Object() {"Completa", "Resumida"})
        Me.cbxSomarProduIguais.Location = New System.Drawing.Point(468, 226)
        Me.cbxSomarProduIguais.Name = "cbxSomarProduIguais"
        Me.cbxSomarProduIguais.Size = New System.Drawing.Size(150, 21)
        Me.cbxSomarProduIguais.TabIndex = 41
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(316, 256)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(150, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Imprimir senha destaque"
        Me.cbxSenhaDestaque.FormattingEnabled = True
        Me.cbxSenhaDestaque.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxSenhaDestaque.Location = New System.Drawing.Point(468, 253)
        Me.cbxSenhaDestaque.Name = "cbxSenhaDestaque"
        Me.cbxSenhaDestaque.Size = New System.Drawing.Size(150, 21)
        Me.cbxSenhaDestaque.TabIndex = 43
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(316, 283)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(150, 13)
        Me.Label30.TabIndex = 44
        Me.Label30.Text = "Qtd. antes do produto"
        Me.cbxQtd_Antes_Produto.FormattingEnabled = True
        Me.cbxQtd_Antes_Produto.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxQtd_Antes_Produto.Location = New System.Drawing.Point(468, 280)
        Me.cbxQtd_Antes_Produto.Name = "cbxQtd_Antes_Produto"
        Me.cbxQtd_Antes_Produto.Size = New System.Drawing.Size(150, 21)
        Me.cbxQtd_Antes_Produto.TabIndex = 45
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(626, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 13)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "Buscar produto"
        Me.cbxBuscaProd.FormattingEnabled = True
        Me.cbxBuscaProd.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxBuscaProd.Location = New System.Drawing.Point(778, 10)
        Me.cbxBuscaProd.Name = "cbxBuscaProd"
        Me.cbxBuscaProd.Size = New System.Drawing.Size(150, 21)
        Me.cbxBuscaProd.TabIndex = 47
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(626, 40)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(150, 13)
        Me.Label24.TabIndex = 48
        Me.Label24.Text = "Iniciar busca por"
        Me.cbxIniciarBuscaPor.FormattingEnabled = True
        Me.cbxIniciarBuscaPor.Items.AddRange(New Object() {"Código", "Descrição", "Código de barras"})
        Me.cbxIniciarBuscaPor.Location = New System.Drawing.Point(778, 37)
        Me.cbxIniciarBuscaPor.Name = "cbxIniciarBuscaPor"
        Me.cbxIniciarBuscaPor.Size = New System.Drawing.Size(150, 21)
        Me.cbxIniciarBuscaPor.TabIndex = 49
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(626, 67)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 13)
        Me.Label22.TabIndex = 50
        Me.Label22.Text = "Montado venda"
        Me.cbxMontadoVenda.FormattingEnabled = True
        Me.cbxMontadoVenda.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxMontadoVenda.Location = New System.Drawing.Point(778, 64)
        Me.cbxMontadoVenda.Name = "cbxMontadoVenda"
        Me.cbxMontadoVenda.Size = New System.Drawing.Size(150, 21)
        Me.cbxMontadoVenda.TabIndex = 51
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(626, 94)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(150, 13)
        Me.Label26.TabIndex = 52
        Me.Label26.Text = "Regravar comanda"
        Me.cbxRegravarComanda.FormattingEnabled = True
        Me.cbxRegravarComanda.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxRegravarComanda.Location = New System.Drawing.Point(778, 91)
        Me.cbxRegravarComanda.Name = "cbxRegravarComanda"
        Me.cbxRegravarComanda.Size = New System.Drawing.Size(150, 21)
        Me.cbxRegravarComanda.TabIndex = 53
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(626, 121)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(150, 13)
        Me.Label27.TabIndex = 54
        Me.Label27.Text = "Teclas atalho caixa"
        Me.cbxTeclasAtalhoCaixa.FormattingEnabled = True
        Me.cbxTeclasAtalhoCaixa.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxTeclasAtalhoCaixa.Location = New System.Drawing.Point(778, 118)
        Me.cbxTeclasAtalhoCaixa.Name = "cbxTeclasAtalhoCaixa"
        Me.cbxTeclasAtalhoCaixa.Size = New System.Drawing.Size(150, 21)
        Me.cbxTeclasAtalhoCaixa.TabIndex = 55
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(626, 148)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(150, 13)
        Me.Label31.TabIndex = 56
        Me.Label31.Text = "Terminal padrão XML"
        Me.cbxTerminalPadraoXml.FormattingEnabled = True
        Me.cbxTerminalPadraoXml.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxTerminalPadraoXml.Location = New System.Drawing.Point(778, 145)
        Me.cbxTerminalPadraoXml.Name = "cbxTerminalPadraoXml"
        Me.cbxTerminalPadraoXml.Size = New System.Drawing.Size(150, 21)
        Me.cbxTerminalPadraoXml.TabIndex = 57
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(626, 175)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(150, 13)
        Me.Label32.TabIndex = 58
        Me.Label32.Text = "PDV touch"
        Me.cbxPDVTouch.FormattingEnabled = True
        Me.cbxPDVTouch.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxPDVTouch.Location = New System.Drawing.Point(778, 172)
        Me.cbxPDVTouch.Name = "cbxPDVTouch"
        Me.cbxPDVTouch.Size = New System.Drawing.Size(150, 21)
        Me.cbxPDVTouch.TabIndex = 59
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(626, 202)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(150, 13)
        Me.Label33.TabIndex = 60
        Me.Label33.Text = "Resolução de tela"
        Me.cbxResolucao_de_Tela.FormattingEnabled = True
        Me.cbxResolucao_de_Tela.Items.AddRange(New Object() {"1366 X 768 (Recomendado)", "1024 X 768"})
        Me.cbxResolucao_de_Tela.Location = New System.Drawing.Point(778, 199)
        Me.cbxResolucao_de_Tela.Name = "cbxResolucao_de_Tela"
        Me.cbxResolucao_de_Tela.Size = New System.Drawing.Size(150, 21)
        Me.cbxResolucao_de_Tela.TabIndex = 61
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(626, 229)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(150, 13)
        Me.Label34.TabIndex = 62
        Me.Label34.Text = "Incluir taxa cartão"
        Me.cbxIncluirTaxaCartao.FormattingEnabled = True
        Me.cbxIncluirTaxaCartao.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxIncluirTaxaCartao.Location = New System.Drawing.Point(778, 226)
        Me.cbxIncluirTaxaCartao.Name = "cbxIncluirTaxaCartao"
        Me.cbxIncluirTaxaCartao.Size = New System.Drawing.Size(150, 21)
        Me.cbxIncluirTaxaCartao.TabIndex = 63
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(626, 256)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(150, 13)
        Me.Label35.TabIndex = 64
        Me.Label35.Text = "Permitir unificar comanda"
        Me.cbxPermitirUnirComanda.FormattingEnabled = True
        Me.cbxPermitirUnirComanda.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxPermitirUnirComanda.Location = New System.Drawing.Point(778, 253)
        Me.cbxPermitirUnirComanda.Name = "cbxPermitirUnirComanda"
        Me.cbxPermitirUnirComanda.Size = New System.Drawing.Size(150, 21)
        Me.cbxPermitirUnirComanda.TabIndex = 65
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(626, 283)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(150, 13)
        Me.Label36.TabIndex = 66
        Me.Label36.Text = "Foco pesquisa cupom"
        Me.cbxFocu_Pesquisa_Cupom.FormattingEnabled = True
        Me.cbxFocu_Pesquisa_Cupom.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxFocu_Pesquisa_Cupom.Location = New System.Drawing.Point(778, 280)
        Me.cbxFocu_Pesquisa_Cupom.Name = "cbxFocu_Pesquisa_Cupom"
        Me.cbxFocu_Pesquisa_Cupom.Size = New System.Drawing.Size(150, 21)
        Me.cbxFocu_Pesquisa_Cupom.TabIndex = 67
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(626, 310)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(150, 13)
        Me.Label37.TabIndex = 68
        Me.Label37.Text = "Usar e-mail automático"
        Me.cbxUsarEmailAutomatico.FormattingEnabled = True
        Me.cbxUsarEmailAutomatico.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxUsarEmailAutomatico.Location = New System.Drawing.Point(778, 307)
        Me.cbxUsarEmailAutomatico.Name = "cbxUsarEmailAutomatico"
        Me.cbxUsarEmailAutomatico.Size = New System.Drawing.Size(150, 21)
        Me.cbxUsarEmailAutomatico.TabIndex = 69
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(626, 337)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(150, 13)
        Me.Label38.TabIndex = 70
        Me.Label38.Text = "Permitir abrir entrega"
        Me.cbxPermitirAbrirEntrega.FormattingEnabled = True
        Me.cbxPermitirAbrirEntrega.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxPermitirAbrirEntrega.Location = New System.Drawing.Point(778, 334)
        Me.cbxPermitirAbrirEntrega.Name = "cbxPermitirAbrirEntrega"
        Me.cbxPermitirAbrirEntrega.Size = New System.Drawing.Size(150, 21)
        Me.cbxPermitirAbrirEntrega.TabIndex = 71
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(626, 364)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(150, 13)
        Me.Label53.TabIndex = 72
        Me.Label53.Text = "Usar taxa de serviço"
        Me.cbxUsarTaxaServicoTerminal.FormattingEnabled = True
        Me.cbxUsarTaxaServicoTerminal.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxUsarTaxaServicoTerminal.Location = New System.Drawing.Point(778, 361)
        Me.cbxUsarTaxaServicoTerminal.Name = "cbxUsarTaxaServicoTerminal"
        Me.cbxUsarTaxaServicoTerminal.Size = New System.Drawing.Size(150, 21)
        Me.cbxUsarTaxaServicoTerminal.TabIndex = 73
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(626, 391)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(150, 13)
        Me.Label54.TabIndex = 74
        Me.Label54.Text = "Monitorar cardápio"
        Me.cbxMonitorarCardapio.FormattingEnabled = True
        Me.cbxMonitorarCardapio.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxMonitorarCardapio.Location = New System.Drawing.Point(778, 388)
        Me.cbxMonitorarCardapio.Name = "cbxMonitorarCardapio"
        Me.cbxMonitorarCardapio.Size = New System.Drawing.Size(150, 21)
        Me.cbxMonitorarCardapio.TabIndex = 75
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 13)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(150, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Nome do PC"
        Me.txtNomePc.Location = New System.Drawing.Point(158, 10)
        Me.txtNomePc.Name = "txtNomePc"
        Me.txtNomePc.Size = New System.Drawing.Size(150, 20)
        Me.txtNomePc.TabIndex = 1
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 40)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(150, 13)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "Número do caixa"
        Me.txtNumeroCadastroCaixa.Location = New System.Drawing.Point(158, 37)
        Me.txtNumeroCadastroCaixa.Name = "txtNumeroCadastroCaixa"
        Me.txtNumeroCadastroCaixa.Size = New System.Drawing.Size(150, 20)
        Me.txtNumeroCadastroCaixa.TabIndex = 3
        Me.ckbxCodigoJaUsado.AutoSize = True
        Me.ckbxCodigoJaUsado.Location = New System.Drawing.Point(158, 64)
        Me.ckbxCodigoJaUsado.Name = "ckbxCodigoJaUsado"
        Me.ckbxCodigoJaUsado.Size = New System.Drawing.Size(155, 17)
        Me.ckbxCodigoJaUsado.TabIndex = 4
        Me.ckbxCodigoJaUsado.Text = "Usar código já cadastrado"
        Me.ckbxCodigoJaUsado.UseVisualStyleBackColor = True
        Me.btnCadastrar.Location = New System.Drawing.Point(158, 91)
        Me.btnCadastrar.Name = "btnCadastrar"
        Me.btnCadastrar.Size = New System.Drawing.Size(90, 24)
        Me.btnCadastrar.TabIndex = 5
        Me.btnCadastrar.Text = "Cadastrar"
        Me.btnCadastrar.UseVisualStyleBackColor = True
        Me.txtTelaInstrucao.Location = New System.Drawing.Point(6, 124)
        Me.txtTelaInstrucao.Name = "txtTelaInstrucao"
        Me.txtTelaInstrucao.Size = New System.Drawing.Size(302, 200)
        Me.txtTelaInstrucao.TabIndex = 6
        Me.txtTelaInstrucao.Multiline = True
        Me.txtTelaInstrucao.ReadOnly = True
        Me.txtTelaInstrucao.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(316, 13)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(150, 13)
        Me.Label41.TabIndex = 7
        Me.Label41.Text = "Usar balança no terminal"
        Me.cbxUsatBalancaNesseTerminal.FormattingEnabled = True
        Me.cbxUsatBalancaNesseTerminal.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxUsatBalancaNesseTerminal.Location = New System.Drawing.Point(468, 10)
        Me.cbxUsatBalancaNesseTerminal.Name = "cbxUsatBalancaNesseTerminal"
        Me.cbxUsatBalancaNesseTerminal.Size = New System.Drawing.Size(150, 21)
        Me.cbxUsatBalancaNesseTerminal.TabIndex = 8
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(316, 40)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(150, 13)
        Me.Label42.TabIndex = 9
        Me.Label42.Text = "Modelo balança"
        Me.cbxModeloBalanca.FormattingEnabled = True
        Me.cbxModeloBalanca.Items.AddRange(New Object() {"Toledo", "Filizola", "Urano", "Elgin"})
        Me.cbxModeloBalanca.Location = New System.Drawing.Point(468, 37)
        Me.cbxModeloBalanca.Name = "cbxModeloBalanca"
        Me.cbxModeloBalanca.Size = New System.Drawing.Size(150, 21)
        Me.cbxModeloBalanca.TabIndex = 10
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(316, 67)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(150, 13)
        Me.Label43.TabIndex = 11
        Me.Label43.Text = "Porta COM"
        Me.cbxPortaCom.FormattingEnabled = True
        Me.cbxPortaCom.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8"})
        Me.cbxPortaCom.Location = New System.Drawing.Point(468, 64)
        Me.cbxPortaCom.Name = "cbxPortaCom"
        Me.cbxPortaCom.Size = New System.Drawing.Size(150, 21)
        Me.cbxPortaCom.TabIndex = 12
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(316, 94)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(150, 13)
        Me.Label44.TabIndex = 13
        Me.Label44.Text = "Velocidade (baud)"
        Me.cbxVelocidade.FormattingEnabled = True
        Me.cbxVelocidade.Items.AddRange(New Object() {"2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbxVelocidade.Location = New System.Drawing.Point(468, 91)
        Me.cbxVelocidade.Name = "cbxVelocidade"
        Me.cbxVelocidade.Size = New System.Drawing.Size(150, 21)
        Me.cbxVelocidade.TabIndex = 14
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(316, 121)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(150, 13)
        Me.Label45.TabIndex = 15
        Me.Label45.Text = "Paridade"
        Me.cbxParidade.FormattingEnabled = True
        Me.cbxParidade.Items.AddRange(New Object() {"None", "Even", "Odd", "Mark", "Space"})
        Me.cbxParidade.Location = New System.Drawing.Point(468, 118)
        Me.cbxParidade.Name = "cbxParidade"
        Me.cbxParidade.Size = New System.Drawing.Size(150, 21)
        Me.cbxParidade.TabIndex = 16
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(316, 148)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(150, 13)
        Me.Label48.TabIndex = 17
        Me.Label48.Text = "Data bits"
        Me.txtDataBits.Location = New System.Drawing.Point(468, 145)
        Me.txtDataBits.Name = "txtDataBits"
        Me.txtDataBits.Size = New System.Drawing.Size(150, 20)
        Me.txtDataBits.TabIndex = 18
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(316, 175)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(150, 13)
        Me.Label49.TabIndex = 19
        Me.Label49.Text = "Stop bits"
        Me.txtStopBits.Location = New System.Drawing.Point(468, 172)
        Me.txtStopBits.Name = "txtStopBits"
        Me.txtStopBits.Size = New System.Drawing.Size(150, 20)
        Me.txtStopBits.TabIndex = 20
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(316, 202)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(150, 13)
        Me.Label50.TabIndex = 21
        Me.Label50.Text = "Read timeout"
        Me.txtReadTimerout.Location = New System.Drawing.Point(468, 199)
        Me.txtReadTimerout.Name = "txtReadTimerout"
        Me.txtReadTimerout.Size = New System.Drawing.Size(150, 20)
        Me.txtReadTimerout.TabIndex = 22
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(316, 229)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(150, 13)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "Write timeout"
        Me.txtWriteTimeout.Location = New System.Drawing.Point(468, 226)
        Me.txtWriteTimeout.Name = "txtWriteTimeout"
        Me.txtWriteTimeout.Size = New System.Drawing.Size(150, 20)
        Me.txtWriteTimeout.TabIndex = 24
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(316, 256)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(150, 13)
        Me.Label47.TabIndex = 25
        Me.Label47.Text = "Testar balança"
        Me.cbxTestarBalanca.FormattingEnabled = True
        Me.cbxTestarBalanca.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxTestarBalanca.Location = New System.Drawing.Point(468, 253)
        Me.cbxTestarBalanca.Name = "cbxTestarBalanca"
        Me.cbxTestarBalanca.Size = New System.Drawing.Size(150, 21)
        Me.cbxTestarBalanca.TabIndex = 26
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(316, 283)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(150, 13)
        Me.Label25.TabIndex = 27
        Me.Label25.Text = "Retorno balança"
        Me.txtRetornoBalanca.Location = New System.Drawing.Point(468, 280)
        Me.txtRetornoBalanca.Name = "txtRetornoBalanca"
        Me.txtRetornoBalanca.Size = New System.Drawing.Size(150, 20)
        Me.txtRetornoBalanca.TabIndex = 28
        Me.Button1.Location = New System.Drawing.Point(468, 307)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 24)
        Me.Button1.TabIndex = 29
        Me.Button1.Text = "Testar"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(626, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 13)
        Me.Label20.TabIndex = 30
        Me.Label20.Text = "Seleção"
        Me.cbxSelecao.FormattingEnabled = True
        Me.cbxSelecao.Items.AddRange(New Object() {"Orçamento", "Venda"})
        Me.cbxSelecao.Location = New System.Drawing.Point(778, 10)
        Me.cbxSelecao.Name = "cbxSelecao"
        Me.cbxSelecao.Size = New System.Drawing.Size(150, 21)
        Me.cbxSelecao.TabIndex = 31
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(626, 40)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(150, 13)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "Cabeçalho orçamento"
        Me.txtCabecalhoOrc.Location = New System.Drawing.Point(778, 37)
        Me.txtCabecalhoOrc.Name = "txtCabecalhoOrc"
        Me.txtCabecalhoOrc.Size = New System.Drawing.Size(150, 20)
        Me.txtCabecalhoOrc.TabIndex = 33
        Me.TextBox3.Location = New System.Drawing.Point(778, 64)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(150, 74)
        Me.TextBox3.TabIndex = 34
        Me.TextBox3.Multiline = True
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(626, 148)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(150, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Rodapé orçamento"
        Me.txtRodapeOrc.Location = New System.Drawing.Point(778, 145)
        Me.txtRodapeOrc.Name = "txtRodapeOrc"
        Me.txtRodapeOrc.Size = New System.Drawing.Size(150, 20)
        Me.txtRodapeOrc.TabIndex = 36
        Me.btnCupom.Location = New System.Drawing.Point(778, 172)
        Me.btnCupom.Name = "btnCupom"
        Me.btnCupom.Size = New System.Drawing.Size(90, 24)
        Me.btnCupom.TabIndex = 37
        Me.btnCupom.Text = "Cupom"
        Me.btnCupom.UseVisualStyleBackColor = True
        Me.btnGravar.Location = New System.Drawing.Point(668, 477)
        Me.btnGravar.Name = "btnGravar"
        Me.btnGravar.Size = New System.Drawing.Size(90, 28)
        Me.btnGravar.TabIndex = 1
        Me.btnGravar.Text = "Gravar"
        Me.btnGravar.UseVisualStyleBackColor = True
        Me.btnReiniciar.Location = New System.Drawing.Point(764, 477)
        Me.btnReiniciar.Name = "btnReiniciar"
        Me.btnReiniciar.Size = New System.Drawing.Size(90, 28)
        Me.btnReiniciar.TabIndex = 2
        Me.btnReiniciar.Text = "Reiniciar"
        Me.btnReiniciar.UseVisualStyleBackColor = True
        Me.btnSair.Location = New System.Drawing.Point(860, 477)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(90, 28)
        Me.btnSair.TabIndex = 3
        Me.btnSair.Text = "Sair"
        Me.btnSair.UseVisualStyleBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 527)
        Me.Controls.Add(Me.Centralizar)
        Me.KeyPreview = True
        Me.Name = "FormConfiguracaoTerminal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração do Terminal"
        Me.Centralizar.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
