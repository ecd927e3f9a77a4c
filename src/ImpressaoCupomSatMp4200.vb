''' <summary>
''' Drives receipt printers through printer library calls to print order tickets and sale coupons.
''' Each public entry point first turns the model name into a model code with modeloImpressora and
''' configures the printer with it. It then opens the port, closing it and retrying once if opening
''' returns 0. Next it sends formatted text, files, barcodes or a QR code, cuts the paper and closes
''' the port. Status codes go into the shared fields iRetorno, iRetornoI and ret, and escape
''' sequences into sComando, so each call overwrites the previous value. Layout comes from
''' My.Settings and Form1.cbxTipoLinhaMp4200, and failure messages are appended to Form1.txtFalhas.
''' </summary>
Module ImpressaoCupomSatMp4200
    Dim ret As Integer
    Dim sComando As String
    Private iRetorno As Integer = 0
    ''' <summary>
    ''' Status of model setup and port opening that the entry points branch on: 1 from
    ''' ConfiguraModeloImpressora lets them continue, 0 from IniciaPorta triggers a retry, and above
    ''' 0 lets printing start.
    ''' </summary>
    Private iRetornoI As Integer = 0

    ''' <summary>
    ''' Prints header, body and footer as one order ticket, each with its own font flags from
    ''' My.Settings, then cuts and closes the port. Returns True once the ticket is sent, and False
    ''' if model setup or port opening fails or anything throws.
    ''' </summary>
    Public Function iniciarPedidoUnitario(modelo, porta, cabecalhotexto, Corpotexto, corte, rodapetexto)

        Try
            Dim modeloi As String = modeloImpressora(modelo)
            iRetornoI = ConfiguraModeloImpressora(modeloi)
            If iRetornoI = 1 Then
                iRetornoI = IniciaPorta(porta)
                ' A 0 from IniciaPorta is treated as a port left open, so it is closed, ignoring
                ' any error, and opened once more.
                If iRetornoI = 0 Then
                    Try
                        iRetorno = FechaPorta()
                    Catch ex As Exception
                    End Try
                    iRetornoI = IniciaPorta(porta)
                End If
                If iRetornoI > 0 Then
                    Dim tipolinha As String = ""

                    ' An empty combo box selects the default dashed layout, "SemLinha" drops the
                    ' separators, and any other text prints the separators through the header
                    ' formatting.
                    If Form1.cbxTipoLinhaMp4200.Text <> "" Then
                        tipolinha = Form1.cbxTipoLinhaMp4200.Text
                    End If


                    If tipolinha = "" Then
                        ' Separators here go out raw through BematechTX as 40 dashes and one line
                        ' break, while each section gets a trailing blank line from
                        ' Imprimir_Cupom_Configurado.
                        iRetorno = BematechTX("----------------------------------------" & vbCrLf)
                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, cabecalhotexto)
                        iRetorno = BematechTX("----------------------------------------" & vbCrLf)

                        Imprimir_Cupom_Configurado(My.Settings.CorptLetraPedido, My.Settings.CorpItalicoPedido, My.Settings.CorpSublinhadoPedido, My.Settings.CorpExpandidoPedido, My.Settings.CorpEnfatizadoPedido, Corpotexto)
                        iRetorno = BematechTX("----------------------------------------" & vbCrLf)
                        Imprimir_Cupom_Configurado(My.Settings.RodtLetraPedido, My.Settings.RodItalicoPedido, My.Settings.RodSublinhadoPedido, My.Settings.RodExpandidoPedido, My.Settings.RodEnfatizadoPedido, rodapetexto)
                        iRetorno = BematechTX("----------------------------------------" & vbCrLf)
                        iRetorno = AcionaGuilhotina(1)
                        iRetorno = FechaPorta()

                    ElseIf tipolinha = "SemLinha" Then

                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, cabecalhotexto)
                        Imprimir_Cupom_Configurado(My.Settings.CorptLetraPedido, My.Settings.CorpItalicoPedido, My.Settings.CorpSublinhadoPedido, My.Settings.CorpExpandidoPedido, My.Settings.CorpEnfatizadoPedido, Corpotexto)
                        Imprimir_Cupom_Configurado(My.Settings.RodtLetraPedido, My.Settings.RodItalicoPedido, My.Settings.RodSublinhadoPedido, My.Settings.RodExpandidoPedido, My.Settings.RodEnfatizadoPedido, rodapetexto)
                        iRetorno = AcionaGuilhotina(1)
                        iRetorno = FechaPorta()

                    Else
                        ' In this layout the dash line is printed with the header's letter and
                        ' style flags, so each separator is also followed by a blank line.
                        Dim tipoLinhaConteudo As String = "----------------------------------------"

                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, tipoLinhaConteudo)
                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, cabecalhotexto)
                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, tipoLinhaConteudo)

                        Imprimir_Cupom_Configurado(My.Settings.CorptLetraPedido, My.Settings.CorpItalicoPedido, My.Settings.CorpSublinhadoPedido, My.Settings.CorpExpandidoPedido, My.Settings.CorpEnfatizadoPedido, Corpotexto)
                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, tipoLinhaConteudo)

                        Imprimir_Cupom_Configurado(My.Settings.RodtLetraPedido, My.Settings.RodItalicoPedido, My.Settings.RodSublinhadoPedido, My.Settings.RodExpandidoPedido, My.Settings.RodEnfatizadoPedido, rodapetexto)
                        Imprimir_Cupom_Configurado(My.Settings.CabtLetraPedido, My.Settings.CabItalicoPedido, My.Settings.CabSublinhadoPedido, My.Settings.CabExpandidoPedido, My.Settings.CabEnfatizadoPedido, tipoLinhaConteudo)

                        iRetorno = AcionaGuilhotina(1)
                        iRetorno = FechaPorta()
                    End If


                    ' Reached only after the cut and the port close; a failed model setup or a
                    ' failed second port open falls through to the False at the end.
                    Return True
                End If
            End If

        Catch ex As Exception
            ' On any exception the port is closed, and if closing also throws, False is still
            ' returned.
            Try
                iRetorno = FechaPorta()
                Return False
            Catch ex2 As Exception
                Return False
            End Try
        End Try

        Return False


    End Function
    ''' <summary>
    ''' Sends one section through FormataTX with the given flags and appends CR LF twice, so a blank
    ''' line follows; "Mesa 5" goes out as "Mesa 5", CR, LF, CR, LF.
    ''' </summary>
    Private Sub Imprimir_Cupom_Configurado(ByVal tLetra, ByVal italico, ByVal sublinhado, ByVal expandido, ByVal enfatizado, ByVal Conteudo_Impressao)
        iRetorno = FormataTX((Conteudo_Impressao + vbCr) & vbLf & vbCr & vbLf, tLetra, italico, sublinhado, expandido, enfatizado)
    End Sub

    ''' <summary>
    ''' Prints an optional header, then the file at Caminhocupom, feeds one line and makes a partial
    ''' cut. Unlike iniciarPedidoUnitario, a failed model setup or port open is logged to
    ''' Form1.txtFalhas before returning False.
    ''' </summary>
    Public Function iniciarPedido(ByVal modelo, ByVal porta, ByVal cabecalhotexto, ByVal Caminhocupom, ByVal corte, ByVal rodape)

        Try
            Dim modeloi As String = modeloImpressora(modelo)
            iRetornoI = ConfiguraModeloImpressora(modeloi)
            If iRetornoI = 1 Then
                iRetornoI = IniciaPorta(porta)
                If iRetornoI = 0 Then
                    Try
                        iRetorno = FechaPorta()
                    Catch ex As Exception
                    End Try
                    iRetornoI = IniciaPorta(porta)
                End If
                If iRetornoI > 0 Then
                    'cabeçalho

                    If Not (cabecalhotexto = "") Then


                        ' The flags sit where Imprimir_Cupom_Configurado passes letter, italic,
                        ' underline, expanded and emphasized, so only the underline position is
                        ' set to 1.
                        iRetorno = FormataTX(cabecalhotexto + vbCr & vbLf & vbCr & vbLf, 0, 0, 1, 0, 0)


                    End If


                    ' PrintFile receives a path rather than text, so the coupon body must already
                    ' exist as a file.
                    iRetorno = PrintFile(Caminhocupom)

                    iRetorno = BematechTX(vbCrLf)
                    comandosAcoes("GuilhotinhaParcial")
                    Return True
                Else
                    Form1.txtFalhas.Text = Form1.txtFalhas.Text & vbCrLf & "Bematech Não foi possivel abrir a porta " & porta & " da impressora " & modelo & "!"
                    Return False
                End If

            Else
                Form1.txtFalhas.Text = Form1.txtFalhas.Text & vbCrLf & "Bematech Não foi possivel imprimir, verifique a impressora. Retorno: " & iRetornoI & ""
                Return False
            End If
        Catch ex As Exception
            Try
                iRetorno = FechaPorta()
                Return False
            Catch ex2 As Exception
                Return False
            End Try


        Finally
            ' Finally runs after every Return above, so the port is closed here even on success,
            ' and on the exception path FechaPorta is called a second time.
            iRetorno = FechaPorta()
        End Try

    End Function


    ''' <summary>
    ''' Prints a full sale coupon in order: header, file contents, Code 128 barcode, QR code,
    ''' partial cut, cash drawer, then port close. If the retried port open still fails, it returns
    ''' False without writing to Form1.txtFalhas.
    ''' </summary>
    Public Function iniciarPortaMP2032(ByVal modelo, ByVal porta, ByVal cabecalhotexto, ByVal conteudotexto, ByVal CodigoBarras, ByVal Qrcod, ByVal corte, ByVal rodape)

        Try
            Dim modeloi As String = modeloImpressora(modelo)
            iRetornoI = ConfiguraModeloImpressora(modeloi)
            If iRetornoI = 1 Then
                iRetornoI = IniciaPorta(porta)
                If iRetornoI = 0 Then
                    Try
                        iRetorno = FechaPorta()
                    Catch ex As Exception
                    End Try
                    iRetornoI = IniciaPorta(porta)
                End If
                If iRetornoI > 0 Then
                    'cabeçalho

                    If Not (cabecalhotexto = "") Then
                        iRetorno = FormataTX(cabecalhotexto + vbCr & vbLf & vbCr & vbLf, 0, 0, 1, 0, 0)
                    End If

                    ' conteudotexto goes to PrintFile, so it is used as a file path just like
                    ' Caminhocupom.
                    iRetorno = PrintFile(conteudotexto)
                    ' The barcode setup must come before the barcode so ImprimeCodigoBarrasCODE128
                    ' uses the fixed values from configurarcodigobarras.
                    configurarcodigobarras()
                    'codigo barras
                    imprimirCodigoBarras(CodigoBarras)

                    iRetorno = BematechTX(vbCrLf)

                    imprimirQrCode(Qrcod, modelo)

                    iRetorno = BematechTX(vbCrLf)
                    comandosAcoes("GuilhotinhaParcial")
                    ' The drawer is opened after the cut while the port is still open; the port is
                    ' closed right after.
                    abrirGavetaBematech()

                    iRetorno = FechaPorta()


                    Return True
                End If

            Else
                Form1.txtFalhas.Text = Form1.txtFalhas.Text & vbCrLf & "Não foi possivel imprimir, verifique a impressora. Retorno: " & iRetornoI & ""
            End If

        Catch ex As Exception
            Try
                iRetorno = FechaPorta()
                Return False
            Catch ex2 As Exception
                Return False
            End Try
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Sends a fixed three-byte escape sequence for the drawer directly through ComandoTX; the
    ''' status lands in ret and the function returns False regardless.
    ''' </summary>
    Private Function abrirGavetaBematech()


        'comando de abretura da gaveta
        sComando = Chr(27) & "v" & Chr(200)
        ret = ComandoTX(sComando, Len(sComando))
        Return False

    End Function

    ''' <summary>
    ''' The value is passed on as given with no empty check, so an empty string still reaches
    ''' ImprimeCodigoBarrasCODE128.
    ''' </summary>
    Private Function imprimirCodigoBarras(ByVal codigobarras)


        iRetorno = ImprimeCodigoBarrasCODE128(codigobarras)
        Return False
    End Function

    Private Function imprimirQrCode(ByVal codeQr As String, ByVal modelo As String)

        ' An empty code returns before any byte is sent, so coupons without a QR code print
        ' nothing here.
        If codeQr = "" Then
            Return False
        End If

        If modelo = "Bematech MP-4200" Then
            ' The same escape command is sent with 1 before the QR code and with 0 after it, so
            ' its setting applies only to the QR print; both branches send identical bytes.
            sComando = Chr(27) & "a" & Chr(1)
            ret = ComandoTX(sComando, Len(sComando))

            ret = ImprimeCodigoQRCODE(1, 5, 0, 10, 1, codeQr)


            sComando = Chr(27) & "a" & Chr(0)
            ret = ComandoTX(sComando, Len(sComando))

        Else
            sComando = Chr(27) & "a" & Chr(1)
            ret = ComandoTX(sComando, Len(sComando))

            ret = ImprimeCodigoQRCODE(1, 5, 0, 10, 1, codeQr)

            sComando = Chr(27) & "a" & Chr(0)
            ret = ComandoTX(sComando, Len(sComando))

        End If

        Return False
    End Function

    ''' <summary>
    ''' Maps a command name to a short escape sequence and sends it with its own length;
    ''' "GuilhotinhaParcial" builds 2 characters and passes 2. Unknown names send nothing, and
    ''' exceptions are appended to Form1.txtFalhas instead of propagating.
    ''' </summary>
    Private Function comandosAcoes(ByVal comandosolicitado)
        Try
            If comandosolicitado = "AbrirGaveta" Then
                Dim str = Convert.ToChar(27) & Convert.ToChar(118) & Convert.ToChar(140)

                iRetorno = ComandoTX(str, str.Length)
            ElseIf comandosolicitado = "SaltoLinha" Then
                Dim str = vbCrLf

                iRetorno = ComandoTX(str, str.Length)
            ElseIf comandosolicitado = "GuilhotinhaParcial" Then
                Dim str = Convert.ToChar(27) & Convert.ToChar(109)

                iRetorno = ComandoTX(str, str.Length)
            ElseIf comandosolicitado = "GuilhotinhaTotal" Then
                Dim str = Convert.ToChar(27) & Convert.ToChar(119)

                iRetorno = ComandoTX(str, str.Length)
            End If
        Catch ex As Exception
            Form1.txtFalhas.Text = Form1.txtFalhas.Text & vbCrLf & "Erro comandos Ações: " & ex.ToString
        End Try


        Return False
    End Function

    ''' <summary>
    ''' Takes no parameters and sends fixed values, so every barcode printed by iniciarPortaMP2032
    ''' uses the same layout.
    ''' </summary>
    Private Function configurarcodigobarras()

        Dim cText As Integer = 0
        Dim hText As Integer = 0
        Dim lTamanho As Integer = 0
        Dim lDensidade As Integer = 0
        Dim lMargemEsquerda As Integer = 0


        cText = 53
        hText = 1
        lMargemEsquerda = 0

        lTamanho = 0
        lDensidade = 1

        'configura o código de barras
        iRetorno = ConfiguraCodigoBarras(cText, lMargemEsquerda, lTamanho, lDensidade, hText)


        Return False

    End Function
    ''' <summary>
    ''' Turns the model name shown to the user into the code string that ConfiguraModeloImpressora
    ''' receives; several names share a code, so "MP 20 TH" and "MP 2000 CI" both give "0" and "MP
    ''' 4000 TH" gives "5". Unmatched names return an empty string.
    ''' </summary>
    Private Function modeloImpressora(ByVal entrada)
        Dim modeloSaida = ""
        Select Case CStr(entrada)
            Case "MP 20 CI" : modeloSaida = "1"
            Case "MP 20 MI" : modeloSaida = "1"
            Case "MP 20 TH" : modeloSaida = "0"
            Case "MP 2000 CI" : modeloSaida = "0"
            Case "MP 2000 TH" : modeloSaida = "0"
            Case "MP 2100 TH" : modeloSaida = "0"
            Case "Bematech MP-2500" : modeloSaida = "8"
            Case "MP 4000 TH" : modeloSaida = "5"
            Case "Bematech MP-4200" : modeloSaida = "7"

        End Select
        Return modeloSaida
    End Function

End Module
