' Edits this terminal's local options and registers its cashier number in tblCadastroCaixa. On
' load it centers the Centralizar control, shows the PC name and saved cashier number, and loads
' the stored terminal configuration if one exists. Gravar then updates or inserts that
' configuration, and Cadastrar checks the number against other PCs before writing it. Several
' option combos write straight into My.Settings when they change. The cashier-number box is
' filtered key by key and reformatted by Moeda after every change. Query methods reassign the
' shared con, Cmd and dr variables, so one query must finish before another starts.
Imports System.Data.SqlClient

Partial Public Class FormConfiguracaoTerminal
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Copies each saved setting into its matching control, one to one, and returns True on every
    ''' path.
    ''' </summary>
    Private Function carregarCamposTerminal()

        cbxUsarSat.Text = My.Settings.UsarSat
        cbxModeloSat.Text = My.Settings.ModeloEquipamentoSat
        cbxImpressoraSat.Text = My.Settings.ModeloImpressoraSat

        cbxMensAlerta.Text = My.Settings.MensAlerta
        cbxImpAutomatica.Text = My.Settings.ImpresAutomatica
        txtCaminhoImpres.Text = My.Settings.CaminhoImprCaixa

        txtTamCabec.Text = My.Settings.TamLtrCabecOrc
        txtTamCupom.Text = My.Settings.TamLtrCupomOrc
        txtTamRodap.Text = My.Settings.TamaLtrRodapeOrc
        txtTamColuna.Text = My.Settings.EspacoColImpOrc

        txtTamLtrCabVend.Text = My.Settings.TamLtrCabecVend
        txtTamLtrCupVend.Text = My.Settings.TamLtrCupomVend
        txtTamLtrRodVend.Text = My.Settings.TamaLtrRodapeVend
        txtTamColVenda.Text = My.Settings.EspacoColImpVend
        cbxSomarProduIguais.Text = My.Settings.ImpresResumComplet
        cbxBuscaProd.Text = My.Settings.BuscarProduto
        cbxMontadoVenda.Text = My.Settings.MontadoVenda
        cbxSenhaDestaque.Text = My.Settings.ImprimirSenhaDestaque
        cbxIniciarBuscaPor.Text = My.Settings.IniciarBuscaPor
        cbxRegravarComanda.Text = My.Settings.RegravarComanda
        cbxTeclasAtalhoCaixa.Text = My.Settings.TeclasAtalhoCaixa
        cbxtipoImpressaoGrupo.Text = My.Settings.tipoImpressaoGrupo

        cbxImpEntregaC_S_Format.Text = My.Settings.ImpEntregaC_S_Format
        txtViasEntrega.Text = My.Settings.ViasEntrega
        cbxImpProdEntrega.Text = My.Settings.ImpProdEntrega

        cbxTerminalPadraoXml.Text = My.Settings.TerminalPadraoXml

        cbxPDVTouch.Text = My.Settings.PDVTouch
        cbxResolucao_de_Tela.Text = My.Settings.Resolucao_de_Tela
        cbxQtd_Antes_Produto.Text = My.Settings.Qtd_Antes_Produto
        cbxIncluirTaxaCartao.Text = My.Settings.Incluir_Taxa_Cartao
        cbxPermitirUnirComanda.Text = My.Settings.Permitir_unificar_comanda
        cbxFocu_Pesquisa_Cupom.Text = My.Settings.Focu_Pesquisa_Cupom
        cbxUsarEmailAutomatico.Text = My.Settings.UsarEmailAutomatico
        cbxPermitirAbrirEntrega.Text = My.Settings.PermitirAbrirEntrega

        cbxPortaCom.Text = My.Settings.BalancaPortNome
        cbxVelocidade.Text = My.Settings.BalancaBaudRate
        cbxParidade.Text = My.Settings.BalancaParity
        txtDataBits.Text = My.Settings.BalancaDataBits
        txtStopBits.Text = My.Settings.BalancaStopBits
        txtReadTimerout.Text = My.Settings.BalancaReadTimerout
        txtWriteTimeout.Text = My.Settings.BalancaWriteTimeout
        cbxUsatBalancaNesseTerminal.Text = My.Settings.BalancaUsarBalanca
        cbxMinitorarAppSat.Text = My.Settings.MonitorarSatNessePC
        txtNomeAppBelsaRia.Text = My.Settings.NomeAppSatBelsaRia
        cbxUsarTaxaServicoTerminal.Text = My.Settings.UsarTaxaServicoTerminal

        ' No query runs in this method, so this only disposes whatever connection object con still
        ' holds from earlier work.
        con.Dispose()
        Return True

    End Function
    Public Sub Centralizar_Form()

        ' Centers the control across the client width. For a form 800 wide, a frame border of 4
        ' and a control 200 wide, Left = (800 - 8 - 200) / 2 = 296; the Double from the division
        ' is converted to the integer Left.
        Centralizar.Left = (Me.Width - SystemInformation.FrameBorderSize.Width * 2 - Centralizar.Width) / 2
    End Sub

    ''' <summary>
    ''' Fills the header fields first, then reloads the stored configuration only when
    ''' seTemConfigTerminal finds one; otherwise the option controls keep their current values.
    ''' </summary>
    Private Sub FormConfiguracaoTerminal_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Centralizar_Form()
        Centralizar.Visible = True
        txtNomePc.Text = nomePc
        txtNumeroCadastroCaixa.Text = My.Settings.NumCadCaixa
        cbxMonitorarCardapio.Text = My.Settings.MonitorarCardapio
        ' An empty saved number means this PC was never registered; the warning only informs, and
        ' loading continues.
        If My.Settings.NumCadCaixa = "" Then
            RegistrosdeFalhas("Não foi Cadastrado o numero do caixa. Por favor cadastre o numero do caixa com 3 digito.")
        End If
        If seTemConfigTerminal() Then
            carregarConfigTerminal()
        End If

    End Sub

    ''' <summary>
    ''' Chooses update or insert by whether the terminal already has a stored configuration, then
    ''' reloads it so the controls show what was written. Returns True only when the chosen write
    ''' succeeds; on failure nothing is reloaded and False comes back.
    ''' </summary>
    Public Function botaoGravarAlternar()

        If seTemConfigTerminal() Then
            If (alterarConfiguracaoTerminal()) Then
                RegistrosdeFalhas("Alterado com sucesso!")
                carregarConfigTerminal()
                Return True
            End If
        Else
            If (gravarConfiguracaoTerminal()) Then
                RegistrosdeFalhas("Gravado com sucesso!")
                carregarConfigTerminal()
                Return True
            End If
        End If
        Return False
    End Function
    Private Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click

        botaoGravarAlternar()
    End Sub

    Private Sub btnReiniciar_Click(sender As Object, e As EventArgs) Handles btnReiniciar.Click

    End Sub
    ''' <summary>
    ''' Returns True when the typed number may be used by this PC: either the reuse checkbox is
    ''' ticked, or no row holds the same number under a different NumeroPcTerminal. Rows for this PC
    ''' are excluded, so re-registering its own current number passes.
    ''' </summary>
    Public Function Consultar_Numero_Caixa() As Boolean


        ' Ticking the reuse option skips the database entirely, letting several computers share
        ' one cashier number.
        If ckbxCodigoJaUsado.Checked Then
            Return True
        End If

        ''Declarar as variáveis de conexão+
        Dim strComando As String
        Dim valconta As String

        ' COUNT(*) always yields exactly one row, so a successful execute leaves one row for
        ' dr.Read; NOLOCK reads without waiting on other transactions' locks.
        strComando = "select COUNT(*) as Quantidade_Numero_Caixa from tblCadastroCaixa  (NOLOCK) 
        where NumCadCaixa=@NumCadCaixa and not NumeroPcTerminal = @NumeroPcTerminal"

        'Abrir a conexão com o banco de dados
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strComando, con)
        Cmd.Parameters.AddWithValue("@NumCadCaixa", txtNumeroCadastroCaixa.Text)
        Cmd.Parameters.AddWithValue("@NumeroPcTerminal", txtNomePc.Text)
        Try


            con.Open()

            'carregar os dados pegos no banco para a variável DataReader para poder manipular
            dr = Cmd.ExecuteReader()


        Catch ex As Exception

            ' Any failure in open or execute ends here with the error text shown and False
            ' returned, so the caller writes nothing.
            RegistrosdeFalhas("Não foi possível conectar ao banco de dados, erro:" & vbCrLf & ex.ToString)
            con.Close()

            Return False
        End Try
        If dr.Read() Then

            valconta = dr("Quantidade_Numero_Caixa").ToString
            con.Dispose()

            ' Example: a number already saved by one other PC gives the count "1", so the user is
            ' told to tick the reuse option and False is returned.
            If valconta = "0" Then
                Return True
            Else
                RegistrosdeFalhas("Já existe um caixa cadastrado com esse numero em outro computador. " & vbCrLf & "Caso deseja usar o mesmo Numero de caixa em mais de um computador " & vbCrLf & "Marque a opção Usar Codigo já existente!")
                Return False


            End If
        End If
        ' Reached only when the reader returns no row.
        con.Dispose()

        Return False

    End Function
    ''' <summary>
    ''' The branch follows the saved setting NumCadCaixa, not the text box. Only the insert block,
    ''' the second, sets it, so exactly one of them runs and the next call updates.
    ''' </summary>
    Public Function GravarAlterarNumCaixa()

        If My.Settings.NumCadCaixa <> "" Then

            ' Keeps the row keyed by this PC's name and blanks Monitorado and NomeSat whenever the
            ' number is changed.
            strCmdAlterar = "UPDATE tblCadastroCaixa  SET NumCadCaixa = @NumCadCaixa,
            Monitorado = '', NomeSat = '' 
            WHERE NumeroPcTerminal = @NumeroPcTerminal"
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdAlterar, con)
            Cmd.Parameters.AddWithValue("@NumCadCaixa", txtNumeroCadastroCaixa.Text)
            Cmd.Parameters.AddWithValue("@NumeroPcTerminal", txtNomePc.Text)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()

            Catch ex As Exception

                ' A failed update returns before the success message; Finally still disposes the
                ' connection.
                RegistrosdeFalhas("Não foi possivel conectar ao banco de dados para salvar alteração, erro 01:" & vbCrLf & ex.ToString)

                Return False

            Finally
                con.Dispose()

            End Try
            RegistrosdeFalhas("Caixa Alterado com Sucesso!")
            con.Dispose()


        End If

        If My.Settings.NumCadCaixa = "" Then
            ' Called before the parameters are built; the IdUnica, NomePc and DataHoraAtualizacao
            ' values are read from the same module right after it.
            Mod_Gerar_Id_Unico.gerar_Id_Unica("tblCadastroCaixa")
            strCmdSalvar = "INSERT INTO tblCadastroCaixa (A.NumeroPcTerminal, A.NumCadCaixa, A.Monitorado, A.NomeSat,
            A.IdUnica, A.NomePc, A.DataHoraAtualizacao)
            values 
            (@NumeroPcTerminal,@NumCadCaixa,
            '','',
            @IdUnica,@NomePc,@DataHoraAtualizacao)"
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdSalvar, con)
            Cmd.Parameters.AddWithValue("@NumeroPcTerminal", txtNomePc.Text)
            Cmd.Parameters.AddWithValue("@NumCadCaixa", txtNumeroCadastroCaixa.Text)
            ' Concatenating with "" turns each module value into a string, and a Nothing value
            ' into an empty string rather than a null parameter.
            Cmd.Parameters.AddWithValue("@IdUnica", "" & Mod_Gerar_Id_Unico.Codigo_Id_Unico)
            Cmd.Parameters.AddWithValue("@NomePc", "" & Mod_Gerar_Id_Unico.IncluirNomePc)
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", "" & Mod_Gerar_Id_Unico.DataHoraAtualizacao)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()

            Catch ex As Exception


                RegistrosdeFalhas("Não foi possivel conectar ao banco de dados, erro:" & vbCrLf & ex.ToString)

                ' A failed insert returns before NumCadCaixa is assigned, so the setting stays
                ' empty and the next attempt tries the insert again.
                Return False

            Finally
                con.Dispose()
            End Try
            RegistrosdeFalhas("Caixa Gravado com Sucesso!")
            ' The setting changes only in memory here; this method does not call My.Settings.Save.
            My.Settings.NumCadCaixa = txtNumeroCadastroCaixa.Text
            con.Dispose()
        End If

        ' Every path, after success or failure, returns False; the caller in this file does not
        ' use the value.
        Return False
    End Function

    Private Sub btnCadastrar_Click(sender As Object, e As EventArgs) Handles btnCadastrar.Click

        ' The duplicate check gates the write: nothing is inserted or updated unless
        ' Consultar_Numero_Caixa returns True.
        If Consultar_Numero_Caixa() Then

            GravarAlterarNumCaixa()

        End If

    End Sub

    ''' <summary>
    ''' Disposing the form closes it and releases its controls; Escape in the KeyDown handler below
    ''' leads here.
    ''' </summary>
    Public Sub SAIR()
        Me.Dispose()
    End Sub

    Private Sub FormConfiguracaoTerminal_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            SAIR()
        End If
    End Sub
    Private Sub Informacao()

        Dim usar As String = ""
        ' Focus is a method call here: it tries to move focus to cbxUsarSat and tests whether that
        ' worked; the text put in usar is local and discarded at the end.
        If cbxUsarSat.Focus Then
            usar = "Campos destinado para: "
        End If

    End Sub

    Private Sub cbxUsarSat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxUsarSat.SelectedIndexChanged

        If cbxUsarSat.Text = "Sim" Then

        End If

    End Sub

    Private Sub cbxPDVTouch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPDVTouch.SelectedIndexChanged
        ' Written into My.Settings as soon as the choice changes, without saving to disk here.
        My.Settings.PDVTouch = cbxPDVTouch.Text

    End Sub
    Public Sub Resolucao_da_Tela()
        ' Only two exact texts are mapped: the recommended 1366 X 768 choice stores an empty
        ' string, 1024 X 768 stores its own text, and any other text leaves the setting unchanged.
        If cbxResolucao_de_Tela.Text = "1366 X 768 (Recomendado)" Then
            My.Settings.Resolucao_de_Tela = ""
        End If
        If cbxResolucao_de_Tela.Text = "1024 X 768" Then
            My.Settings.Resolucao_de_Tela = "1024 X 768"
        End If

    End Sub
    Private Sub cbxResolucao_de_Tela_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxResolucao_de_Tela.SelectedIndexChanged
        Resolucao_da_Tela()
    End Sub

    Private Sub cbxImpressoraSat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxImpressoraSat.SelectedIndexChanged

    End Sub

    Private Sub cbxImpProdEntrega_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxImpProdEntrega.SelectedIndexChanged

    End Sub

    Private Sub txtCaminhoImpres_TextChanged(sender As Object, e As EventArgs) Handles txtCaminhoImpres.TextChanged

    End Sub

    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click

    End Sub

    Private Sub cbxTestarBalanca_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxTestarBalanca.SelectedIndexChanged
        ' This handler saves the settings file immediately after each change.
        My.Settings.TestarBalanca = cbxTestarBalanca.Text
        My.Settings.Save()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub cbxMinitorarAppSat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxMinitorarAppSat.SelectedIndexChanged
        ' With no cashier number typed, the choice stays on screen but is not stored.
        If txtNumeroCadastroCaixa.Text = "" Then

        Else


            ' Without an app name the choice is undone and focus moves to the name box.
            If txtNomeAppBelsaRia.Text = "" Then
                cbxMinitorarAppSat.Text = ""
                txtNomeAppBelsaRia.Focus()
            Else
                ' The two settings are saved only after the named program has actually started
                ' once; a failure clears the choice again.
                If Verificarseonomeexixiste() Then
                    My.Settings.MonitorarSatNessePC = cbxMinitorarAppSat.Text

                    My.Settings.NomeAppSatBelsaRia = txtNomeAppBelsaRia.Text
                    My.Settings.Save()
                Else
                    cbxMinitorarAppSat.Text = ""
                    txtNomeAppBelsaRia.Focus()

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tests the name by launching that .exe from the fixed system folder with a hidden window.
    ''' Returns True as soon as Process.Start does not throw, and the started program keeps running
    ''' afterwards.
    ''' </summary>
    Private Function Verificarseonomeexixiste()

        Try
            Dim prosinfo As New ProcessStartInfo()
            prosinfo.FileName = ("C:\Taltedex_\exeSatBelsaRia\" + txtNomeAppBelsaRia.Text + ".exe")
            prosinfo.WindowStyle = ProcessWindowStyle.Hidden
            Process.Start(prosinfo)
            Return True
        Catch ex As Exception
            ' Any launch error, such as a missing file, shows the message and falls through to
            ' False.
            RegistrosdeFalhas("Não foi abrir o exe Sat BelsaRia verifique se o nome digitado esta correto ou se esta na pasta padrão do sistema!")
        End Try
        Return False
    End Function

    Private Sub txtNomeAppBelsaRia_TextChanged(sender As Object, e As EventArgs) Handles txtNomeAppBelsaRia.TextChanged

    End Sub

    ''' <summary>
    ''' Rebuilds the text as a number with two implied decimals, so typed digits are read as
    ''' hundredths. Parsing and formatting both follow the current culture, and any exception, such
    ''' as from pasted letters, is swallowed and leaves the text as it was.
    ''' </summary>
    Shared Sub Moeda(ByRef txt As TextBox)
        Dim str As String = String.Empty
        Dim Dec As Double = 0

        Try
            ' Both separators are removed first so the value is rebuilt from digits only.
            str = txt.Text.Replace(",", "").Replace(".", "")

            ' Padding to three digits keeps at least one integer digit: "5" becomes "005", that is
            ' 0.05.
            str = str.PadLeft(3, "0")
            ' Drops one leading zero left by an earlier pass: "0123" becomes "123", that is 1.23.
            If str.Length > 3 And str.Substring(0, 1) = "0" Then str = str.Substring(1, str.Length - 1)
            Dec = Convert.ToDouble(str) / 100

            ' With "." as decimal and "," as group separator, "123456" gives 1234.56, formatted
            ' "1,234.56" and stored as "1234.56". Assigning Text raises TextChanged again; that
            ' pass maps "1234.56" onto itself, so the text stops changing.
            Dim result As String = String.Format("{0:N}", Dec)
            txt.Text = Replace(result, ",", "")

            ' Keeps the caret at the end so the next digit is appended after reformatting.
            txt.SelectionStart = txt.Text.Length

        Catch ex As Exception

        End Try

    End Sub
    Private Sub txtNumeroCadastroCaixa_TextChanged(sender As Object, e As EventArgs) Handles txtNumeroCadastroCaixa.TextChanged
        Moeda(txtNumeroCadastroCaixa)
    End Sub

    Private Sub txtNumeroCadastroCaixa_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumeroCadastroCaixa.KeyPress

        Dim KeyASCI As Short = Asc(e.KeyChar)
        KeyASCI = SoNumeros(KeyASCI)

        ' Keys rejected by SoNumeros are swallowed by setting Handled.
        If KeyASCI = 0 Then e.Handled = True

        Dim tamanho As Integer = txtNumeroCadastroCaixa.TextLength

        ' At four characters the caret is set to position 5, past the end, which leaves it at the
        ' end of the text.
        If tamanho = 4 Then
            txtNumeroCadastroCaixa.SelectionStart = 5
        End If
    End Sub
    ''' <summary>
    ''' Returns the key code unchanged for digits 0 to 9 and 0 for anything else: "a" (97) gives 0,
    ''' "7" (55) gives 55. Dots and commas are rejected, so only Moeda inserts separators.
    ''' </summary>
    Public Function SoNumeros(ByVal Keyascii As Short) As Short

        If InStr("1234567890", Chr(Keyascii)) = 0 Then
            SoNumeros = 0
        Else
            SoNumeros = Keyascii
        End If
        ' Backspace (8), Enter (13) and space (32) are let through here, overriding the 0 set by
        ' the digit test.
        Select Case Keyascii
            Case 8
                SoNumeros = Keyascii
            Case 13
                SoNumeros = Keyascii
            Case 32
                SoNumeros = Keyascii
        End Select
    End Function

    Private Sub cbxMonitorarCardapio_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxMonitorarCardapio.SelectedIndexChanged

        ' Saved to disk at once, so the choice persists even if Gravar is never pressed.
        My.Settings.MonitorarCardapio = cbxMonitorarCardapio.Text
        My.Settings.Save()

    End Sub


End Class
