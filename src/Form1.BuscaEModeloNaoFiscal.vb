' Runs the background polling of pending print jobs, tests and saves the local SQL Server
' connection, locks the settings tabs behind a login, sends a test print and draws receipt lines
' on a print page. ConferirPedido_Tick is the hub: it refreshes the status labels and, while
' lblConexao reads "Conectado" and My.Settings.BuscandoVenda is empty, sets that flag and starts a
' background thread. In "Tempo" mode the thread runs Buscar_Itens_ComandaMesaPDV; otherwise it
' runs the BuscarPedidos loop. The drawing helpers share the class-level cursor Linha_ and each
' moves it down after drawing, so calls must come in page order inside one PrintPage handler.
Imports Vip.Printer
Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Math


Partial Public Class Form1
    Inherits Form

    'Conexão Servidor Local

    'Imprimir

    'delivery
    'delivery

    Private Sub BuscarPedidos()
        ' The outer Catch only resets BuscarAutomatc. On that path BuscandoVenda keeps "Iniciado",
        ' so ConferirPedido_Tick does not start another search thread.
        Try
            ' Returning here also leaves BuscandoVenda unchanged, so no new thread is started
            ' while the close flag is "s".
            If PesaquisarImpressaoGrupoPendente.FecharAplicativo = "s" Then
                Exit Sub
            Else
                ' The loop ends only when other code changes BuscarAutomatc away from "Sim".
                ' Errors inside a pass are swallowed so that one failed pass does not stop
                ' polling.
                While PesaquisarImpressaoGrupoPendente.BuscarAutomatc = "Sim"

                    Try
                        ' Each call has its own Try, so a failing search still lets
                        ' controlarProcessos run in the same pass.
                        PesaquisarImpressaoGrupoPendente.Buscar_Itens_ComandaMesaPDV()
                    Catch ex As Exception
                    End Try
                    Try
                        controlarProcessos()
                    Catch ex As Exception

                    End Try
                End While
                ' Clearing the flag lets the next timer tick see "" and start a fresh search
                ' thread.
                My.Settings.BuscandoVenda = ""
            End If
        Catch
            PesaquisarImpressaoGrupoPendente.BuscarAutomatc = ""
        End Try
    End Sub

    ''' <summary>
    ''' Called on each timer tick on the UI thread. It shows the search and close flags, updates the
    ''' date and time labels and decides whether to reconnect or start a search. Every error is
    ''' swallowed so the timer keeps firing.
    ''' </summary>
    Private Sub ConferirPedido_Tick(sender As Object, e As EventArgs) Handles ConferirPedido.Tick
        Try
            If PesaquisarImpressaoGrupoPendente.BuscarAutomatc = "Sim" Then
                lblWhere.Text = "Busca Sim"
            Else
                lblWhere.Text = "Busca Não"
            End If
            If PesaquisarImpressaoGrupoPendente.FecharAplicativo = "s" Then
                Sair()
            End If
            lblDataSql.Text = Now.ToString("yyyy-MM-dd")
            lblHoraSql.Text = TimeString

            ' The label text doubles as the connection state. PictureBox1_Click also sets it to
            ' "Parado" or "Desconectado" to pause or force a reconnect.
            If lblConexao.Text = "Conectado" Then
                ' In "Tempo" mode controlarProcessos runs here on every tick. In the other mode
                ' BuscarPedidos calls it from its background loop instead.
                If TipoBuscaImpressao = "Tempo" Then
                    controlarProcessos()
                End If
                lblOperacao.Text = Contador
                ' BuscandoVenda acts as a guard, so only one search thread is started until
                ' something sets it back to "".
                If My.Settings.BuscandoVenda = "" Then
                    My.Settings.BuscandoVenda = "Iniciado"
                    PesaquisarImpressaoGrupoPendente.BuscarAutomatc = "Sim"
                    If TipoBuscaImpressao = "Tempo" Then
                        Try
                            ' Any previous thread is aborted before the field is replaced. The Try
                            ' also absorbs the NullReferenceException raised when trd has never
                            ' been assigned.
                            If trd.IsAlive Then
                                trd.Abort()
                            End If
                        Catch ex As Exception
                        End Try
                        ' A background thread does not keep the process alive when the form
                        ' closes.
                        trd = New Threading.Thread(AddressOf PesaquisarImpressaoGrupoPendente.Buscar_Itens_ComandaMesaPDV)
                        trd.IsBackground = True
                        trd.Start()
                        lblOperacao.ForeColor = System.Drawing.Color.Blue
                    Else
                        Try
                            If trd.IsAlive Then
                                trd.Abort()
                            End If
                        Catch ex As Exception
                        End Try
                        ' Same start sequence as above, but the thread runs the BuscarPedidos
                        ' loop, which repeats until BuscarAutomatc changes.
                        trd = New Threading.Thread(AddressOf BuscarPedidos)
                        trd.IsBackground = True
                        trd.Start()
                        lblOperacao.ForeColor = System.Drawing.Color.Blue

                    End If
                End If
            Else
                ' Only "Desconectado" triggers a reconnect. "Parado", set while the login dialog
                ' is open, leaves the application idle.
                lblOperacao.ForeColor = System.Drawing.Color.Red
                If lblConexao.Text = "Desconectado" Then
                    IniciarAplicativo()
                End If
            End If
        Catch
        End Try
    End Sub


    Private Sub btnTestar_Local_Click(sender As Object, e As EventArgs) Handles btnTestar_Local.Click
        testar_bando_local()
    End Sub

    ''' <summary>
    ''' Copies the text boxes into the shared connection fields, opens a connection and looks the
    ''' database up in sys.databases. A message appears only when a row with a non-empty name comes
    ''' back. Errors are shown only when checkteste is checked.
    ''' </summary>
    Sub testar_bando_local()
        ServidorLocal = txtServidorLocal.Text
        BancoLocal = txtBancoLocal.Text
        UsuarioLocal = txtUsuarioLocal.Text
        SenhaLocal = txtSenhaLocal.Text
        ' The literal runs across two source lines, so the text between the database value and
        ' "uid" holds that line break and its indentation. For example, server SRV and database
        ' DB1 give "server = SRV;database = DB1;" followed by the line break and then "uid = ...".
        Dim myConnString As String = _
        "server = " + ServidorLocal + ";database = " + BancoLocal + ";
        uid = " + UsuarioLocal + "; pwd = " + SenhaLocal
        Dim sSQL As String = "SELECT name FROM sys.databases WHERE name = @nome"
        con_Local = New SqlConnection(myConnString)
        Cmd_Local = New SqlCommand(sSQL, con_Local)
        ' The database name is passed as a parameter rather than pasted into the SQL text.
        Cmd_Local.Parameters.AddWithValue("@nome", BancoLocal)
        Try
            con_Local.Open()
            dr_Local = Cmd_Local.ExecuteReader
            ' No row means no database has that name, and nothing is shown.
            If dr_Local.Read Then
                If dr_Local("name") Is DBNull.Value Then
                Else
                    Dim NomeBanco As String = dr_Local("name").ToString
                    If NomeBanco = "" Then
                    Else
                        MsgBox("Conexão Com Banco Local" + NomeBanco + " realizada com sucesso!")
                    End If
                End If
            End If
        Catch ex As Exception
            If checkteste.Checked = True Then
                MsgBox("erro;" + " " + ex.ToString)
            Else
            End If
        Finally
            ' Dispose runs in Finally, so the connection is released whether the query succeeded
            ' or failed. The reader is not used after this point.
            con_Local.Dispose()
        End Try

    End Sub


    Private Sub btnGravar_Local_Click(sender As Object, e As EventArgs) Handles btnGravar_Local.Click
        gravar_Banco_Local()
    End Sub

    ''' <summary>
    ''' Saves the connection fields and options to the user settings. The success message appears
    ''' only after Save returns, and any exception ends the method silently with no message.
    ''' </summary>
    Public Sub gravar_Banco_Local()
        Try
            My.Settings.Local_Servidor = txtServidorLocal.Text
            My.Settings.Nome_Banco = txtBancoLocal.Text
            My.Settings.Usuario_Banco = txtUsuarioLocal.Text
            My.Settings.Senha_Banco = txtSenhaLocal.Text
            ' The option is stored as "s" or "", the same encoding cbxLimiteTempo_CheckedChanged
            ' uses.
            If cbxLimiteTempo.Checked = True Then
                My.Settings.Reiniciar_6_Horas = "s"
            Else
                My.Settings.Reiniciar_6_Horas = ""
            End If
            ' The combo box text is stored exactly as displayed.
            My.Settings.TipoBuscaWhereTempo = cbxTipoBusca.Text
            My.Settings.Save()
            MsgBox("Banco gravado com sucesso!")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the lock on the configuration tabs. While the tabs are locked, the label is set to
    ''' "Parado" so the timer neither reconnects nor polls while the login dialog is open. A
    ''' successful login, marked by Acessar_Configuracao = "ok", unlocks the tabs; otherwise
    ''' "Conectado" is restored.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        If TabControl1.Enabled = False Then
            lblConexao.Text = "Parado"
            Loguin.ShowDialog()
            If FalhasRegistros.Acessar_Configuracao = "ok" Then
                TabControl1.Enabled = True
                cbxLimiteTempo.Enabled = True
            Else
                TabControl1.Enabled = False
                cbxLimiteTempo.Enabled = False
                lblConexao.Text = "Conectado"
                lblConexao.ForeColor = System.Drawing.Color.Blue
            End If
        Else
            ' Locking again sets "Desconectado", which makes the next timer tick call
            ' IniciarAplicativo.
            lblConexao.Text = "Desconectado"
            TabControl1.Enabled = False
            cbxLimiteTempo.Enabled = False
        End If
    End Sub

    Private Sub btnLimpar_Click(sender As Object, e As EventArgs) Handles btnLimpar.Click
        txtFalhas.Text = ""
    End Sub

    ''' <summary>
    ''' Writes a two-line text file to a fixed path and passes it to iniciarPedido with the printer
    ''' named in settings. The model string is a constant, so the model check below is always true.
    ''' If the folder does not exist, the StreamWriter throws and the Catch handles it.
    ''' </summary>
    Private Sub btnImprimirTeste_Click(sender As Object, e As EventArgs) Handles btnImprimirTeste.Click
        Try
            Dim pedido As String = "TESTE REALIZADO"
            Dim tituloPedido As String = "TESTE DE IMPRESSAO IMPRESSORA PEDIDOS"
            Dim tivpoImp As String = "Bematech MP-4200"
            Dim impressora As String = My.Settings.ModeloImpressoraCozinhaPedido
            ' This StreamWriter constructor overwrites any earlier test file rather than appending
            ' to it.
            Dim _arquivo As New System.IO.StreamWriter("C:\Taltedex_\Impressoes_\ImpressaoTeste.txt")
            Dim tipoPedido As String = "Entrega"

            _arquivo.WriteLine("" + pedido)
            _arquivo.WriteLine("" + tituloPedido)
            ' Closing flushes the text and releases the file before iniciarPedido reads it.
            _arquivo.Close()
            If tivpoImp = "Bematech MP-4200" Or tivpoImp = "Bematech MP-2500" Then
                If ImpressaoCupomSatMp4200.iniciarPedido(tivpoImp, impressora, "", "C:\Taltedex_\Impressoes_\ImpressaoTeste.txt", "", "") Then
                End If
            End If
        Catch ex As Exception
            If checkteste.Checked = True Then
                MsgBox("erro;" + " " + ex.ToString)
            Else
            End If
        End Try
    End Sub

    Private Sub TabPage4_Click(sender As Object, e As EventArgs) Handles TabPage4.Click

    End Sub

    Private Sub lblOperacao_Click(sender As Object, e As EventArgs) Handles lblOperacao.Click

    End Sub

    ''' <summary>
    ''' Each toggle saves at once, separately from gravar_Banco_Local. The colour shows the state:
    ''' blue when on, red when off. Setting Checked from code also runs this handler.
    ''' </summary>
    Private Sub cbxLimiteTempo_CheckedChanged(sender As Object, e As EventArgs) Handles cbxLimiteTempo.CheckedChanged
        Try
            If cbxLimiteTempo.Checked = True Then
                cbxLimiteTempo.ForeColor = System.Drawing.Color.Blue
                My.Settings.Reiniciar_6_Horas = "s"
                My.Settings.Save()
            Else
                cbxLimiteTempo.ForeColor = System.Drawing.Color.Red
                My.Settings.Reiniciar_6_Horas = ""
                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnVerImpressorasPC_Click(sender As Object, e As EventArgs) Handles btnVerImpressorasPC.Click
        Try
            ' Shows the printer names from settings plus the time of the query. Nothing here
            ' checks that those printers exist.
            lblimpressoraPedidos.Text = "Impressora Opcional:" + My.Settings.ImpressoraEntregaOpcional + _
            vbCrLf + "Impressora Orçamento:" + My.Settings.ImpressoraOrcamento + _
            vbCrLf + "Impressora Caixa:" + My.Settings.ImpressoraCaixa + _
            vbCrLf + "Impressora Sat:" + My.Settings.ImpressoraSat + _
            vbCrLf + "Consulta as " + Now.ToString("yyyy-MM-dd HH:mm:ss")
            lblTipoImpresssao.Text = "Tipo de impressão: " + My.Settings.tipoImpressaoGrupo
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens this terminal's configuration screen, where its till number is registered.
    ''' </summary>
    Private Sub btnConfiguracaoTerminal_Click(sender As Object, e As EventArgs) Handles btnConfiguracaoTerminal.Click
        ' Show opens the form without blocking, so this form stays usable while it is open.
        FormConfiguracaoTerminal.Show()
    End Sub

#Region "Modelo Não Fiscal"
    ''' <summary>
    ''' Creates the receipt fonts. If one constructor fails, Erro is set: fonts created before it
    ''' keep their new objects and those after it keep their earlier values.
    ''' </summary>
    Private Sub IniciarFontes()
        Try
            FonteNegrito = New Font("Letter Gothic", 9, FontStyle.Bold)
            FonteTitulo = New Font("Arial", 11, FontStyle.Bold)
            FonteSubtitulo = New Font("Arial", 10, FontStyle.Bold)
            FonteRodape = New Font("Letter Gothic", 7)
            FonteNormal = New Font("Letter Gothic", 8)
            FonteSublinhada = New Font("Letter Gothic", 8, FontStyle.Underline)
        Catch ex As Exception
            Erro = "Erro ao iniciar as fontes"
        End Try
    End Sub

    ''' <summary>
    ''' Same font set, held in separate fields for delivery receipts.
    ''' </summary>
    Private Sub IniciarFontesDelivery()
        Try
            FonteNegritoDelivery = New Font("Letter Gothic", 9, FontStyle.Bold)
            FonteTituloDelivery = New Font("Arial", 11, FontStyle.Bold)
            FonteSubtituloDelivery = New Font("Arial", 10, FontStyle.Bold)
            FonteRodapeDelivery = New Font("Letter Gothic", 7)
            FonteNormalDelivery = New Font("Letter Gothic", 8)
            FonteSublinhadaDelivery = New Font("Letter Gothic", 8, FontStyle.Underline)
        Catch ex As Exception
            Erro = "Erro ao iniciar as fontes"
        End Try
    End Sub

    ''' <summary>
    ''' Draws one footer line. A "---" prefix becomes a horizontal rule; any other text is drawn in
    ''' Arial at TamanhoCabecalho_ - 2 points, left-aligned inside a rectangle.
    ''' </summary>
    Private Sub ImprimirRodapeLinha(ByVal e As PrintPageEventArgs, ByVal LinhaTexto As String)
        Try
            Try
                ' AndAlso skips Substring for a line shorter than three characters, which then
                ' prints as text below.
                If LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "---" Then
                    ' With ComandoCorte_ = "s" the rule is typed dashes at x = 5 in FonteRodape.
                    ' Otherwise a pen line is drawn from PrimeiraColuna_ to Bobina and the cursor
                    ' moves down 5.
                    If ComandoCorte_ = "s" Then
                        Dim LinhaTracejada As String
                        LinhaTracejada = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaTracejada, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += (FonteRodape.Height + 2)
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If
                Else
                    Using Fonte As New Font("Arial", TamanhoCabecalho_ - 2, FontStyle.Regular, GraphicsUnit.Point)
                        Dim sf As New StringFormat

                        sf.Alignment = StringAlignment.Near

                        Dim B As New SolidBrush(Color.Black)
                        ' The width is the paper width less a tenth; for example, LarguraPapel_
                        ' 300 gives 270.
                        Dim r As RectangleF = New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                        Dim i As Integer = LinhaTexto.Length

                        ' This doubles the page's left edge. With a page origin of 0, X stays 0.
                        r.X += r.X

                        r.Y = Linha_
                        e.Graphics.DrawString(LinhaTexto, Fonte, B, r, sf)

                        ' The cursor advances by the height of FonteImpressaoLinha, not of the
                        ' Arial font drawn. Text that wraps inside the rectangle still moves it by
                        ' only one line.
                        Linha_ += (FonteImpressaoLinha.Height + 2)
                    End Using
                End If


            Catch ex As Exception

                ' Fallback for any error above, for example a Font size of zero or less when
                ' TamanhoCabecalho_ is 2 or below: the text is drawn plainly at PrimeiraColuna_.
                e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += (FonteImpressaoLinha.Height + 2)
            End Try
        Catch ex2 As Exception
            ' Reached only if the fallback itself fails; Erro is set and Linha_ is not advanced.
            Erro = "Erro ao Imprimir cabeçalho"
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rules as ImprimirRodapeLinha and moves the same Linha_ cursor. It also uses
    ''' FonteRodape and FonteImpressaoLinha, not the delivery font fields.
    ''' </summary>
    Private Sub ImprimirRodapeLinhaDelivery(ByVal e As PrintPageEventArgs, ByVal LinhaTexto As String)
        Try
            Try
                If LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "---" Then
                    If ComandoCorte_ = "s" Then
                        Dim LinhaTracejada As String
                        LinhaTracejada = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaTracejada, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += (FonteRodape.Height + 2)
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If
                Else

                    Using Fonte As New Font("Arial", TamanhoCabecalho_ - 2, FontStyle.Regular, GraphicsUnit.Point)
                        Dim sf As New StringFormat

                        sf.Alignment = StringAlignment.Near

                        Dim B As New SolidBrush(Color.Black)
                        Dim r As RectangleF = New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)

                        Dim i As Integer = LinhaTexto.Length

                        r.X += r.X

                        r.Y = Linha_
                        e.Graphics.DrawString(LinhaTexto, Fonte, B, r, sf)

                        Linha_ += (FonteImpressaoLinha.Height + 2)
                    End Using
                End If


            Catch ex As Exception

                e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += (FonteImpressaoLinha.Height + 2)
            End Try
        Catch ex2 As Exception
            Erro = "Erro ao Imprimir cabeçalho"
        End Try
    End Sub


    ''' <summary>
    ''' Draws one header line. "---" becomes a rule, "TL-" marks a centred title, and any other text
    ''' is drawn at PrimeiraColuna_ in FonteImpressaoLinha.
    ''' </summary>
    Private Sub ImprimirCabecalhoLinha(ByVal e As PrintPageEventArgs, ByVal LinhaTexto As String)

        Try
            Try
                'posicao do cabecalho.
                If LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "---" Then

                    If ComandoCorte_ = "s" Then
                        Dim LinhaTracejada As String
                        LinhaTracejada = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaTracejada, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += (FonteRodape.Height + 2)
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "TL-" Then
                    ' The "TL-" marker is stripped before the text is measured and drawn, using a
                    ' copy of FonteImpressao.
                    LinhaTexto = LinhaTexto.Remove(0, 3)
                    Using Fonte As New Font(FonteImpressao, FonteImpressao.Style)
                        Dim sf As New StringFormat

                        sf.Alignment = StringAlignment.Center

                        Dim B As New SolidBrush(Color.Black)
                        Dim r As RectangleF = New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)
                        Dim i As Integer = LinhaTexto.Length

                        r.X += r.X

                        ' Example: QuantidadeColuna_ 48, a 10-character title and PrimeiraColuna_
                        ' 5 give i = (48 - 10) - 5 = 33. With r.X at 0, the next line sets r.X to
                        ' -33, and Center alignment then centres the text in that shifted
                        ' rectangle.
                        i = (QuantidadeColuna_ - i) - PrimeiraColuna_

                        r.X += (r.X - i)

                        ' Linha_ is added to the page top here, while the footer helpers assign
                        ' it; with a page top of 0 both give the same position.
                        r.Y += Linha_
                        e.Graphics.DrawString(LinhaTexto, Fonte, B, r, sf)

                        Linha_ += (FonteImpressaoLinha.Height + 2)
                    End Using
                Else
                    e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                    Linha_ += (FonteImpressaoLinha.Height + 2)
                End If


            Catch ex As Exception
                ' Fallback for any error above: the line is drawn as plain text at
                ' PrimeiraColuna_, including a "TL-" line that was already stripped.
                e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += (FonteImpressaoLinha.Height + 2)
            End Try
        Catch ex2 As Exception
            Erro = "Erro ao Imprimir cabeçalho"
        End Try
    End Sub

    ''' <summary>
    ''' A copy of ImprimirCabecalhoLinha for delivery receipts, using the same fonts, the same rules
    ''' and the same cursor.
    ''' </summary>
    Private Sub ImprimirCabecalhoLinhaDelivery(ByVal e As PrintPageEventArgs, ByVal LinhaTexto As String)

        Try
            Try
                'posicao do cabecalho.
                If LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "---" Then

                    If ComandoCorte_ = "s" Then
                        Dim LinhaTracejada As String
                        LinhaTracejada = "-----------------------------------------"
                        e.Graphics.DrawString(LinhaTracejada, FonteRodape, Brushes.Black, 5, Linha_, New StringFormat)
                        Linha_ += (FonteRodape.Height + 2)
                    Else
                        e.Graphics.DrawLine(CanetaDaImpressora, PrimeiraColuna_, Linha_, Bobina, Linha_)
                        Linha_ += 5
                    End If

                ElseIf LinhaTexto.Length >= 3 AndAlso LinhaTexto.Substring(0, 3) = "TL-" Then
                    LinhaTexto = LinhaTexto.Remove(0, 3)
                    Using Fonte As New Font(FonteImpressao, FonteImpressao.Style)
                        Dim sf As New StringFormat

                        sf.Alignment = StringAlignment.Center

                        Dim B As New SolidBrush(Color.Black)
                        Dim r As RectangleF = New RectangleF(e.PageBounds.X, e.PageBounds.Y, LarguraPapel_ - (LarguraPapel_ / 10), e.PageBounds.Height)
                        Dim i As Integer = LinhaTexto.Length

                        r.X += r.X

                        i = (QuantidadeColuna_ - i) - PrimeiraColuna_

                        r.X += (r.X - i)

                        r.Y += Linha_
                        e.Graphics.DrawString(LinhaTexto, Fonte, B, r, sf)

                        Linha_ += (FonteImpressaoLinha.Height + 2)
                    End Using
                Else
                    e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                    Linha_ += (FonteImpressaoLinha.Height + 2)
                End If


            Catch ex As Exception
                e.Graphics.DrawString(LinhaTexto, FonteImpressaoLinha, Brushes.Black, PrimeiraColuna_, Linha_, New StringFormat)
                Linha_ += (FonteImpressaoLinha.Height + 2)
            End Try
        Catch ex2 As Exception
            Erro = "Erro ao Imprimir cabeçalho"
        End Try
    End Sub
    ''' <summary>
    ''' Client lines also follow the header rule for "TL-" titles, so they can be centred. Erro is
    ''' set and the exception is rethrown to the caller.
    ''' </summary>
    Private Sub ImprimirDadosCliente(ByVal e As PrintPageEventArgs, ByVal Linha_texto As String)
        Try
            ' Each client line is drawn as a header line: at PrimeiraColuna_, "---" as a rule.
            ImprimirCabecalhoLinha(e, Linha_texto)
        Catch ex As Exception
            Erro = "Erro ao imprimir os dados da entrega"
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Delivery counterpart of ImprimirDadosCliente; it sets Erro and rethrows the same way.
    ''' </summary>
    Private Sub ImprimirDadosClienteDelivery(ByVal e As PrintPageEventArgs, ByVal Linha_texto As String)
        Try
            ' Each client line is drawn as a header line: at PrimeiraColuna_, "---" as a rule.
            ImprimirCabecalhoLinhaDelivery(e, Linha_texto)
        Catch ex As Exception
            Erro = "Erro ao imprimir os dados da entrega"
            Throw
        End Try
    End Sub

#End Region

End Class
