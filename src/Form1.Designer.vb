Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ConferirPedido = New System.Windows.Forms.Timer(Me.components)
        Me.lblDataSql = New System.Windows.Forms.Label()
        Me.lblHoraSql = New System.Windows.Forms.Label()
        Me.lblOperacao = New System.Windows.Forms.Label()
        Me.lblConexao = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblTipoImpresssao = New System.Windows.Forms.Label()
        Me.txtInformacoes = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.btnVerImpressorasPC = New System.Windows.Forms.Button()
        Me.btnConfiguracaoTerminal = New System.Windows.Forms.Button()
        Me.lblimpressoraPedidos = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbxTipoLinhaMp4200 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbxUsarTaxaServico = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCodTaxaEntrega = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtCodTaxaServico = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbxCorteImpressora = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbxSaltos = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbxTipoImpressora = New System.Windows.Forms.ComboBox()
        Me.btnGravarTipoImpressora = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbxImpressoraSat = New System.Windows.Forms.ComboBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbxTipoBusca = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnGravar_Local = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSenhaLocal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUsuarioLocal = New System.Windows.Forms.TextBox()
        Me.txtBancoLocal = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServidorLocal = New System.Windows.Forms.TextBox()
        Me.btnTestar_Local = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnImprimirTeste = New System.Windows.Forms.Button()
        Me.txtFalhas = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.txtOrientacao = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtSaltoCorte = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cbxImpressoraGrupo = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cbxVisualizar = New System.Windows.Forms.CheckBox()
        Me.btnPDFTeste = New System.Windows.Forms.Button()
        Me.btntesteImpressao = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnSalvarImpressoraGrupo = New System.Windows.Forms.Button()
        Me.GrupoComboBox = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxNegCabecalho = New System.Windows.Forms.CheckBox()
        Me.txtTamanhoCabecalho = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxNegVlrProduto = New System.Windows.Forms.CheckBox()
        Me.txtTamVlrProduto = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxNegObsProduto = New System.Windows.Forms.CheckBox()
        Me.txtTamObsProduto = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxNegDescProduto = New System.Windows.Forms.CheckBox()
        Me.txtTamDescProduto = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBoxNegCodProduto = New System.Windows.Forms.CheckBox()
        Me.txtTamCodProduto = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPrimeiraColuna = New System.Windows.Forms.TextBox()
        Me.txtLarguraImpressao = New System.Windows.Forms.TextBox()
        Me.txtQuantidadeColuna = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.impressoraComboBox = New System.Windows.Forms.ComboBox()
        Me.lblNumeroLinha = New System.Windows.Forms.Label()
        Me.cbxCorteAuxiliar = New System.Windows.Forms.CheckBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.pboxLogo = New System.Windows.Forms.PictureBox()
        Me.pboxQRCode = New System.Windows.Forms.PictureBox()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtSaltoDelivery = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cbxModeloDelivery = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.cbxVisualizar_Delivery = New System.Windows.Forms.CheckBox()
        Me.btnPDFDelivery = New System.Windows.Forms.Button()
        Me.btnTexteDelivery = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnSalvarDelivery = New System.Windows.Forms.Button()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.txtTamanhFonteDelivery = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtPrimeiraColDelivery = New System.Windows.Forms.TextBox()
        Me.txtLarguraDelivery = New System.Windows.Forms.TextBox()
        Me.txtQtdColunaDelivery = New System.Windows.Forms.TextBox()
        Me.cbxImpressoraDelivery = New System.Windows.Forms.ComboBox()
        Me.cbxCorteDelivery = New System.Windows.Forms.CheckBox()
        Me.btnLimpar = New System.Windows.Forms.Button()
        Me.checkteste = New System.Windows.Forms.CheckBox()
        Me.lblRasaoEmpresa = New System.Windows.Forms.Label()
        Me.lblusarBancoDados = New System.Windows.Forms.Label()
        Me.lblWhere = New System.Windows.Forms.Label()
        Me.cbxLimiteTempo = New System.Windows.Forms.CheckBox()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.svfd1 = New System.Windows.Forms.SaveFileDialog()
        Me.CheckBoxImpressaoDireta = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PrintDelivery = New System.Drawing.Printing.PrintDocument()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.pboxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pboxQRCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConferirPedido
        '
        Me.ConferirPedido.Enabled = True
        Me.ConferirPedido.Interval = 1000
        '
        'lblDataSql
        '
        Me.lblDataSql.AutoSize = True
        Me.lblDataSql.Location = New System.Drawing.Point(478, 84)
        Me.lblDataSql.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDataSql.Name = "lblDataSql"
        Me.lblDataSql.Size = New System.Drawing.Size(82, 17)
        Me.lblDataSql.TabIndex = 1139
        Me.lblDataSql.Text = "dd/MM/yyyy"
        '
        'lblHoraSql
        '
        Me.lblHoraSql.AutoSize = True
        Me.lblHoraSql.Location = New System.Drawing.Point(630, 84)
        Me.lblHoraSql.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHoraSql.Name = "lblHoraSql"
        Me.lblHoraSql.Size = New System.Drawing.Size(72, 17)
        Me.lblHoraSql.TabIndex = 1140
        Me.lblHoraSql.Text = "HH:mm:ss"
        '
        'lblOperacao
        '
        Me.lblOperacao.AutoSize = True
        Me.lblOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperacao.Location = New System.Drawing.Point(139, 61)
        Me.lblOperacao.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOperacao.Name = "lblOperacao"
        Me.lblOperacao.Size = New System.Drawing.Size(77, 38)
        Me.lblOperacao.TabIndex = 1144
        Me.lblOperacao.Text = ">>>"
        '
        'lblConexao
        '
        Me.lblConexao.AutoSize = True
        Me.lblConexao.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConexao.Location = New System.Drawing.Point(128, 40)
        Me.lblConexao.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblConexao.Name = "lblConexao"
        Me.lblConexao.Size = New System.Drawing.Size(99, 20)
        Me.lblConexao.TabIndex = 1143
        Me.lblConexao.Text = "CONEXÃO"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Enabled = False
        Me.TabControl1.Location = New System.Drawing.Point(31, 124)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(779, 399)
        Me.TabControl1.TabIndex = 1145
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage1.Controls.Add(Me.lblTipoImpresssao)
        Me.TabPage1.Controls.Add(Me.txtInformacoes)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(771, 370)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Mapa de mesas"
        '
        'lblTipoImpresssao
        '
        Me.lblTipoImpresssao.AutoSize = True
        Me.lblTipoImpresssao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoImpresssao.Location = New System.Drawing.Point(14, 345)
        Me.lblTipoImpresssao.Name = "lblTipoImpresssao"
        Me.lblTipoImpresssao.Size = New System.Drawing.Size(153, 18)
        Me.lblTipoImpresssao.TabIndex = 36
        Me.lblTipoImpresssao.Text = "Tipo de impressão:"
        '
        'txtInformacoes
        '
        Me.txtInformacoes.Location = New System.Drawing.Point(333, 29)
        Me.txtInformacoes.Multiline = True
        Me.txtInformacoes.Name = "txtInformacoes"
        Me.txtInformacoes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInformacoes.Size = New System.Drawing.Size(310, 312)
        Me.txtInformacoes.TabIndex = 1149
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.ImageCupom
        Me.PictureBox3.Location = New System.Drawing.Point(17, 29)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(300, 312)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 1148
        Me.PictureBox3.TabStop = False
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage4.Controls.Add(Me.btnVerImpressorasPC)
        Me.TabPage4.Controls.Add(Me.btnConfiguracaoTerminal)
        Me.TabPage4.Controls.Add(Me.lblimpressoraPedidos)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.cbxTipoLinhaMp4200)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.cbxUsarTaxaServico)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.txtCodTaxaEntrega)
        Me.TabPage4.Controls.Add(Me.Label14)
        Me.TabPage4.Controls.Add(Me.txtCodTaxaServico)
        Me.TabPage4.Controls.Add(Me.Label15)
        Me.TabPage4.Controls.Add(Me.cbxCorteImpressora)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.cbxSaltos)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.cbxTipoImpressora)
        Me.TabPage4.Controls.Add(Me.btnGravarTipoImpressora)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.cbxImpressoraSat)
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Size = New System.Drawing.Size(771, 370)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Impressora"
        Me.TabPage4.UseWaitCursor = True
        '
        'btnVerImpressorasPC
        '
        Me.btnVerImpressorasPC.Location = New System.Drawing.Point(489, 25)
        Me.btnVerImpressorasPC.Name = "btnVerImpressorasPC"
        Me.btnVerImpressorasPC.Size = New System.Drawing.Size(159, 54)
        Me.btnVerImpressorasPC.TabIndex = 1145
        Me.btnVerImpressorasPC.Text = "Ver Impressoras PC"
        Me.btnVerImpressorasPC.UseVisualStyleBackColor = True
        Me.btnVerImpressorasPC.UseWaitCursor = True
        '
        'btnConfiguracaoTerminal
        '
        Me.btnConfiguracaoTerminal.Location = New System.Drawing.Point(489, 90)
        Me.btnConfiguracaoTerminal.Name = "btnConfiguracaoTerminal"
        Me.btnConfiguracaoTerminal.Size = New System.Drawing.Size(159, 54)
        Me.btnConfiguracaoTerminal.TabIndex = 1146
        Me.btnConfiguracaoTerminal.Text = "Configuração do Terminal"
        Me.btnConfiguracaoTerminal.UseVisualStyleBackColor = True
        '
        'lblimpressoraPedidos
        '
        Me.lblimpressoraPedidos.AutoSize = True
        Me.lblimpressoraPedidos.Location = New System.Drawing.Point(20, 4)
        Me.lblimpressoraPedidos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblimpressoraPedidos.Name = "lblimpressoraPedidos"
        Me.lblimpressoraPedidos.Size = New System.Drawing.Size(123, 17)
        Me.lblimpressoraPedidos.TabIndex = 1144
        Me.lblimpressoraPedidos.Text = "Modelo impressao"
        Me.lblimpressoraPedidos.UseWaitCursor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(249, 272)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 17)
        Me.Label6.TabIndex = 1089
        Me.Label6.Text = "Tipo Linha Mp4200"
        Me.Label6.UseWaitCursor = True
        Me.Label6.Visible = False
        '
        'cbxTipoLinhaMp4200
        '
        Me.cbxTipoLinhaMp4200.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxTipoLinhaMp4200.FormattingEnabled = True
        Me.cbxTipoLinhaMp4200.Location = New System.Drawing.Point(253, 291)
        Me.cbxTipoLinhaMp4200.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxTipoLinhaMp4200.Name = "cbxTipoLinhaMp4200"
        Me.cbxTipoLinhaMp4200.Size = New System.Drawing.Size(196, 33)
        Me.cbxTipoLinhaMp4200.TabIndex = 1088
        Me.cbxTipoLinhaMp4200.UseWaitCursor = True
        Me.cbxTipoLinhaMp4200.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(819, 31)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(124, 17)
        Me.Label13.TabIndex = 1087
        Me.Label13.Text = "Usar Taxa Serviço"
        Me.Label13.UseWaitCursor = True
        Me.Label13.Visible = False
        '
        'cbxUsarTaxaServico
        '
        Me.cbxUsarTaxaServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUsarTaxaServico.FormattingEnabled = True
        Me.cbxUsarTaxaServico.Items.AddRange(New Object() {"Sim", "Nao"})
        Me.cbxUsarTaxaServico.Location = New System.Drawing.Point(823, 50)
        Me.cbxUsarTaxaServico.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxUsarTaxaServico.Name = "cbxUsarTaxaServico"
        Me.cbxUsarTaxaServico.Size = New System.Drawing.Size(196, 33)
        Me.cbxUsarTaxaServico.TabIndex = 1086
        Me.cbxUsarTaxaServico.Text = "Sim"
        Me.cbxUsarTaxaServico.UseWaitCursor = True
        Me.cbxUsarTaxaServico.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(467, 206)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(181, 20)
        Me.Label5.TabIndex = 1085
        Me.Label5.Text = "Codigo taxa de entrega"
        Me.Label5.UseWaitCursor = True
        Me.Label5.Visible = False
        '
        'txtCodTaxaEntrega
        '
        Me.txtCodTaxaEntrega.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodTaxaEntrega.Location = New System.Drawing.Point(823, 171)
        Me.txtCodTaxaEntrega.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCodTaxaEntrega.Name = "txtCodTaxaEntrega"
        Me.txtCodTaxaEntrega.Size = New System.Drawing.Size(203, 26)
        Me.txtCodTaxaEntrega.TabIndex = 1084
        Me.txtCodTaxaEntrega.UseWaitCursor = True
        Me.txtCodTaxaEntrega.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(467, 155)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(179, 20)
        Me.Label14.TabIndex = 1083
        Me.Label14.Text = "Codigo taxa de serviço"
        Me.Label14.UseWaitCursor = True
        Me.Label14.Visible = False
        '
        'txtCodTaxaServico
        '
        Me.txtCodTaxaServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodTaxaServico.Location = New System.Drawing.Point(823, 121)
        Me.txtCodTaxaServico.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCodTaxaServico.Name = "txtCodTaxaServico"
        Me.txtCodTaxaServico.Size = New System.Drawing.Size(203, 26)
        Me.txtCodTaxaServico.TabIndex = 1080
        Me.txtCodTaxaServico.UseWaitCursor = True
        Me.txtCodTaxaServico.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(20, 206)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(188, 17)
        Me.Label15.TabIndex = 1079
        Me.Label15.Text = "Tipo de Corte da Impressora"
        Me.Label15.UseWaitCursor = True
        Me.Label15.Visible = False
        '
        'cbxCorteImpressora
        '
        Me.cbxCorteImpressora.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxCorteImpressora.FormattingEnabled = True
        Me.cbxCorteImpressora.Items.AddRange(New Object() {"Padrao", "PorDLL"})
        Me.cbxCorteImpressora.Location = New System.Drawing.Point(24, 226)
        Me.cbxCorteImpressora.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxCorteImpressora.Name = "cbxCorteImpressora"
        Me.cbxCorteImpressora.Size = New System.Drawing.Size(196, 33)
        Me.cbxCorteImpressora.TabIndex = 1078
        Me.cbxCorteImpressora.UseWaitCursor = True
        Me.cbxCorteImpressora.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(334, 206)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(116, 17)
        Me.Label12.TabIndex = 1077
        Me.Label12.Text = "Saltos Impressão"
        Me.Label12.UseWaitCursor = True
        Me.Label12.Visible = False
        '
        'cbxSaltos
        '
        Me.cbxSaltos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSaltos.FormattingEnabled = True
        Me.cbxSaltos.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5"})
        Me.cbxSaltos.Location = New System.Drawing.Point(338, 226)
        Me.cbxSaltos.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxSaltos.Name = "cbxSaltos"
        Me.cbxSaltos.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbxSaltos.Size = New System.Drawing.Size(111, 33)
        Me.cbxSaltos.TabIndex = 1076
        Me.cbxSaltos.Text = "1"
        Me.cbxSaltos.UseWaitCursor = True
        Me.cbxSaltos.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(249, 136)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 17)
        Me.Label11.TabIndex = 1075
        Me.Label11.Text = "Tipo Impressora"
        Me.Label11.UseWaitCursor = True
        Me.Label11.Visible = False
        '
        'cbxTipoImpressora
        '
        Me.cbxTipoImpressora.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxTipoImpressora.FormattingEnabled = True
        Me.cbxTipoImpressora.Items.AddRange(New Object() {"Completa", "Resumida"})
        Me.cbxTipoImpressora.Location = New System.Drawing.Point(253, 155)
        Me.cbxTipoImpressora.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxTipoImpressora.Name = "cbxTipoImpressora"
        Me.cbxTipoImpressora.Size = New System.Drawing.Size(196, 33)
        Me.cbxTipoImpressora.TabIndex = 1074
        Me.cbxTipoImpressora.UseWaitCursor = True
        Me.cbxTipoImpressora.Visible = False
        '
        'btnGravarTipoImpressora
        '
        Me.btnGravarTipoImpressora.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravarTipoImpressora.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravarTipoImpressora.Location = New System.Drawing.Point(23, 276)
        Me.btnGravarTipoImpressora.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGravarTipoImpressora.Name = "btnGravarTipoImpressora"
        Me.btnGravarTipoImpressora.Size = New System.Drawing.Size(197, 64)
        Me.btnGravarTipoImpressora.TabIndex = 1073
        Me.btnGravarTipoImpressora.Text = "Gravar"
        Me.btnGravarTipoImpressora.UseVisualStyleBackColor = False
        Me.btnGravarTipoImpressora.UseWaitCursor = True
        Me.btnGravarTipoImpressora.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 136)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 17)
        Me.Label10.TabIndex = 1072
        Me.Label10.Text = "Modelo de impressora"
        Me.Label10.UseWaitCursor = True
        Me.Label10.Visible = False
        '
        'cbxImpressoraSat
        '
        Me.cbxImpressoraSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxImpressoraSat.FormattingEnabled = True
        Me.cbxImpressoraSat.Items.AddRange(New Object() {"Nenhum", "Padrão", "Perto", "Bematech MP-2500", "Daruma DR700", "Epson T20", "Elgin"})
        Me.cbxImpressoraSat.Location = New System.Drawing.Point(24, 155)
        Me.cbxImpressoraSat.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxImpressoraSat.Name = "cbxImpressoraSat"
        Me.cbxImpressoraSat.Size = New System.Drawing.Size(196, 33)
        Me.cbxImpressoraSat.TabIndex = 1071
        Me.cbxImpressoraSat.UseWaitCursor = True
        Me.cbxImpressoraSat.Visible = False
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage7.Controls.Add(Me.GroupBox1)
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Size = New System.Drawing.Size(771, 370)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Banco de Dados"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbxTipoBusca)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.btnGravar_Local)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtSenhaLocal)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtUsuarioLocal)
        Me.GroupBox1.Controls.Add(Me.txtBancoLocal)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtServidorLocal)
        Me.GroupBox1.Controls.Add(Me.btnTestar_Local)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(71, 25)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(501, 319)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Banco Sistema"
        '
        'cbxTipoBusca
        '
        Me.cbxTipoBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxTipoBusca.FormattingEnabled = True
        Me.cbxTipoBusca.Items.AddRange(New Object() {"Where", "Tempo"})
        Me.cbxTipoBusca.Location = New System.Drawing.Point(277, 225)
        Me.cbxTipoBusca.Name = "cbxTipoBusca"
        Me.cbxTipoBusca.Size = New System.Drawing.Size(203, 28)
        Me.cbxTipoBusca.TabIndex = 26
        Me.cbxTipoBusca.Text = "Tempo"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(36, 233)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(94, 20)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Tipo Busca"
        '
        'btnGravar_Local
        '
        Me.btnGravar_Local.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravar_Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravar_Local.Location = New System.Drawing.Point(353, 276)
        Me.btnGravar_Local.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGravar_Local.Name = "btnGravar_Local"
        Me.btnGravar_Local.Size = New System.Drawing.Size(128, 28)
        Me.btnGravar_Local.TabIndex = 5
        Me.btnGravar_Local.Text = "Gravar"
        Me.btnGravar_Local.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(36, 191)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Senha do Banco de dados"
        '
        'txtSenhaLocal
        '
        Me.txtSenhaLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaLocal.Location = New System.Drawing.Point(277, 182)
        Me.txtSenhaLocal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenhaLocal.Name = "txtSenhaLocal"
        Me.txtSenhaLocal.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaLocal.Size = New System.Drawing.Size(203, 26)
        Me.txtSenhaLocal.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(36, 142)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 20)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Usuário do Banco de Dados"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(36, 94)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(206, 20)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Nome do Banco de Dados"
        '
        'txtUsuarioLocal
        '
        Me.txtUsuarioLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioLocal.Location = New System.Drawing.Point(277, 133)
        Me.txtUsuarioLocal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsuarioLocal.Name = "txtUsuarioLocal"
        Me.txtUsuarioLocal.Size = New System.Drawing.Size(203, 26)
        Me.txtUsuarioLocal.TabIndex = 2
        '
        'txtBancoLocal
        '
        Me.txtBancoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBancoLocal.Location = New System.Drawing.Point(277, 85)
        Me.txtBancoLocal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBancoLocal.Name = "txtBancoLocal"
        Me.txtBancoLocal.Size = New System.Drawing.Size(203, 26)
        Me.txtBancoLocal.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(36, 42)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Local do Servidor"
        '
        'txtServidorLocal
        '
        Me.txtServidorLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidorLocal.Location = New System.Drawing.Point(277, 38)
        Me.txtServidorLocal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtServidorLocal.Name = "txtServidorLocal"
        Me.txtServidorLocal.Size = New System.Drawing.Size(203, 26)
        Me.txtServidorLocal.TabIndex = 0
        '
        'btnTestar_Local
        '
        Me.btnTestar_Local.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTestar_Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestar_Local.Location = New System.Drawing.Point(217, 276)
        Me.btnTestar_Local.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTestar_Local.Name = "btnTestar_Local"
        Me.btnTestar_Local.Size = New System.Drawing.Size(128, 28)
        Me.btnTestar_Local.TabIndex = 4
        Me.btnTestar_Local.Text = "Testar"
        Me.btnTestar_Local.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage2.Controls.Add(Me.btnImprimirTeste)
        Me.TabPage2.Controls.Add(Me.txtFalhas)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(771, 370)
        Me.TabPage2.TabIndex = 7
        Me.TabPage2.Text = "Falhas"
        '
        'btnImprimirTeste
        '
        Me.btnImprimirTeste.Location = New System.Drawing.Point(394, 329)
        Me.btnImprimirTeste.Name = "btnImprimirTeste"
        Me.btnImprimirTeste.Size = New System.Drawing.Size(112, 35)
        Me.btnImprimirTeste.TabIndex = 1152
        Me.btnImprimirTeste.Text = "Imprimir"
        Me.btnImprimirTeste.UseVisualStyleBackColor = True
        '
        'txtFalhas
        '
        Me.txtFalhas.Location = New System.Drawing.Point(22, 16)
        Me.txtFalhas.Multiline = True
        Me.txtFalhas.Name = "txtFalhas"
        Me.txtFalhas.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFalhas.Size = New System.Drawing.Size(618, 307)
        Me.txtFalhas.TabIndex = 1150
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage3.Controls.Add(Me.txtOrientacao)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(771, 370)
        Me.TabPage3.TabIndex = 8
        Me.TabPage3.Text = "Orientação"
        '
        'txtOrientacao
        '
        Me.txtOrientacao.Location = New System.Drawing.Point(11, 11)
        Me.txtOrientacao.Multiline = True
        Me.txtOrientacao.Name = "txtOrientacao"
        Me.txtOrientacao.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOrientacao.Size = New System.Drawing.Size(639, 348)
        Me.txtOrientacao.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(771, 370)
        Me.TabPage5.TabIndex = 9
        Me.TabPage5.Text = "Impressão Direta"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtSaltoCorte)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.cbxImpressoraGrupo)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        Me.GroupBox2.Controls.Add(Me.cbxVisualizar)
        Me.GroupBox2.Controls.Add(Me.btnPDFTeste)
        Me.GroupBox2.Controls.Add(Me.btntesteImpressao)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.btnSalvarImpressoraGrupo)
        Me.GroupBox2.Controls.Add(Me.GrupoComboBox)
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel7)
        Me.GroupBox2.Controls.Add(Me.impressoraComboBox)
        Me.GroupBox2.Controls.Add(Me.lblNumeroLinha)
        Me.GroupBox2.Controls.Add(Me.cbxCorteAuxiliar)
        Me.GroupBox2.Location = New System.Drawing.Point(62, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(633, 355)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Groupo"
        '
        'txtSaltoCorte
        '
        Me.txtSaltoCorte.Location = New System.Drawing.Point(17, 320)
        Me.txtSaltoCorte.Name = "txtSaltoCorte"
        Me.txtSaltoCorte.Size = New System.Drawing.Size(100, 22)
        Me.txtSaltoCorte.TabIndex = 1089
        Me.txtSaltoCorte.Text = "3"
        Me.txtSaltoCorte.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(9, 299)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(116, 17)
        Me.Label25.TabIndex = 1088
        Me.Label25.Text = "Saltos para corte"
        '
        'cbxImpressoraGrupo
        '
        Me.cbxImpressoraGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxImpressoraGrupo.FormattingEnabled = True
        Me.cbxImpressoraGrupo.Items.AddRange(New Object() {"Nenhum", "Padrão", "Perto", "Bematech MP-2500", "Bematech MP-4200", "Daruma DR700", "Epson T20", "Elgin"})
        Me.cbxImpressoraGrupo.Location = New System.Drawing.Point(154, 320)
        Me.cbxImpressoraGrupo.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxImpressoraGrupo.Name = "cbxImpressoraGrupo"
        Me.cbxImpressoraGrupo.Size = New System.Drawing.Size(325, 24)
        Me.cbxImpressoraGrupo.TabIndex = 1087
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(151, 299)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(128, 17)
        Me.Label24.TabIndex = 38
        Me.Label24.Text = "Modelo Impressora"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.AtualizarII
        Me.PictureBox2.Location = New System.Drawing.Point(34, 99)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(57, 50)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 33
        Me.PictureBox2.TabStop = False
        '
        'cbxVisualizar
        '
        Me.cbxVisualizar.AutoSize = True
        Me.cbxVisualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxVisualizar.Location = New System.Drawing.Point(5, 79)
        Me.cbxVisualizar.Name = "cbxVisualizar"
        Me.cbxVisualizar.Size = New System.Drawing.Size(146, 22)
        Me.cbxVisualizar.TabIndex = 32
        Me.cbxVisualizar.Text = "Vizualizar Arquivo"
        Me.cbxVisualizar.UseVisualStyleBackColor = True
        '
        'btnPDFTeste
        '
        Me.btnPDFTeste.Location = New System.Drawing.Point(425, 96)
        Me.btnPDFTeste.Name = "btnPDFTeste"
        Me.btnPDFTeste.Size = New System.Drawing.Size(191, 53)
        Me.btnPDFTeste.TabIndex = 31
        Me.btnPDFTeste.Text = "PDF"
        Me.btnPDFTeste.UseVisualStyleBackColor = True
        '
        'btntesteImpressao
        '
        Me.btntesteImpressao.Location = New System.Drawing.Point(209, 96)
        Me.btntesteImpressao.Name = "btntesteImpressao"
        Me.btntesteImpressao.Size = New System.Drawing.Size(192, 53)
        Me.btntesteImpressao.TabIndex = 30
        Me.btntesteImpressao.Text = "Teste Impressão"
        Me.btntesteImpressao.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(5, 58)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(170, 18)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "Impressora Instalada:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(7, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(167, 18)
        Me.Label18.TabIndex = 28
        Me.Label18.Text = "Grupo dos Produtos:"
        '
        'btnSalvarImpressoraGrupo
        '
        Me.btnSalvarImpressoraGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvarImpressoraGrupo.Location = New System.Drawing.Point(509, 15)
        Me.btnSalvarImpressoraGrupo.Name = "btnSalvarImpressoraGrupo"
        Me.btnSalvarImpressoraGrupo.Size = New System.Drawing.Size(107, 67)
        Me.btnSalvarImpressoraGrupo.TabIndex = 27
        Me.btnSalvarImpressoraGrupo.Text = "Salvar"
        Me.btnSalvarImpressoraGrupo.UseVisualStyleBackColor = True
        '
        'GrupoComboBox
        '
        Me.GrupoComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrupoComboBox.FormattingEnabled = True
        Me.GrupoComboBox.Location = New System.Drawing.Point(209, 15)
        Me.GrupoComboBox.Name = "GrupoComboBox"
        Me.GrupoComboBox.Size = New System.Drawing.Size(289, 28)
        Me.GrupoComboBox.TabIndex = 26
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 4
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel5, 1, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel4, 3, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel3, 2, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel2, 1, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.TableLayoutPanel1, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label9, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label16, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label17, 3, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.txtPrimeiraColuna, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.txtLarguraImpressao, 2, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.txtQuantidadeColuna, 3, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label20, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.Label21, 1, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.Label22, 2, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.Label23, 3, 2)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(6, 163)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 4
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(621, 128)
        Me.TableLayoutPanel7.TabIndex = 25
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.CheckBoxNegCabecalho, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtTamanhoCabecalho, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(158, 28)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(149, 28)
        Me.TableLayoutPanel5.TabIndex = 35
        '
        'CheckBoxNegCabecalho
        '
        Me.CheckBoxNegCabecalho.AutoSize = True
        Me.CheckBoxNegCabecalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNegCabecalho.Location = New System.Drawing.Point(109, 3)
        Me.CheckBoxNegCabecalho.Name = "CheckBoxNegCabecalho"
        Me.CheckBoxNegCabecalho.Size = New System.Drawing.Size(37, 22)
        Me.CheckBoxNegCabecalho.TabIndex = 33
        Me.CheckBoxNegCabecalho.Text = "N"
        Me.CheckBoxNegCabecalho.UseVisualStyleBackColor = True
        '
        'txtTamanhoCabecalho
        '
        Me.txtTamanhoCabecalho.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamanhoCabecalho.Location = New System.Drawing.Point(3, 3)
        Me.txtTamanhoCabecalho.Name = "txtTamanhoCabecalho"
        Me.txtTamanhoCabecalho.Size = New System.Drawing.Size(100, 22)
        Me.txtTamanhoCabecalho.TabIndex = 5
        Me.txtTamanhoCabecalho.Text = "8"
        Me.txtTamanhoCabecalho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.CheckBoxNegVlrProduto, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtTamVlrProduto, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(468, 91)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(140, 28)
        Me.TableLayoutPanel4.TabIndex = 35
        '
        'CheckBoxNegVlrProduto
        '
        Me.CheckBoxNegVlrProduto.AutoSize = True
        Me.CheckBoxNegVlrProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNegVlrProduto.Location = New System.Drawing.Point(95, 3)
        Me.CheckBoxNegVlrProduto.Name = "CheckBoxNegVlrProduto"
        Me.CheckBoxNegVlrProduto.Size = New System.Drawing.Size(42, 22)
        Me.CheckBoxNegVlrProduto.TabIndex = 34
        Me.CheckBoxNegVlrProduto.Text = "N"
        Me.CheckBoxNegVlrProduto.UseVisualStyleBackColor = True
        '
        'txtTamVlrProduto
        '
        Me.txtTamVlrProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamVlrProduto.Location = New System.Drawing.Point(3, 3)
        Me.txtTamVlrProduto.Name = "txtTamVlrProduto"
        Me.txtTamVlrProduto.Size = New System.Drawing.Size(86, 22)
        Me.txtTamVlrProduto.TabIndex = 33
        Me.txtTamVlrProduto.Text = "8"
        Me.txtTamVlrProduto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.CheckBoxNegObsProduto, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtTamObsProduto, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(313, 91)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(149, 28)
        Me.TableLayoutPanel3.TabIndex = 35
        '
        'CheckBoxNegObsProduto
        '
        Me.CheckBoxNegObsProduto.AutoSize = True
        Me.CheckBoxNegObsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNegObsProduto.Location = New System.Drawing.Point(106, 3)
        Me.CheckBoxNegObsProduto.Name = "CheckBoxNegObsProduto"
        Me.CheckBoxNegObsProduto.Size = New System.Drawing.Size(40, 22)
        Me.CheckBoxNegObsProduto.TabIndex = 34
        Me.CheckBoxNegObsProduto.Text = "N"
        Me.CheckBoxNegObsProduto.UseVisualStyleBackColor = True
        '
        'txtTamObsProduto
        '
        Me.txtTamObsProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamObsProduto.Location = New System.Drawing.Point(3, 3)
        Me.txtTamObsProduto.Name = "txtTamObsProduto"
        Me.txtTamObsProduto.Size = New System.Drawing.Size(97, 22)
        Me.txtTamObsProduto.TabIndex = 32
        Me.txtTamObsProduto.Text = "8"
        Me.txtTamObsProduto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 46.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.CheckBoxNegDescProduto, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTamDescProduto, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(158, 91)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(149, 28)
        Me.TableLayoutPanel2.TabIndex = 35
        '
        'CheckBoxNegDescProduto
        '
        Me.CheckBoxNegDescProduto.AutoSize = True
        Me.CheckBoxNegDescProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNegDescProduto.Location = New System.Drawing.Point(106, 3)
        Me.CheckBoxNegDescProduto.Name = "CheckBoxNegDescProduto"
        Me.CheckBoxNegDescProduto.Size = New System.Drawing.Size(40, 22)
        Me.CheckBoxNegDescProduto.TabIndex = 34
        Me.CheckBoxNegDescProduto.Text = "N"
        Me.CheckBoxNegDescProduto.UseVisualStyleBackColor = True
        '
        'txtTamDescProduto
        '
        Me.txtTamDescProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamDescProduto.Location = New System.Drawing.Point(3, 3)
        Me.txtTamDescProduto.Name = "txtTamDescProduto"
        Me.txtTamDescProduto.Size = New System.Drawing.Size(97, 22)
        Me.txtTamDescProduto.TabIndex = 31
        Me.txtTamDescProduto.Text = "8"
        Me.txtTamDescProduto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBoxNegCodProduto, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTamCodProduto, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 91)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(145, 28)
        Me.TableLayoutPanel1.TabIndex = 34
        '
        'CheckBoxNegCodProduto
        '
        Me.CheckBoxNegCodProduto.AutoSize = True
        Me.CheckBoxNegCodProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNegCodProduto.Location = New System.Drawing.Point(105, 3)
        Me.CheckBoxNegCodProduto.Name = "CheckBoxNegCodProduto"
        Me.CheckBoxNegCodProduto.Size = New System.Drawing.Size(37, 22)
        Me.CheckBoxNegCodProduto.TabIndex = 33
        Me.CheckBoxNegCodProduto.Text = "N"
        Me.CheckBoxNegCodProduto.UseVisualStyleBackColor = True
        '
        'txtTamCodProduto
        '
        Me.txtTamCodProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamCodProduto.Location = New System.Drawing.Point(3, 3)
        Me.txtTamCodProduto.Name = "txtTamCodProduto"
        Me.txtTamCodProduto.Size = New System.Drawing.Size(96, 22)
        Me.txtTamCodProduto.TabIndex = 30
        Me.txtTamCodProduto.Text = "8"
        Me.txtTamCodProduto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 17)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Primeira Coluna"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(158, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(139, 17)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Tamanho Cabeçalho"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(313, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(127, 17)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Largura Impressao"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(468, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(137, 17)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Quantidade Colunas"
        '
        'txtPrimeiraColuna
        '
        Me.txtPrimeiraColuna.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPrimeiraColuna.Location = New System.Drawing.Point(3, 28)
        Me.txtPrimeiraColuna.Name = "txtPrimeiraColuna"
        Me.txtPrimeiraColuna.Size = New System.Drawing.Size(149, 22)
        Me.txtPrimeiraColuna.TabIndex = 4
        Me.txtPrimeiraColuna.Text = "5"
        Me.txtPrimeiraColuna.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLarguraImpressao
        '
        Me.txtLarguraImpressao.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLarguraImpressao.Location = New System.Drawing.Point(313, 28)
        Me.txtLarguraImpressao.Name = "txtLarguraImpressao"
        Me.txtLarguraImpressao.Size = New System.Drawing.Size(149, 22)
        Me.txtLarguraImpressao.TabIndex = 6
        Me.txtLarguraImpressao.Text = "78"
        Me.txtLarguraImpressao.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQuantidadeColuna
        '
        Me.txtQuantidadeColuna.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtQuantidadeColuna.Location = New System.Drawing.Point(468, 28)
        Me.txtQuantidadeColuna.Name = "txtQuantidadeColuna"
        Me.txtQuantidadeColuna.Size = New System.Drawing.Size(150, 22)
        Me.txtQuantidadeColuna.TabIndex = 7
        Me.txtQuantidadeColuna.Text = "38"
        Me.txtQuantidadeColuna.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 59)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(119, 17)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Tam Cod Produto"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(158, 59)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 29)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Tam Desc Qtd produto"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(313, 59)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 17)
        Me.Label22.TabIndex = 28
        Me.Label22.Text = "Tam Obs Produto"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(468, 59)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(111, 17)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Tam Vlr Produto"
        '
        'impressoraComboBox
        '
        Me.impressoraComboBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impressoraComboBox.FormattingEnabled = True
        Me.impressoraComboBox.Location = New System.Drawing.Point(209, 54)
        Me.impressoraComboBox.Name = "impressoraComboBox"
        Me.impressoraComboBox.Size = New System.Drawing.Size(289, 28)
        Me.impressoraComboBox.TabIndex = 24
        '
        'lblNumeroLinha
        '
        Me.lblNumeroLinha.AutoSize = True
        Me.lblNumeroLinha.Location = New System.Drawing.Point(111, 132)
        Me.lblNumeroLinha.Name = "lblNumeroLinha"
        Me.lblNumeroLinha.Size = New System.Drawing.Size(82, 17)
        Me.lblNumeroLinha.TabIndex = 36
        Me.lblNumeroLinha.Text = "Nº Linha : 0"
        '
        'cbxCorteAuxiliar
        '
        Me.cbxCorteAuxiliar.AutoSize = True
        Me.cbxCorteAuxiliar.Location = New System.Drawing.Point(502, 322)
        Me.cbxCorteAuxiliar.Name = "cbxCorteAuxiliar"
        Me.cbxCorteAuxiliar.Size = New System.Drawing.Size(113, 21)
        Me.cbxCorteAuxiliar.TabIndex = 36
        Me.cbxCorteAuxiliar.Text = "Corte Auxiliar"
        Me.cbxCorteAuxiliar.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage6.Controls.Add(Me.pboxLogo)
        Me.TabPage6.Controls.Add(Me.pboxQRCode)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(771, 370)
        Me.TabPage6.TabIndex = 10
        Me.TabPage6.Text = "Image"
        '
        'pboxLogo
        '
        Me.pboxLogo.Location = New System.Drawing.Point(14, 6)
        Me.pboxLogo.Name = "pboxLogo"
        Me.pboxLogo.Size = New System.Drawing.Size(194, 130)
        Me.pboxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxLogo.TabIndex = 23
        Me.pboxLogo.TabStop = False
        '
        'pboxQRCode
        '
        Me.pboxQRCode.Location = New System.Drawing.Point(223, 6)
        Me.pboxQRCode.Name = "pboxQRCode"
        Me.pboxQRCode.Size = New System.Drawing.Size(184, 130)
        Me.pboxQRCode.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxQRCode.TabIndex = 22
        Me.pboxQRCode.TabStop = False
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage8.Controls.Add(Me.GroupBox3)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(771, 370)
        Me.TabPage8.TabIndex = 11
        Me.TabPage8.Text = "Delivery"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtSaltoDelivery)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.cbxModeloDelivery)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.PictureBox4)
        Me.GroupBox3.Controls.Add(Me.cbxVisualizar_Delivery)
        Me.GroupBox3.Controls.Add(Me.btnPDFDelivery)
        Me.GroupBox3.Controls.Add(Me.btnTexteDelivery)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.btnSalvarDelivery)
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel6)
        Me.GroupBox3.Controls.Add(Me.cbxImpressoraDelivery)
        Me.GroupBox3.Controls.Add(Me.cbxCorteDelivery)
        Me.GroupBox3.Location = New System.Drawing.Point(37, 22)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(699, 325)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Configuração Delivery"
        '
        'txtSaltoDelivery
        '
        Me.txtSaltoDelivery.Location = New System.Drawing.Point(40, 266)
        Me.txtSaltoDelivery.Name = "txtSaltoDelivery"
        Me.txtSaltoDelivery.Size = New System.Drawing.Size(100, 22)
        Me.txtSaltoDelivery.TabIndex = 1089
        Me.txtSaltoDelivery.Text = "3"
        Me.txtSaltoDelivery.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(32, 245)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 17)
        Me.Label26.TabIndex = 1088
        Me.Label26.Text = "Saltos para corte"
        '
        'cbxModeloDelivery
        '
        Me.cbxModeloDelivery.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxModeloDelivery.FormattingEnabled = True
        Me.cbxModeloDelivery.Items.AddRange(New Object() {"Nenhum", "Padrão", "Perto", "Bematech MP-2500", "Bematech MP-4200", "Daruma DR700", "Epson T20", "Elgin"})
        Me.cbxModeloDelivery.Location = New System.Drawing.Point(177, 266)
        Me.cbxModeloDelivery.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxModeloDelivery.Name = "cbxModeloDelivery"
        Me.cbxModeloDelivery.Size = New System.Drawing.Size(325, 24)
        Me.cbxModeloDelivery.TabIndex = 1087
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(174, 245)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(128, 17)
        Me.Label27.TabIndex = 38
        Me.Label27.Text = "Modelo Impressora"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.AtualizarII
        Me.PictureBox4.Location = New System.Drawing.Point(87, 99)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(57, 50)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 33
        Me.PictureBox4.TabStop = False
        '
        'cbxVisualizar_Delivery
        '
        Me.cbxVisualizar_Delivery.AutoSize = True
        Me.cbxVisualizar_Delivery.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxVisualizar_Delivery.Location = New System.Drawing.Point(37, 71)
        Me.cbxVisualizar_Delivery.Name = "cbxVisualizar_Delivery"
        Me.cbxVisualizar_Delivery.Size = New System.Drawing.Size(146, 22)
        Me.cbxVisualizar_Delivery.TabIndex = 32
        Me.cbxVisualizar_Delivery.Text = "Vizualizar Arquivo"
        Me.cbxVisualizar_Delivery.UseVisualStyleBackColor = True
        '
        'btnPDFDelivery
        '
        Me.btnPDFDelivery.Location = New System.Drawing.Point(464, 80)
        Me.btnPDFDelivery.Name = "btnPDFDelivery"
        Me.btnPDFDelivery.Size = New System.Drawing.Size(191, 53)
        Me.btnPDFDelivery.TabIndex = 31
        Me.btnPDFDelivery.Text = "PDF"
        Me.btnPDFDelivery.UseVisualStyleBackColor = True
        '
        'btnTexteDelivery
        '
        Me.btnTexteDelivery.Location = New System.Drawing.Point(248, 80)
        Me.btnTexteDelivery.Name = "btnTexteDelivery"
        Me.btnTexteDelivery.Size = New System.Drawing.Size(192, 53)
        Me.btnTexteDelivery.TabIndex = 30
        Me.btnTexteDelivery.Text = "Teste Impressão"
        Me.btnTexteDelivery.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(37, 33)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(170, 18)
        Me.Label28.TabIndex = 29
        Me.Label28.Text = "Impressora Instalada:"
        '
        'btnSalvarDelivery
        '
        Me.btnSalvarDelivery.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvarDelivery.Location = New System.Drawing.Point(548, 27)
        Me.btnSalvarDelivery.Name = "btnSalvarDelivery"
        Me.btnSalvarDelivery.Size = New System.Drawing.Size(107, 32)
        Me.btnSalvarDelivery.TabIndex = 27
        Me.btnSalvarDelivery.Text = "Salvar"
        Me.btnSalvarDelivery.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.TableLayoutPanel8, 1, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label30, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label31, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label32, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label33, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.txtPrimeiraColDelivery, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.txtLarguraDelivery, 2, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.txtQtdColunaDelivery, 3, 1)
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(37, 171)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 2
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(621, 58)
        Me.TableLayoutPanel6.TabIndex = 25
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 2
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 43.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.CheckBox2, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.txtTamanhFonteDelivery, 0, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(158, 28)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(149, 28)
        Me.TableLayoutPanel8.TabIndex = 35
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(109, 3)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(37, 22)
        Me.CheckBox2.TabIndex = 33
        Me.CheckBox2.Text = "N"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'txtTamanhFonteDelivery
        '
        Me.txtTamanhFonteDelivery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTamanhFonteDelivery.Location = New System.Drawing.Point(3, 3)
        Me.txtTamanhFonteDelivery.Name = "txtTamanhFonteDelivery"
        Me.txtTamanhFonteDelivery.Size = New System.Drawing.Size(100, 22)
        Me.txtTamanhFonteDelivery.TabIndex = 5
        Me.txtTamanhFonteDelivery.Text = "8"
        Me.txtTamanhFonteDelivery.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(108, 17)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Primeira Coluna"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(158, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(139, 17)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Tamanho Cabeçalho"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(313, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(127, 17)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Largura Impressao"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(468, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(137, 17)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = "Quantidade Colunas"
        '
        'txtPrimeiraColDelivery
        '
        Me.txtPrimeiraColDelivery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPrimeiraColDelivery.Location = New System.Drawing.Point(3, 28)
        Me.txtPrimeiraColDelivery.Name = "txtPrimeiraColDelivery"
        Me.txtPrimeiraColDelivery.Size = New System.Drawing.Size(149, 22)
        Me.txtPrimeiraColDelivery.TabIndex = 4
        Me.txtPrimeiraColDelivery.Text = "5"
        Me.txtPrimeiraColDelivery.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLarguraDelivery
        '
        Me.txtLarguraDelivery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLarguraDelivery.Location = New System.Drawing.Point(313, 28)
        Me.txtLarguraDelivery.Name = "txtLarguraDelivery"
        Me.txtLarguraDelivery.Size = New System.Drawing.Size(149, 22)
        Me.txtLarguraDelivery.TabIndex = 6
        Me.txtLarguraDelivery.Text = "78"
        Me.txtLarguraDelivery.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtQtdColunaDelivery
        '
        Me.txtQtdColunaDelivery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtQtdColunaDelivery.Location = New System.Drawing.Point(468, 28)
        Me.txtQtdColunaDelivery.Name = "txtQtdColunaDelivery"
        Me.txtQtdColunaDelivery.Size = New System.Drawing.Size(150, 22)
        Me.txtQtdColunaDelivery.TabIndex = 7
        Me.txtQtdColunaDelivery.Text = "38"
        Me.txtQtdColunaDelivery.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbxImpressoraDelivery
        '
        Me.cbxImpressoraDelivery.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxImpressoraDelivery.FormattingEnabled = True
        Me.cbxImpressoraDelivery.Location = New System.Drawing.Point(248, 29)
        Me.cbxImpressoraDelivery.Name = "cbxImpressoraDelivery"
        Me.cbxImpressoraDelivery.Size = New System.Drawing.Size(289, 28)
        Me.cbxImpressoraDelivery.TabIndex = 24
        '
        'cbxCorteDelivery
        '
        Me.cbxCorteDelivery.AutoSize = True
        Me.cbxCorteDelivery.Location = New System.Drawing.Point(525, 268)
        Me.cbxCorteDelivery.Name = "cbxCorteDelivery"
        Me.cbxCorteDelivery.Size = New System.Drawing.Size(113, 21)
        Me.cbxCorteDelivery.TabIndex = 36
        Me.cbxCorteDelivery.Text = "Corte Auxiliar"
        Me.cbxCorteDelivery.UseVisualStyleBackColor = True
        '
        'btnLimpar
        '
        Me.btnLimpar.Location = New System.Drawing.Point(586, 538)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.Size = New System.Drawing.Size(112, 35)
        Me.btnLimpar.TabIndex = 1151
        Me.btnLimpar.Text = "Limpar"
        Me.btnLimpar.UseVisualStyleBackColor = True
        '
        'checkteste
        '
        Me.checkteste.AutoSize = True
        Me.checkteste.Location = New System.Drawing.Point(31, 99)
        Me.checkteste.Name = "checkteste"
        Me.checkteste.Size = New System.Drawing.Size(66, 21)
        Me.checkteste.TabIndex = 1147
        Me.checkteste.Text = "Teste"
        Me.checkteste.UseVisualStyleBackColor = True
        '
        'lblRasaoEmpresa
        '
        Me.lblRasaoEmpresa.AutoSize = True
        Me.lblRasaoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRasaoEmpresa.Location = New System.Drawing.Point(9, 6)
        Me.lblRasaoEmpresa.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRasaoEmpresa.Name = "lblRasaoEmpresa"
        Me.lblRasaoEmpresa.Size = New System.Drawing.Size(97, 20)
        Me.lblRasaoEmpresa.TabIndex = 1152
        Me.lblRasaoEmpresa.Text = "EMPRESA"
        '
        'lblusarBancoDados
        '
        Me.lblusarBancoDados.AutoSize = True
        Me.lblusarBancoDados.Location = New System.Drawing.Point(31, 531)
        Me.lblusarBancoDados.Name = "lblusarBancoDados"
        Me.lblusarBancoDados.Size = New System.Drawing.Size(212, 17)
        Me.lblusarBancoDados.TabIndex = 1153
        Me.lblusarBancoDados.Text = "Usar Banco de Dados Dierentes"
        '
        'lblWhere
        '
        Me.lblWhere.AutoSize = True
        Me.lblWhere.Location = New System.Drawing.Point(397, 531)
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Size = New System.Drawing.Size(47, 17)
        Me.lblWhere.TabIndex = 1154
        Me.lblWhere.Text = "Busca"
        '
        'cbxLimiteTempo
        '
        Me.cbxLimiteTempo.AutoSize = True
        Me.cbxLimiteTempo.Enabled = False
        Me.cbxLimiteTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxLimiteTempo.ForeColor = System.Drawing.Color.Red
        Me.cbxLimiteTempo.Location = New System.Drawing.Point(34, 556)
        Me.cbxLimiteTempo.Name = "cbxLimiteTempo"
        Me.cbxLimiteTempo.Size = New System.Drawing.Size(182, 22)
        Me.cbxLimiteTempo.TabIndex = 25
        Me.cbxLimiteTempo.Text = "Reiniciar a cada 4 H"
        Me.cbxLimiteTempo.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'CheckBoxImpressaoDireta
        '
        Me.CheckBoxImpressaoDireta.AutoSize = True
        Me.CheckBoxImpressaoDireta.Enabled = False
        Me.CheckBoxImpressaoDireta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxImpressaoDireta.ForeColor = System.Drawing.Color.Blue
        Me.CheckBoxImpressaoDireta.Location = New System.Drawing.Point(292, 556)
        Me.CheckBoxImpressaoDireta.Name = "CheckBoxImpressaoDireta"
        Me.CheckBoxImpressaoDireta.Size = New System.Drawing.Size(159, 22)
        Me.CheckBoxImpressaoDireta.TabIndex = 1155
        Me.CheckBoxImpressaoDireta.Text = "Impressão Direta"
        Me.CheckBoxImpressaoDireta.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.images__1_
        Me.PictureBox1.Location = New System.Drawing.Point(13, 30)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(96, 63)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1146
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(862, 590)
        Me.Controls.Add(Me.CheckBoxImpressaoDireta)
        Me.Controls.Add(Me.cbxLimiteTempo)
        Me.Controls.Add(Me.lblWhere)
        Me.Controls.Add(Me.lblusarBancoDados)
        Me.Controls.Add(Me.lblRasaoEmpresa)
        Me.Controls.Add(Me.checkteste)
        Me.Controls.Add(Me.btnLimpar)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblOperacao)
        Me.Controls.Add(Me.lblConexao)
        Me.Controls.Add(Me.lblDataSql)
        Me.Controls.Add(Me.lblHoraSql)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Impressão BelsaRia"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.pboxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pboxQRCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
