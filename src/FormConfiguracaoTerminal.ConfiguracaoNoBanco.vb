' Stores and loads this PC's terminal settings in tblConfiguracaoTerminal, one row per
' NomePcTerminal, using the shared nomePc as the key. seTemConfigTerminal tells whether the row
' exists. carregarConfigTerminal copies that row's columns into My.Settings and saves them.
' alterarConfiguracaoTerminal writes the form's controls over the existing row, and
' gravarConfiguracaoTerminal inserts a new row whose CodigoTerminal comes from ConsultarNumero
' through the shared NumeroCaixa. All of them reuse the shared con, cmd and dr fields and the
' strcon connection string, log failures through RegistrosdeFalhas and report them as False.
Imports System.Data.SqlClient
Imports System.Windows.Forms.PropertyGrid
Imports ImpressaoBelsaRia.FerramentasCentralPalavras
Imports Vip.Printer



Partial Public Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the shared cupom text and reports whether it has just become "abrir". From "fechar"
    ''' it moves to "abrir" and returns True. From "abrir" it moves to "fechar" and returns False.
    ''' Any other value, including an empty string, is left unchanged and gives False, so two calls
    ''' starting from "fechar" return True and then False.
    ''' </summary>
    Private Function abrircupom()
        If cupom = "fechar" Then
            cupom = "abrir"
            Return True
        ElseIf cupom = "abrir" Then
            cupom = "fechar"
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only writes a fixed status text into txtCabecalhoOrc; no query or other search runs in this
    ''' handler.
    ''' </summary>
    Private Sub btnCupom_Click(sender As Object, e As EventArgs) Handles btnCupom.Click

        txtCabecalhoOrc.Text = "Busca realizada"
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        ' Disposing the form closes it and releases its controls, so edits not yet saved by
        ' alterarConfiguracaoTerminal or gravarConfiguracaoTerminal are dropped.
        Me.Dispose()
    End Sub

    Private Sub gpxConfiguracao_Enter(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Returns True when at least one row carries this PC's name in NomePcTerminal. The count is
    ''' read as text and converted with CDec, so "1" or "2" gives True and "0" gives False. A failed
    ''' connection or query is logged and also gives False, so a caller cannot tell "no row" from
    ''' "database unreachable".
    ''' </summary>
    Public Function seTemConfigTerminal() As Boolean
        Dim seTem As String = ""
        Dim strComando As String = "select COUNT(*) as quantidade from tblConfiguracaoTerminal  (NOLOCK) 
        where NomePcTerminal=@NomePcTerminal"
        con = New SqlConnection(strcon)
        cmd = New SqlCommand(strComando, con)
        ' A null nomePc is sent as an empty string, so the parameter always holds a string and the
        ' lookup matches rows whose name is empty.
        cmd.Parameters.AddWithValue("@NomePcTerminal", If(nomePc, ""))
        Try
            con.Open()
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            RegistrosdeFalhas("Não foi possível conectar ao banco de dados, erro:" & Environment.NewLine & ex.ToString)
            ' The early return uses Close and the normal paths use Dispose; either way the shared
            ' connection is released before leaving.
            con.Close()
            Return False
        End Try
        If dr.Read Then
            seTem = dr.Item("quantidade").ToString
            ' COUNT(*) always returns one row, so the outer Else is reached only if Read itself
            ' finds nothing.
            If CDec(seTem) > 0 Then
                con.Dispose()
                Return True
            Else
                con.Dispose()
                Return False
            End If
        Else
            con.Dispose()
            Return False
        End If

    End Function
    ''' <summary>
    ''' Copies every column of this PC's row into My.Settings as text and persists them. It returns
    ''' False only when the connection or query fails. When no row exists, nothing is changed and
    ''' the result is still True. An exception while copying is logged, and the method still returns
    ''' True.
    ''' </summary>
    Public Function carregarConfigTerminal()
        Dim strComando As String = "select*From tblConfiguracaoTerminal  (NOLOCK) where NomePcTerminal=@NomePcTerminal"
        con = New SqlConnection(strcon)
        cmd = New SqlCommand(strComando, con)
        cmd.Parameters.AddWithValue("@NomePcTerminal", If(nomePc, ""))
        'abrir conexçao com o bd
        Try
            con.Open()
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            RegistrosdeFalhas("Falha ao carregar Configurações do terminal! Por esse motivo o sistema será fechado... erro " & ex.ToString)
            con.Dispose()
            Return False
        End Try
        ' Only the first matching row is read. If several rows share the same NomePcTerminal, the
        ' others are ignored.
        If dr.Read() Then
            Try
                ' Each value goes through ToString, so a NULL column (DBNull) becomes an empty
                ' string. A column missing from the table throws here and stops the copy at that
                ' point. The settings assigned before it stay changed in memory, and
                ' carregarCamposTerminal, Save and the printer start are skipped.
                My.Settings.UsarSat = dr.Item("UsarSat").ToString
                My.Settings.ModeloEquipamentoSat = dr.Item("ModeloEquipamentoSat").ToString
                My.Settings.ModeloImpressoraSat = dr.Item("ModeloImpressoraSat").ToString
                My.Settings.MensAlerta = dr.Item("MensAlerta").ToString
                My.Settings.ImpresAutomatica = dr.Item("ImpresAutomatica").ToString
                My.Settings.CaminhoImprCaixa = dr.Item("CaminhoImprCaixa").ToString
                My.Settings.TamLtrCabecOrc = dr.Item("TamLtrCabecOrc").ToString
                My.Settings.TamLtrCupomOrc = dr.Item("TamLtrCupomOrc").ToString
                My.Settings.TamaLtrRodapeOrc = dr.Item("TamaLtrRodapeOrc").ToString
                My.Settings.EspacoColImpOrc = dr.Item("EspacoColImpOrc").ToString
                My.Settings.TamLtrCabecVend = dr.Item("TamLtrCabecVend").ToString
                My.Settings.TamLtrCupomVend = dr.Item("TamLtrCupomVend").ToString
                My.Settings.TamaLtrRodapeVend = dr.Item("TamaLtrRodapeVend").ToString
                My.Settings.EspacoColImpVend = dr.Item("EspacoColImpVend").ToString
                My.Settings.ImpresResumComplet = dr.Item("ImpresResumComplet").ToString
                My.Settings.BuscarProduto = dr.Item("BuscarProduto").ToString
                My.Settings.MontadoVenda = dr.Item("MontadoVenda").ToString
                My.Settings.ImprimirSenhaDestaque = dr.Item("ImprimirSenhaDestaque").ToString
                My.Settings.IniciarBuscaPor = dr.Item("IniciarBuscaPor").ToString
                My.Settings.RegravarComanda = dr.Item("RegravarComanda").ToString
                My.Settings.TeclasAtalhoCaixa = dr.Item("TeclasAtalhoCaixa").ToString
                My.Settings.tipoImpressaoGrupo = dr.Item("tipoImpressaoGrupo").ToString
                My.Settings.ImpEntregaC_S_Format = dr.Item("ImpEntregaC_S_Format").ToString
                My.Settings.ViasEntrega = dr.Item("ViasEntrega").ToString
                My.Settings.ImpProdEntrega = dr.Item("ImpProdEntrega").ToString
                My.Settings.TerminalPadraoXml = dr.Item("TerminalPadraoXml").ToString
                My.Settings.PDVTouch = dr.Item("PDVTouch").ToString
                My.Settings.Resolucao_de_Tela = dr.Item("Resolucao_de_Tela").ToString
                My.Settings.Qtd_Antes_Produto = dr.Item("Qtd_Antes_Produto").ToString
                My.Settings.Incluir_Taxa_Cartao = dr.Item("Incluir_Taxa_Cartao").ToString
                My.Settings.Permitir_unificar_comanda = dr.Item("Permitir_unificar_comanda").ToString
                My.Settings.Focu_Pesquisa_Cupom = dr.Item("Focu_Pesquisa_Cupom").ToString
                My.Settings.UsarEmailAutomatico = dr.Item("UsarEmailAutomatico").ToString
                My.Settings.PermitirAbrirEntrega = dr.Item("PermitirAbrirEntrega").ToString

                ' The Balanca columns are read the same way and are written back by both save
                ' methods from cbxPortaCom, cbxVelocidade, cbxParidade and the DataBits, StopBits
                ' and timeout text boxes.
                My.Settings.BalancaPortNome = dr.Item("BalancaPortNome").ToString
                My.Settings.BalancaBaudRate = dr.Item("BalancaBaudRate").ToString
                My.Settings.BalancaParity = dr.Item("BalancaParity").ToString
                My.Settings.BalancaDataBits = dr.Item("BalancaDataBits").ToString
                My.Settings.BalancaStopBits = dr.Item("BalancaStopBits").ToString
                My.Settings.BalancaReadTimerout = dr.Item("BalancaReadTimerout").ToString
                My.Settings.BalancaWriteTimeout = dr.Item("BalancaWriteTimeout").ToString
                My.Settings.BalancaUsarBalanca = dr.Item("BalancaUsarBalanca").ToString

                My.Settings.MonitorarSatNessePC = dr.Item("MonitorarSatNessePC").ToString
                My.Settings.NomeAppSatBelsaRia = dr.Item("NomeAppSatBelsaRia").ToString
                'Novo campo AdicionadoI
                My.Settings.UsarTaxaServicoTerminal = dr.Item("UsarTaxaServicoTerminal").ToString

                'aqui adicionado junto com a novo campo.
                If My.Settings.UsarTaxaServicoTerminal = "Sim" Then
                    ' Only the exact texts "Sim" and "Não" are mirrored into UsarTaxaServico. An
                    ' empty value or any other text leaves UsarTaxaServico with whatever it held
                    ' before.
                    My.Settings.UsarTaxaServico = "Sim"
                End If
                If My.Settings.UsarTaxaServicoTerminal = "Não" Then
                    My.Settings.UsarTaxaServico = "Não"
                End If
                ' Runs after every setting has been assigned, so it sees the values just loaded,
                ' and runs before Save.
                carregarCamposTerminal()
                ' Persists the settings only after every column was read without error, so a
                ' partial load is never saved here.
                My.Settings.Save()

                ' Compared as exact text, so a model stored with different spacing or case does
                ' not start the printer. The printer is started only after the settings are saved.
                If My.Settings.ModeloImpressoraSat = "Daruma DR700" Then
                    'vericar se o equipamento possui o aplicativo daruma em execução
                    FormDarumaDR700.iniciar_Impressora_DarumaDR700()
                End If
            Catch
                ' The bare Catch drops the exception details and does not change the result; the
                ' method goes on to dispose the connection and return True.
                RegistrosdeFalhas("Falha ao carregar configuracao do terminal!")
            End Try
        End If

        con.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Overwrites this PC's row with the current text of the form's controls and returns True when
    ''' the UPDATE runs. ExecuteNonQuery's row count is ignored, so if no row matches nomePc nothing
    ''' changes and the result is still True. Any error while building the command is caught by the
    ''' outer Try and logged with a message that points the user at the fields.
    ''' </summary>
    Private Function alterarConfiguracaoTerminal()
        Try
            ' The change time is stored as formatted text, not as a date parameter, so the column
            ' receives exactly this string.
            Dim dataHora As String = Now().ToString("yyy-MM-dd HH:mm:ss")
            strCmdSalvar = "UPDATE tblConfiguracaoTerminal set DataAlteracao=@DataAlteracao,
    UsarSat=@UsarSat,ModeloEquipamentoSat=@ModeloEquipamentoSat,
    ModeloImpressoraSat=@ModeloImpressoraSat,MensAlerta=@MensAlerta,
    ImpresAutomatica=@ImpresAutomatica,CaminhoImprCaixa=@CaminhoImprCaixa,
    TamLtrCabecOrc=@TamLtrCabecOrc,TamLtrCupomOrc=@TamLtrCupomOrc,TamaLtrRodapeOrc=@TamaLtrRodapeOrc,
    EspacoColImpOrc=@EspacoColImpOrc,TamLtrCabecVend=@TamLtrCabecVend,
    TamLtrCupomVend=@TamLtrCupomVend,TamaLtrRodapeVend=@TamaLtrRodapeVend,
	EspacoColImpVend=@EspacoColImpVend,ImpresResumComplet=@ImpresResumComplet,
    BuscarProduto=@BuscarProduto, MontadoVenda=@MontadoVenda, 
    ImprimirSenhaDestaque=@ImprimirSenhaDestaque,IniciarBuscaPor=@IniciarBuscaPor, 
    RegravarComanda=@RegravarComanda,TeclasAtalhoCaixa=@TeclasAtalhoCaixa,
    tipoImpressaoGrupo=@tipoImpressaoGrupo,ImpEntregaC_S_Format=@ImpEntregaC_S_Format,
    ViasEntrega=@ViasEntrega,ImpProdEntrega=@ImpProdEntrega,
    TerminalPadraoXml=@TerminalPadraoXml,PDVTouch=@PDVTouch,
    Resolucao_de_Tela=@Resolucao_de_Tela,Qtd_Antes_Produto=@Qtd_Antes_Produto,
    Incluir_Taxa_Cartao=@Incluir_Taxa_Cartao, Permitir_unificar_comanda=@Permitir_unificar_comanda,
    Focu_Pesquisa_Cupom=@Focu_Pesquisa_Cupom,UsarEmailAutomatico=@UsarEmailAutomatico,
    PermitirAbrirEntrega=@PermitirAbrirEntrega,
    BalancaPortNome = @BalancaPortNome,
    BalancaBaudRate = @BalancaBaudRate,
    BalancaParity = @BalancaParity,
    BalancaDataBits = @BalancaDataBits,
    BalancaStopBits = @BalancaStopBits,
    BalancaReadTimerout = @BalancaReadTimerout,
    BalancaWriteTimeout = @BalancaWriteTimeout,
    BalancaUsarBalanca = @BalancaUsarBalanca,
    MonitorarSatNessePC = @MonitorarSatNessePC,
    NomeAppSatBelsaRia = @NomeAppSatBelsaRia,
    UsarTaxaServicoTerminal = @UsarTaxaServicoTerminal
    where NomePcTerminal=@NomePcTerminal"


            ' The connection and command are built inside the outer Try, so an exception from a
            ' control's value while adding parameters is logged as a field problem instead of
            ' escaping.
            con = New SqlConnection(strcon)
            cmd = New SqlCommand(strCmdSalvar, con)
            cmd.Parameters.AddWithValue("@DataAlteracao", dataHora)
            cmd.Parameters.AddWithValue("@UsarSat", cbxUsarSat.Text)
            cmd.Parameters.AddWithValue("@ModeloEquipamentoSat", cbxModeloSat.Text)
            cmd.Parameters.AddWithValue("@ModeloImpressoraSat", cbxImpressoraSat.Text)
            cmd.Parameters.AddWithValue("@MensAlerta", cbxMensAlerta.Text)
            cmd.Parameters.AddWithValue("@ImpresAutomatica", cbxImpAutomatica.Text)
            cmd.Parameters.AddWithValue("@CaminhoImprCaixa", txtCaminhoImpres.Text)
            cmd.Parameters.AddWithValue("@TamLtrCabecOrc", txtTamCabec.Text)
            cmd.Parameters.AddWithValue("@TamLtrCupomOrc", txtTamCupom.Text)
            cmd.Parameters.AddWithValue("@TamaLtrRodapeOrc", txtTamRodap.Text)
            cmd.Parameters.AddWithValue("@EspacoColImpOrc", txtTamColuna.Text)
            cmd.Parameters.AddWithValue("@TamLtrCabecVend", txtTamLtrCabVend.Text)
            cmd.Parameters.AddWithValue("@TamLtrCupomVend", txtTamLtrCupVend.Text)
            cmd.Parameters.AddWithValue("@TamaLtrRodapeVend", txtTamLtrRodVend.Text)
            cmd.Parameters.AddWithValue("@EspacoColImpVend", txtTamColVenda.Text)
            cmd.Parameters.AddWithValue("@ImpresResumComplet", cbxSomarProduIguais.Text)
            cmd.Parameters.AddWithValue("@BuscarProduto", cbxBuscaProd.Text)
            cmd.Parameters.AddWithValue("@MontadoVenda", cbxMontadoVenda.Text)
            cmd.Parameters.AddWithValue("@ImprimirSenhaDestaque", cbxSenhaDestaque.Text)
            cmd.Parameters.AddWithValue("@IniciarBuscaPor", cbxIniciarBuscaPor.Text)
            cmd.Parameters.AddWithValue("@RegravarComanda", cbxRegravarComanda.Text)
            cmd.Parameters.AddWithValue("@TeclasAtalhoCaixa", cbxTeclasAtalhoCaixa.Text)
            cmd.Parameters.AddWithValue("@tipoImpressaoGrupo", cbxtipoImpressaoGrupo.Text)
            cmd.Parameters.AddWithValue("@ImpEntregaC_S_Format", cbxImpEntregaC_S_Format.Text)
            cmd.Parameters.AddWithValue("@ViasEntrega", txtViasEntrega.Text)
            cmd.Parameters.AddWithValue("@ImpProdEntrega", cbxImpProdEntrega.Text)
            cmd.Parameters.AddWithValue("@TerminalPadraoXml", cbxTerminalPadraoXml.Text)
            cmd.Parameters.AddWithValue("@PDVTouch", cbxPDVTouch.Text)
            cmd.Parameters.AddWithValue("@Resolucao_de_Tela", cbxResolucao_de_Tela.Text)
            cmd.Parameters.AddWithValue("@Qtd_Antes_Produto", cbxQtd_Antes_Produto.Text)
            cmd.Parameters.AddWithValue("@Incluir_Taxa_Cartao", cbxIncluirTaxaCartao.Text)
            cmd.Parameters.AddWithValue("@Permitir_unificar_comanda", cbxPermitirUnirComanda.Text)
            cmd.Parameters.AddWithValue("@Focu_Pesquisa_Cupom", cbxFocu_Pesquisa_Cupom.Text)
            cmd.Parameters.AddWithValue("@UsarEmailAutomatico", cbxUsarEmailAutomatico.Text)
            cmd.Parameters.AddWithValue("@PermitirAbrirEntrega", cbxPermitirAbrirEntrega.Text)
            cmd.Parameters.AddWithValue("@BalancaPortNome", cbxPortaCom.Text)
            cmd.Parameters.AddWithValue("@BalancaBaudRate", cbxVelocidade.Text)
            ' Only the first character of the selected parity text is stored. An empty
            ' cbxParidade.Text makes Substring throw, which lands in the outer Catch and gives
            ' False with nothing written.
            cmd.Parameters.AddWithValue("@BalancaParity", cbxParidade.Text.Substring(0, 1))
            cmd.Parameters.AddWithValue("@BalancaDataBits", txtDataBits.Text)
            cmd.Parameters.AddWithValue("@BalancaStopBits", txtStopBits.Text)
            cmd.Parameters.AddWithValue("@BalancaReadTimerout", txtReadTimerout.Text)
            cmd.Parameters.AddWithValue("@BalancaWriteTimeout", txtWriteTimeout.Text)
            cmd.Parameters.AddWithValue("@BalancaUsarBalanca", cbxUsatBalancaNesseTerminal.Text)
            cmd.Parameters.AddWithValue("@MonitorarSatNessePC", cbxMinitorarAppSat.Text)
            cmd.Parameters.AddWithValue("@NomeAppSatBelsaRia", txtNomeAppBelsaRia.Text)
            cmd.Parameters.AddWithValue("@UsarTaxaServicoTerminal", cbxUsarTaxaServicoTerminal.Text)
            ' The WHERE key uses the same null-to-empty rule as the lookups, so an update matches
            ' the row that seTemConfigTerminal counted.
            cmd.Parameters.AddWithValue("@NomePcTerminal", If(nomePc, ""))
            ''abrir conexçao com o bd
            Try
                con.Open()
                cmd.ExecuteNonQuery()
                ' Return inside Try still runs the Finally below, so the connection is disposed on
                ' success and on failure alike.
                Return True
            Catch ex As Exception
                RegistrosdeFalhas("Não foi possivel conectar ao banco de dados, erro:" & Environment.NewLine & ex.ToString)
                Return False
            Finally
                con.Dispose()
            End Try
        Catch
            ' Reached only when something before the inner Try throws, such as the parity
            ' Substring. Execution then falls through to the final Return False.
            RegistrosdeFalhas("Não foi possivel salvar as configurações de terminal, verifique todos os campos!")
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Counts the terminals' rows and leaves count + 1 in the shared NumeroCaixa. The result is
    ''' always False, so callers have to read NumeroCaixa instead. On a connection failure
    ''' NumeroCaixa keeps its previous value.
    ''' </summary>
    Public Function ConsultarNumero() As Boolean


        ' The count has no WHERE clause, so every PC's row is counted, not only this one.
        Dim strComando As String = "select COUNT(*) as NumeroCaixa from tblConfiguracaoTerminal  (NOLOCK) "
        con = New SqlConnection(strcon)
        cmd = New SqlCommand(strComando, con)
        Try
            con.Open()
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            RegistrosdeFalhas("Não foi possível conectar ao banco de dados, erro:" & Environment.NewLine & ex.ToString)
            con.Close()
            Return False
        End Try
        If dr.Read Then
            NumeroCaixa = dr.Item("NumeroCaixa").ToString
            NumeroCaixa = NumeroCaixa + 1
        End If
        con.Dispose()
        Return False
    End Function
    ''' <summary>
    ''' Inserts a new row for this PC from the form's controls and returns True when the INSERT
    ''' runs. Unlike the update, parameter building is not wrapped in a Try, so an exception there
    ''' leaves the method. If the row was never inserted, the reset of NumeroCaixa is skipped too.
    ''' </summary>
    Private Function gravarConfiguracaoTerminal()
        Dim dataHora As String = Now().ToString("yyy-MM-dd HH:mm:ss")

        ' Must run before @CodigoTerminal is added, because that parameter reads NumeroCaixa. Its
        ' Boolean result is always False and is ignored. If it cannot connect, NumeroCaixa keeps
        ' its previous value.
        ConsultarNumero()
        ' Called before the parameters are built. @IdUnica, @NomePc and @DataHoraAtualizacao read
        ' the shared Codigo_Id_Unico, IncluirNomePc and DataHoraAtualizacao below.
        gerar_Id_Unica("tblConfiguracaoTerminal")
        strCmdSalvar = "INSERT INTO tblConfiguracaoTerminal (CodigoTerminal,DataVenda,DataAlteracao,NomePcTerminal, UsarSat,ModeloEquipamentoSat,
    ModeloImpressoraSat,MensAlerta,ImpresAutomatica,CaminhoImprCaixa,TamLtrCabecOrc,TamLtrCupomOrc,TamaLtrRodapeOrc,
    EspacoColImpOrc,TamLtrCabecVend,TamLtrCupomVend,TamaLtrRodapeVend,EspacoColImpVend,ImpresResumComplet,
    BuscarProduto, MontadoVenda,ImprimirSenhaDestaque,IniciarBuscaPor,RegravarComanda,TeclasAtalhoCaixa,tipoImpressaoGrupo,
    ImpEntregaC_S_Format,ViasEntrega,ImpProdEntrega,IdUnica, NomePc, A.DataHoraAtualizacao,A.TerminalPadraoXml,PDVTouch,
    Resolucao_de_Tela,Qtd_Antes_Produto,Incluir_Taxa_Cartao,Permitir_unificar_comanda,Focu_Pesquisa_Cupom,
    UsarEmailAutomatico, PermitirAbrirEntrega,
    BalancaPortNome,
    BalancaBaudRate,
    BalancaParity,
    BalancaDataBits,
    BalancaStopBits,
    BalancaReadTimerout,
    BalancaWriteTimeout,
    BalancaUsarBalanca,
    MonitorarSatNessePC,
    NomeAppSatBelsaRia,
    UsarTaxaServicoTerminal) 
	values 
        (@CodigoTerminal,@DataVenda,@DataAlteracao,@NomePcTerminal,@UsarSat,@ModeloEquipamentoSat,
   @ModeloImpressoraSat,@MensAlerta,@ImpresAutomatica,@CaminhoImprCaixa,
   @TamLtrCabecOrc,@TamLtrCupomOrc,@TamaLtrRodapeOrc,@EspacoColImpOrc,
   @TamLtrCabecVend,@TamLtrCupomVend,@TamaLtrRodapeVend,
   @EspacoColImpVend,@ImpresResumComplet,@BuscarProduto,@MontadoVenda, 
    @ImprimirSenhaDestaque,@IniciarBuscaPor,@RegravarComanda,@TeclasAtalhoCaixa,
    @tipoImpressaoGrupo,@ImpEntregaC_S_Format,@ViasEntrega,
    @ImpProdEntrega,@IdUnica,@NomePc,@DataHoraAtualizacao,
    @TerminalPadraoXml,@PDVTouch,@Resolucao_de_Tela,@Qtd_Antes_Produto,
    @Incluir_Taxa_Cartao,@Permitir_unificar_comanda,@Focu_Pesquisa_Cupom,
    @UsarEmailAutomatico,@PermitirAbrirEntrega,
    @BalancaPortNome,
    @BalancaBaudRate,
    @BalancaParity,
    @BalancaDataBits,
    @BalancaStopBits,
    @BalancaReadTimerout,
    @BalancaWriteTimeout,
    @BalancaUsarBalanca,
    @MonitorarSatNessePC,
    @NomeAppSatBelsaRia,
    @UsarTaxaServicoTerminal)"



        con = New SqlConnection(strcon)
        cmd = New SqlCommand(strCmdSalvar, con)
        ' The code is the number of terminals already stored plus one. With no row yet, COUNT(*)
        ' is 0, so the code is "1". With two rows, it is "3".
        cmd.Parameters.AddWithValue("@CodigoTerminal", CStr(NumeroCaixa))
        cmd.Parameters.AddWithValue("@DataVenda", dataHora)
        cmd.Parameters.AddWithValue("@DataAlteracao", dataHora)
        ' DataVenda and DataAlteracao receive the same timestamp text, so a newly inserted row
        ' shows identical creation and change times.
        cmd.Parameters.AddWithValue("@NomePcTerminal", If(nomePc, ""))
        cmd.Parameters.AddWithValue("@UsarSat", cbxUsarSat.Text)
        cmd.Parameters.AddWithValue("@ModeloEquipamentoSat", cbxModeloSat.Text)
        cmd.Parameters.AddWithValue("@ModeloImpressoraSat", cbxImpressoraSat.Text)
        cmd.Parameters.AddWithValue("@MensAlerta", cbxMensAlerta.Text)
        cmd.Parameters.AddWithValue("@ImpresAutomatica", cbxImpAutomatica.Text)
        cmd.Parameters.AddWithValue("@CaminhoImprCaixa", txtCaminhoImpres.Text)
        cmd.Parameters.AddWithValue("@TamLtrCabecOrc", txtTamCabec.Text)
        cmd.Parameters.AddWithValue("@TamLtrCupomOrc", txtTamCupom.Text)
        cmd.Parameters.AddWithValue("@TamaLtrRodapeOrc", txtTamRodap.Text)
        cmd.Parameters.AddWithValue("@EspacoColImpOrc", txtTamColuna.Text)
        cmd.Parameters.AddWithValue("@TamLtrCabecVend", txtTamLtrCabVend.Text)
        cmd.Parameters.AddWithValue("@TamLtrCupomVend", txtTamLtrCupVend.Text)
        cmd.Parameters.AddWithValue("@TamaLtrRodapeVend", txtTamLtrRodVend.Text)
        cmd.Parameters.AddWithValue("@EspacoColImpVend", txtTamColVenda.Text)
        cmd.Parameters.AddWithValue("@ImpresResumComplet", cbxSomarProduIguais.Text)
        cmd.Parameters.AddWithValue("@BuscarProduto", cbxBuscaProd.Text)
        cmd.Parameters.AddWithValue("@MontadoVenda", cbxMontadoVenda.Text)
        cmd.Parameters.AddWithValue("@ImprimirSenhaDestaque", cbxSenhaDestaque.Text)
        cmd.Parameters.AddWithValue("@IniciarBuscaPor", cbxIniciarBuscaPor.Text)
        cmd.Parameters.AddWithValue("@RegravarComanda", cbxRegravarComanda.Text)
        cmd.Parameters.AddWithValue("@TeclasAtalhoCaixa", cbxTeclasAtalhoCaixa.Text)
        cmd.Parameters.AddWithValue("@tipoImpressaoGrupo", cbxtipoImpressaoGrupo.Text)
        cmd.Parameters.AddWithValue("@ImpEntregaC_S_Format", cbxImpEntregaC_S_Format.Text)
        cmd.Parameters.AddWithValue("@ViasEntrega", txtViasEntrega.Text)
        cmd.Parameters.AddWithValue("@ImpProdEntrega", cbxImpProdEntrega.Text)
        ' These three shared values are sent as empty strings when they are null, so the INSERT
        ' never receives a null for them.
        cmd.Parameters.AddWithValue("@IdUnica", If(Codigo_Id_Unico, ""))
        cmd.Parameters.AddWithValue("@NomePc", If(IncluirNomePc, ""))
        cmd.Parameters.AddWithValue("@DataHoraAtualizacao", If(DataHoraAtualizacao, ""))
        cmd.Parameters.AddWithValue("@TerminalPadraoXml", cbxTerminalPadraoXml.Text)
        cmd.Parameters.AddWithValue("@PDVTouch", cbxPDVTouch.Text)
        cmd.Parameters.AddWithValue("@Resolucao_de_Tela", cbxResolucao_de_Tela.Text)
        cmd.Parameters.AddWithValue("@Qtd_Antes_Produto", cbxQtd_Antes_Produto.Text)
        cmd.Parameters.AddWithValue("@Incluir_Taxa_Cartao", cbxIncluirTaxaCartao.Text)
        cmd.Parameters.AddWithValue("@Permitir_unificar_comanda", cbxPermitirUnirComanda.Text)
        cmd.Parameters.AddWithValue("@Focu_Pesquisa_Cupom", cbxFocu_Pesquisa_Cupom.Text)
        cmd.Parameters.AddWithValue("@UsarEmailAutomatico", cbxUsarEmailAutomatico.Text)
        cmd.Parameters.AddWithValue("@PermitirAbrirEntrega", cbxPermitirAbrirEntrega.Text)
        cmd.Parameters.AddWithValue("@BalancaPortNome", cbxPortaCom.Text)
        cmd.Parameters.AddWithValue("@BalancaBaudRate", cbxVelocidade.Text)
        ' Same first-character rule as the update. Here an empty cbxParidade.Text throws straight
        ' out of the method, because no Try surrounds it.
        cmd.Parameters.AddWithValue("@BalancaParity", cbxParidade.Text.Substring(0, 1))
        cmd.Parameters.AddWithValue("@BalancaDataBits", txtDataBits.Text)
        cmd.Parameters.AddWithValue("@BalancaStopBits", txtStopBits.Text)
        cmd.Parameters.AddWithValue("@BalancaReadTimerout", txtReadTimerout.Text)
        cmd.Parameters.AddWithValue("@BalancaWriteTimeout", txtWriteTimeout.Text)
        cmd.Parameters.AddWithValue("@BalancaUsarBalanca", cbxUsatBalancaNesseTerminal.Text)
        cmd.Parameters.AddWithValue("@MonitorarSatNessePC", cbxMinitorarAppSat.Text)
        cmd.Parameters.AddWithValue("@NomeAppSatBelsaRia", txtNomeAppBelsaRia.Text)
        cmd.Parameters.AddWithValue("@UsarTaxaServicoTerminal", cbxUsarTaxaServicoTerminal.Text)
        ''abrir conexçao com o bd
        NumeroCaixa = 0
        ' NumeroCaixa has just been reset to 0, after CStr copied its value into @CodigoTerminal,
        ' so the reset does not change this insert. If a later ConsultarNumero fails to connect,
        ' the next insert would get code "0".
        Try
            con.Open()
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            RegistrosdeFalhas("Não foi possivel conectar ao banco de dados, erro:" & Environment.NewLine & ex.ToString)
            Return False
        Finally
            ' The connection is disposed whether the INSERT succeeds or fails.
            con.Dispose()
        End Try
    End Function
End Class
