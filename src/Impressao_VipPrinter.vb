' Prints receipt coupons on thermal printers through the Vip.Printer library, with an optional
' company logo. BuscarImagemEmpresaVipPrinter loads the logo bytes from tblDadosEmpresa into the
' shared LogoPadraoVipPrinter bitmap. TamanhoPadraoLogo can scale that bitmap to 200 by 200 pixels
' and save it as a PNG. VipPrinter_Cupom prints the file at PastaLogoPadraoVipPrinter whenever the
' bitmap is set, so both the bitmap and the file must be prepared before printing, while
' alignment, font size and line feeds come from My.Settings.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports Vip.Printer
Imports System.Drawing
Imports System.Drawing.Drawing2D
Module Impressao_VipPrinter
    Dim strCon As String = "server = " & My.Settings.Local_Servidor &
                                      ";database = " & My.Settings.Nome_Banco &
                                      ";uid = " & My.Settings.Usuario_Banco &
                                      "; pwd = " & My.Settings.Senha_Banco & ""

    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim strArquivo As String = ""
    ''' <summary>
    ''' Shared state: BuscarImagemEmpresaVipPrinter sets or clears it and TamanhoPadraoLogo reads
    ''' it. VipPrinter_Cupom only tests it for Nothing and prints from the file path below instead.
    ''' </summary>
    Public LogoPadraoVipPrinter As Bitmap = Nothing
    ''' <summary>
    ''' VipPrinter_Cupom sends this file to the printer as the logo, so it has to exist on disk
    ''' whenever the bitmap above is set.
    ''' </summary>
    Public PastaLogoPadraoVipPrinter As String = "C:\Hermes_\PedidoLogo.JPG"
    Dim verificaoSenha As String
    Dim resultado As MsgBoxResult
    ''' <summary>
    ''' Loads the logo of the given company code into LogoPadraoVipPrinter, and CodEmpresa must
    ''' convert to Int32. Exceptions are swallowed, so a failure before the bitmap is assigned
    ''' leaves LogoPadraoVipPrinter as it was.
    ''' </summary>
    Public Sub BuscarImagemEmpresaVipPrinter(ByVal CodEmpresa)
        Try
            Using CN As New SqlClient.SqlConnection("server = " & My.Settings.Local_Servidor &
                                      ";database = " & My.Settings.Nome_Banco &
                                      ";uid = " & My.Settings.Usuario_Banco &
                                      "; pwd = " & My.Settings.Senha_Banco & "")
                Using CM As New SqlClient.SqlCommand("select top 1 LogoEmpresa from tblDadosEmpresa where CodigoEmpresa = @Cod", CN)
                    Try
                        CM.Parameters.AddWithValue("@Cod", Convert.ToInt32(CodEmpresa))
                        CN.Open()
                        Dim arrImagem() As Byte = CM.ExecuteScalar

                        ' ExecuteScalar returns Nothing when no row matches the code, so a company
                        ' without a record clears the logo.
                        If arrImagem Is Nothing Then
                            LogoPadraoVipPrinter = Nothing
                            Exit Sub
                        End If

                        ' The current time as a file time gives a numeric file name in the working
                        ' directory. CreateNew throws if that name already exists, which ends the
                        ' method through the catch.
                        strArquivo = CStr(DateTime.Now.ToFileTime)

                        ' Constructor da class System.IO.FileStream
                        Dim FS As IO.FileStream = New IO.FileStream _
                        (strArquivo, IO.FileMode.CreateNew, System.IO.FileAccess.Write)
                        FS.Write(arrImagem, 0, arrImagem.Length)
                        FS.Flush()
                        FS.Close()

                        ' Image.FromFile keeps the file locked while the image lives. The image is
                        ' therefore copied into a new Bitmap and disposed before the temporary
                        ' file can be deleted.
                        Dim Img As Image = Image.FromFile(strArquivo)
                        LogoPadraoVipPrinter = New Bitmap(Img)
                        Img.Dispose()
                        IO.File.Delete(strArquivo)
                    Catch ex As System.Exception
                        CN.Dispose()
                    End Try
                End Using
            End Using

        Catch ex As System.Exception
        End Try

    End Sub
    ''' <summary>
    ''' Scales LogoPadraoVipPrinter to a fixed 200 by 200 pixels and saves it as a PNG at
    ''' PastaArquivo. If the bitmap is Nothing, reading its width throws and the catch leaves no
    ''' file written.
    ''' </summary>
    Public Sub TamanhoPadraoLogo(ByVal PastaArquivo)
        Try
            Dim WidthAntigo As Integer = LogoPadraoVipPrinter.Width
            Dim HeightAntigo As Integer = LogoPadraoVipPrinter.Height
            'Novas Dimensões
            'Redimensiono as fotos para não ficarem gigantes
            Dim WidthNovo As Integer = 200
            Dim HeightNovo As Integer = 200

            Using Bmp As New Bitmap(WidthNovo, HeightNovo)
                ' The three points are the destination's upper-left, upper-right and lower-left
                ' corners, so the whole logo is stretched to fill 200 by 200 without keeping its
                ' aspect ratio. For example, a 400 by 100 logo is halved in width and doubled in
                ' height.
                Dim paralelo As Point() = {New Point(0, 0), New Point(WidthNovo, 0), New Point(0, HeightNovo)}

                Using Grafico As Graphics = Graphics.FromImage(Bmp)
                    Grafico.DrawImage(LogoPadraoVipPrinter, paralelo)
                End Using

                'Ajustar as folhas e a resolução da imagem conforme novas dimensões
                Dim horizontalResolution As Single = 96
                Dim verticalResolution As Single = 96

                Bmp.SetResolution(horizontalResolution, verticalResolution)
                Bmp.Save(CStr(PastaArquivo), System.Drawing.Imaging.ImageFormat.Png)

            End Using
        Catch ex As System.Exception
        End Try

    End Sub
    ''' <summary>
    ''' Maps a printer model name to a brand string and returns "Epson" for any name not listed. For
    ''' example, "MP 2000 TH" yields "Bematech" and "Daruma DR700" yields "Daruma".
    ''' </summary>
    Private Function SelecionarModeloImpressora(ByVal ModeloImpressao)
        SelecionarModeloImpressora = "Epson"
        Try
            If ModeloImpressao = "Padrão" Then SelecionarModeloImpressora = "Epson" : Exit Function
            If ModeloImpressao = "Perto" Then SelecionarModeloImpressora = "Epson" : Exit Function
            '--------------------------------------------------------------------------------------------
            If ModeloImpressao = "Daruma DR700" Then SelecionarModeloImpressora = "Daruma" : Exit Function
            '--------------------------------------------------------------------------------------------
            If ModeloImpressao = "Epson T20" Then SelecionarModeloImpressora = "Epson" : Exit Function
            '--------------------------------------------------------------------------------------------
            If ModeloImpressao = "Elgin" Then SelecionarModeloImpressora = "Epson" : Exit Function
            '--------------------------------------------------------------------------------------------
            If ModeloImpressao = "Bematech MP-4200" Then SelecionarModeloImpressora = "Bematech" : Exit Function
            If ModeloImpressao = "Bematech MP-2500" Then SelecionarModeloImpressora = "Bematech" : Exit Function
            '--------------------------------------------------------------------------------------------
            If ModeloImpressao = "MP 20 CI" Or ModeloImpressao = "MP 20 MI" Or ModeloImpressao = "MP 2000 CI" Or ModeloImpressao = "MP 2000 TH" Or ModeloImpressao = "MP 2100 TH" Or ModeloImpressao = "MP 4000 TH" Then SelecionarModeloImpressora = "Bematech" : Exit Function

        Catch ex As System.Exception
        End Try
    End Function
    ''' <summary>
    ''' Any value other than "Bematech" or "Daruma", including "Epson", selects the Epson type.
    ''' </summary>
    Private Function ObterTipo(ByVal ModeloImpressao) As Enums.PrinterType
        If ModeloImpressao = "Bematech" Then
            Return Enums.PrinterType.Bematech
        ElseIf ModeloImpressao = "Daruma" Then
            Return Enums.PrinterType.Daruma
        Else
            Return Enums.PrinterType.Epson
        End If
    End Function
    ''' <summary>
    ''' Prints header, body and footer on the printer at CaminhoImpressora, then feeds lines and
    ''' cuts the paper. Returns True after the document is sent and False if any step throws.
    ''' </summary>
    Public Function VipPrinter_Cupom(ByVal Caminhotexto, _
                            ByVal CabecalhoImpressao, _
                            ByVal CorpoImpressao, _
                            ByVal RodapeImpressao,
                            ByVal CaminhoImpressora, _
                            ByVal ModeloImpressao)
        Try
            ' The model name is replaced by its brand before ObterTipo turns it into a
            ' PrinterType, so "Elgin" becomes "Epson" and then PrinterType.Epson.
            ModeloImpressao = SelecionarModeloImpressora(ModeloImpressao)
            'Orientação da impressora
            Dim OrientacaoImpressora As String = My.Settings.OrientCaixa
            Dim TamanhoFonte As String = My.Settings.TamCaixa
            ' CInt throws on a non-numeric setting, which makes the method return False before
            ' anything is printed.
            Dim intQtdeSaltos = CInt(My.Settings.SaltosImpressoraCaixa)
            'INICIALIZADORA DE PRINTER
            Dim Printer As New Vip.Printer.Printer(CStr(CaminhoImpressora), ObterTipo(ModeloImpressao))

            ' When a text file path is given and that file exists, its content replaces
            ' CorpoImpressao. A missing file leaves the body that was passed in.
            If Caminhotexto.ToString <> "" _
                Then
                If System.IO.File.Exists(Caminhotexto.ToString) = True _
                    Then
                    Dim leitor As New IO.StreamReader(Caminhotexto.ToString)
                    CorpoImpressao = leitor.ReadToEnd()
                    leitor.Close()
                End If
            End If

            '-----------------------------------------------------------------------------------
            '                   ROTINAS DE IMPRESSÂO
            '-----------------------------------------------------------------------------------
            '------------------------------------------------------------------------
            If LogoPadraoVipPrinter Is Nothing Then
            Else
                ' Carrega a logo padrão a partir do arquivo:

                Printer.AlignCenter()
                Printer.Image(PastaLogoPadraoVipPrinter, True)

            End If
            ' Alignment changes only for "Direita", "Esquerda" or "Centro", and any other value
            ' keeps the alignment already in effect, such as center after the logo. Size "G"
            ' prints the text in bold mode and "P" prints it condensed at normal width. Any other
            ' size prints nothing for this section.
            If CabecalhoImpressao <> "" Then
                If OrientacaoImpressora = "Direita" Then Printer.AlignRight()
                If OrientacaoImpressora = "Esquerda" Then Printer.AlignLeft()
                If OrientacaoImpressora = "Centro" Then Printer.AlignCenter()
                If TamanhoFonte = "G" Then
                    Printer.BoldMode(CabecalhoImpressao)
                End If
                If TamanhoFonte = "P" Then
                    Printer.NormalWidth()
                    Printer.CondensedMode(Enums.PrinterModeState.On)
                    Printer.WriteLine(CStr(CabecalhoImpressao))
                    Printer.CondensedMode(Enums.PrinterModeState.Off)
                End If
            End If

            ' The body follows the same alignment and size rules as the header.
            If CorpoImpressao <> "" Then
                If OrientacaoImpressora = "Direita" Then Printer.AlignRight()
                If OrientacaoImpressora = "Esquerda" Then Printer.AlignLeft()
                If OrientacaoImpressora = "Centro" Then Printer.AlignCenter()
                If TamanhoFonte = "G" Then
                    Printer.BoldMode(CorpoImpressao)
                End If
                If TamanhoFonte = "P" Then
                    Printer.NormalWidth()
                    Printer.CondensedMode(Enums.PrinterModeState.On)
                    Printer.WriteLine(CStr(CorpoImpressao))
                    Printer.CondensedMode(Enums.PrinterModeState.Off)
                End If
            End If

            ' The footer follows the same alignment and size rules as the header and body.
            If RodapeImpressao <> "" Then
                If OrientacaoImpressora = "Direita" Then Printer.AlignRight()
                If OrientacaoImpressora = "Esquerda" Then Printer.AlignLeft()
                If OrientacaoImpressora = "Centro" Then Printer.AlignCenter()
                If TamanhoFonte = "G" Then
                    Printer.BoldMode(RodapeImpressao)
                End If
                If TamanhoFonte = "P" Then
                    Printer.NormalWidth()
                    Printer.CondensedMode(Enums.PrinterModeState.On)
                    Printer.WriteLine(CStr(RodapeImpressao))
                    Printer.CondensedMode(Enums.PrinterModeState.Off)
                End If
            End If
            '--------------------------- SALTOS DE LINHA DA IMPRESSORA
            For salto As Integer = 1 To intQtdeSaltos
                ' Feeds as many blank lines as SaltosImpressoraCaixa gives, and zero or a negative
                ' value feeds none.
                Printer.NewLine()
            Next
            Printer.PartialPaperCut()
            '-----------------------------------------------------------
            '                   FECHO A PORTA DA IMPRESSORA
            '-----------------------------------------------------------
            Printer.PrintDocument(1)
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function
End Module
