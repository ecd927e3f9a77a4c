' Sends raw text and printer control sequences to receipt printers, ends print jobs with a paper
' feed and cut that depend on the printer model, and looks up the table/tab and customer for a
' sale. Two RawPrinterHelper instances hold the open jobs. prn writes to the cashier printer path
' taken from settings. prnGrupo serves both the group printer methods and the cashier cut
' routines. Callers open a job with a Start method, send one or more strings, then close it with
' an End method; the cut functions run that whole sequence themselves. The selection functions and
' the delivery check leave their results in module fields rather than returning them.
Imports System
Imports System.Data
Imports System.IO.Ports
Imports System.Drawing.Text
Imports Microsoft.Win32

Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports System.Reflection
Partial Module ImpressaoPorGrupo
#Region "Dados Impressao"

    ''String de Conexao
    Private StrCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""


    ''' <summary>
    ''' Con, Cmd and dr are shared across the module and replaced on each ConfSeComandaDelivery
    ''' call, which disposes the connection before returning.
    ''' </summary>
    Private Con As SqlConnection
    Private Adpt As SqlDataAdapter
    Private Tabela As DataTable

    Private Cmd As SqlCommand
    Private dr As SqlDataReader
    Private codigoPadrao As String = My.Settings.CodTaxaEntrega

    ''' <summary>
    ''' prn is used only together with PrinterName: StartPrint opens it, PrintCmd writes to it and
    ''' EndPrint closes it, in that order.
    ''' </summary>
    Dim prn As RawPrinterHelper = New RawPrinterHelper()

    ''' <summary>
    ''' prnGrupo is the single helper behind both the group methods and the cashier methods
    ''' (StartPrintCaixa, PrintCmdCaixa), so EndPrintGrupo closes a job opened by either.
    ''' </summary>
    Dim prnGrupo As RawPrinterHelper = New RawPrinterHelper()
    Private PrinterNameGrupo As String = My.Settings.ImpressoraGrupo

    Dim PrinterName As String = My.Settings.CaminhoImprCaixa
    Dim MesaComandaDel As String = ""
    Dim NomeClienteDel As String = ""
    Dim ImpressoraGrupo As String = ""
    Private seJaOuNaoImpresso As String = ""
    Private incluindo As Boolean


    Private strCmdSalvar As String
    Private verificaoSenha As String

    Private resultado As MsgBoxResult

    ' comandos para imprimir
    Public Const eClear As String = Chr(27) & Chr(64) ''Inicialização da impressora
    Public Const eCentre As String = Chr(27) & Chr(97) & Chr(49) ''Centraliza
    Public Const eLeft As String = Chr(27) & Chr(97) & Chr(48) ''Alinha a esquerda
    Public Const eRight As String = Chr(27) & Chr(97) & Chr(50) ''Alinha a direita
    Public Const eDrawer As String = Chr(27) & Chr(64) & Chr(27) & Chr(112) & Chr(0) & Chr(46) & Chr(125)
    Public Const eCut As String = Chr(27) & Chr(105) & vbNewLine ''Corta o papel
    ''' <summary>
    ''' eSmlText and eBigCharOn hold the same bytes, as do eNmlText and eBigCharOff, so either name
    ''' of a pair produces identical output.
    ''' </summary>
    Public Const eSmlText As String = Chr(27) & Chr(33) & Chr(1)  ''Metade da Fonte
    Public Const eNmlText As String = Chr(27) & Chr(33) & Chr(0)  '' Aumenta a fonte da impressao 
    Public Const eInit As String = Chr(27) & Chr(33) & Chr(0) & Chr(13) & Chr(27) & Chr(99) & Chr(54) & Chr(1) & Chr(27) & Chr(82) & Chr(51) & Chr(13) & Chr(10)
    Public Const eBigCharOn As String = Chr(27) & Chr(33) & Chr(1)
    Public Const eBigCharOff As String = Chr(27) & Chr(33) & Chr(0)


    ''' <summary>
    ''' Opens the job on prnGrupo, not prn, using the printer name passed in rather than
    ''' PrinterName; the job is closed with EndPrintGrupo.
    ''' </summary>
    Public Sub StartPrintCaixa(ByVal Impressora)

        prnGrupo.OpenPrint(Impressora)

    End Sub

    Public Sub PrintCmdCaixa(Impressora As String, LineGrupo As String)

        ' The bytes go to the printer that StartPrintCaixa opened on prnGrupo.
        prnGrupo.SendStringToPrinterGrupo(Impressora, LineGrupo)


    End Sub

    Public Sub StartPrintGrupo(ByVal ImpressoraGrupo)

        prnGrupo.OpenPrint(ImpressoraGrupo)

    End Sub

    Public Sub PrintCmdGrupo(LineGrupo As String)

        ' SendStringToPrinterGrupo writes to the printer that StartPrintGrupo opened, whatever
        ' name it is given.
        prnGrupo.SendStringToPrinterGrupo(My.Settings.ImpressoraGrupo, LineGrupo)

    End Sub


    Public Sub EndPrintGrupo()

        prnGrupo.ClosePrint()

    End Sub

    Public Sub StartPrint()
        prn.OpenPrint(PrinterName)

    End Sub

    Public Sub PrintCmd(Line As String)
        prn.SendStringToPrinter(PrinterName, Line)

    End Sub


    Public Sub EndPrint()
        prn.ClosePrint()

    End Sub


    ''' <summary>
    ''' These fields hold a layout code: "sem" for no or default printer, "nao" for Perto, Epson T20
    ''' and Elgin (the models the cut functions drive with raw commands), otherwise the model name
    ''' itself.
    ''' </summary>
    Private layoutPorDll As String
    Private layoutPorDll_Caixa As String

    ''' <summary>
    ''' Maps a model name to the layout code in layoutPorDll and returns True. For example, "Epson
    ''' T20" stores "nao", and "MP 20 MI" is stored unchanged. An unrecognized name returns False
    ''' and leaves the field at its previous value.
    ''' </summary>
    Function SelecionarImpressora(selecao)

        If selecao = "Nenhum" Or selecao = "" Then
            layoutPorDll = "sem"
            Return True
        End If
        If selecao = "Padrão" Then
            layoutPorDll = "sem"
            Return True
        End If
        If selecao = "Perto" Then
            layoutPorDll = "nao"
            Return True
        End If
        If selecao = "Daruma DR700" Then
            layoutPorDll = "Daruma DR700"
            Return True
        End If
        If selecao = "Epson T20" Then
            layoutPorDll = "nao"
            Return True
        End If
        If selecao = "Elgin" Then
            layoutPorDll = "nao"
            Return True
        End If
        If selecao = "Bematech MP-4200" Then
            layoutPorDll = "Bematech MP-4200"
            Return True
        End If
        If selecao = "Bematech MP-2500" Then
            layoutPorDll = "Bematech MP-2500"
            Return True
        End If
        If selecao = "MP 20 CI" _
        Or selecao = "MP 20 MI" _
        Or selecao = "MP 2000 CI" _
        Or selecao = "MP 2000 TH" _
        Or selecao = "MP 2100 TH" _
        Or selecao = "MP 4000 TH" Then
            layoutPorDll = selecao
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same mapping as SelecionarImpressora, but into layoutPorDll_Caixa, so the group and cashier
    ''' printers can be set to different models.
    ''' </summary>
    Function SelecionarImpressoraCaixa(selecao)

        If selecao = "Nenhum" Or selecao = "" Then
            layoutPorDll_Caixa = "sem"
            Return True
        End If
        If selecao = "Padrão" Then
            layoutPorDll_Caixa = "sem"
            Return True
        End If
        If selecao = "Perto" Then
            layoutPorDll_Caixa = "nao"
            Return True
        End If
        If selecao = "Daruma DR700" Then
            layoutPorDll_Caixa = "Daruma DR700"
            Return True
        End If
        If selecao = "Epson T20" Then
            layoutPorDll_Caixa = "nao"
            Return True
        End If
        If selecao = "Elgin" Then
            layoutPorDll_Caixa = "nao"
            Return True
        End If
        If selecao = "Bematech MP-4200" Then
            layoutPorDll_Caixa = "Bematech MP-4200"
            Return True
        End If
        If selecao = "Bematech MP-2500" Then
            layoutPorDll_Caixa = "Bematech MP-2500"
            Return True
        End If
        If selecao = "MP 20 CI" _
        Or selecao = "MP 20 MI" _
        Or selecao = "MP 2000 CI" _
        Or selecao = "MP 2000 TH" _
        Or selecao = "MP 2100 TH" _
        Or selecao = "MP 4000 TH" Then
            layoutPorDll_Caixa = selecao
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns True when the sale has a row in the first query, even if both the table/tab and the
    ''' customer name come back empty. Returns False when no row comes back or the query fails. It
    ''' also leaves its results in MesaComandaDel and NomeClienteDel.
    ''' </summary>
    Function ConfSeComandaDelivery(ByVal codigo)

        ' The batch returns two result sets. The first is inner-joined through tblProdVendido, so
        ' it has one row per product line and only its first row is read. A sale with no product
        ' rows therefore returns False even if it has a customer. The second set gives the
        ' customer name.
        Dim consulta As String = "SELECT b.MesaComanda 
                                FROM tblProdVendido  (NOLOCK) a,tblCupomVenda  (NOLOCK) b, tblProduto  (NOLOCK) c
                                where  b.CodigoVenda=@codigo and b.CodigoVenda = a.CodigoVenda
                                and c.Cod=a.CodigoProduto 

                                SELECT  a.NomeCliente, CodCliente 
                                FROM tblCliente  (NOLOCK) a ,tblCupomVenda (NOLOCK)  b 
                                where  b.CodigoVenda=@codigo and b.CodCliente = a.cod"

        Con = New SqlConnection(StrCon)
        Cmd = New SqlCommand(consulta, Con)
        ' codigo is always sent as a string, whatever type the caller passes.
        Cmd.Parameters.AddWithValue("@codigo", Convert.ToString(codigo))

        Try
            Con.Open()
            dr = Cmd.ExecuteReader
            If dr.Read Then

                If Not (dr.Item("MesaComanda") Is DBNull.Value) Then
                    MesaComandaDel = dr.Item("MesaComanda")
                    If (MesaComandaDel = "") Then
                    Else
                        ' A non-empty MesaComanda returns here before the second result set is
                        ' read, so NomeClienteDel keeps the value from an earlier call.
                        Return (True)
                    End If
                Else
                    MesaComandaDel = String.Empty
                End If

                ' AndAlso reads the second set only if it exists and has a row; a missing customer
                ' row and a NULL name both go to the Else branch. Example: MesaComanda NULL with a
                ' customer name present gives MesaComandaDel "" and the name in NomeClienteDel,
                ' then returns True.
                If dr.NextResult() AndAlso dr.Read() AndAlso Not (dr.Item("NomeCliente") Is DBNull.Value) Then
                    NomeClienteDel = dr.Item("NomeCliente")
                    If (NomeClienteDel = "") Then
                    Else
                        Return (True)
                    End If
                Else
                    NomeClienteDel = String.Empty
                End If

                Return (True)
            Else
                Return (False)
            End If
        Catch ex As Exception
            ' On any database error, both result fields are cleared so callers never see the
            ' values from a previous sale.
            FalhasRegistros.RegistrosdeFalhas(ex.ToString)
            MesaComandaDel = ""
            NomeClienteDel = ""
            Return (False)
        Finally
            ' Finally runs after each Return above, so the connection is disposed on every path.
            Con.Dispose()
        End Try


    End Function

#End Region
#Region "Corte de Impressão"
    ''' <summary>
    ''' Takes the path first and the model second, the reverse of CorteDeImpressaoCaixa. Returns
    ''' True for each recognized model, including "Nenhum", empty and "Daruma DR700", which send
    ''' nothing. Returns False for an unrecognized model or when opening or writing throws.
    ''' </summary>
    Function CorteDeImpressaoGrupo(ByVal caminhoImpressao, modeloImpressora)
        Try
            If modeloImpressora = "Nenhum" Or modeloImpressora = "" Then
                Return (True)
            End If

            If modeloImpressora = "Padrão" Then
                SaltosImpressaoPadrao(caminhoImpressao)
                Return (True)
            End If

            If modeloImpressora = "Perto" Then
                StartPrintGrupo(caminhoImpressao)
                ' This model gets an extra line feed after eCut. A failure on close is
                ' ignored without logging.
                PrintCmdGrupo(eCut & vbLf)
                Try
                    EndPrintGrupo()
                Catch exErrorTwo As Exception
                End Try
                Return (True)
            End If

            If modeloImpressora = "Daruma DR700" Then
                Return (True)

            End If

            ' Epson T20 gets five lines of spaces before eCut, and Elgin gets two. A failure on
            ' close is logged, but True is still returned.
            If modeloImpressora = "Epson T20" Then

                StartPrintGrupo(caminhoImpressao)
                PrintCmdGrupo("     " + vbLf)
                PrintCmdGrupo("     " + vbLf)

                PrintCmdGrupo("     " + vbLf)
                PrintCmdGrupo("     " + vbLf)

                PrintCmdGrupo("     " + vbLf)
                PrintCmdGrupo(eCut)

                Try

                    EndPrintGrupo()

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " + ex.ToString)
                End Try

                Return (True)

            End If

            If modeloImpressora = "Elgin" Then

                StartPrintGrupo(caminhoImpressao)
                PrintCmdGrupo("     " + vbLf)
                PrintCmdGrupo("     " + vbLf)

                PrintCmdGrupo(eCut)

                Try

                    EndPrintGrupo()

                Catch ex As Exception
                    FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " + ex.ToString)
                End Try

                Return (True)

            End If
        Catch ex As Exception
            ' An exception from StartPrintGrupo or PrintCmdGrupo is caught here, logged, and falls
            ' through to Return False.
            FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " + ex.ToString)
        End Try

        Return (False)
    End Function
    ''' <summary>
    ''' Takes the model first and the path second. It has the same branches as the group version,
    ''' but writes through the cashier methods and passes the printer name on every write.
    ''' </summary>
    Function CorteDeImpressaoCaixa(ModeloImpressora, ByVal caminhoImpressao)

        Try
            If ModeloImpressora = "Nenhum" Or ModeloImpressora = "" Then
                Return (True)
            End If


            If ModeloImpressora = "Padrão" Then
                SaltosImpressaoPadrao(caminhoImpressao)
                Return (True)
            End If

            If ModeloImpressora = "Perto" Then
                StartPrintCaixa(caminhoImpressao)
                PrintCmdCaixa(caminhoImpressao, eCut & vbLf)
                Try
                    ' EndPrintGrupo is the matching close because StartPrintCaixa opened the job
                    ' on prnGrupo. In this function, close failures are ignored without logging
                    ' for all three models.
                    EndPrintGrupo()
                Catch exErrorTwo As Exception
                End Try
                Return (True)
            End If

            If ModeloImpressora = "Daruma DR700" Then
                Return (True)

            End If

            If ModeloImpressora = "Epson T20" Then

                ' Five lines of spaces are fed before the cut, the same amount the group routine
                ' uses for this model.
                StartPrintCaixa(caminhoImpressao)
                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)
                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)

                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)
                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)

                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)
                PrintCmdCaixa(caminhoImpressao, eCut)

                Try

                    EndPrintGrupo()

                Catch ex As Exception

                End Try

                Return (True)

            End If

            If ModeloImpressora = "Elgin" Then

                StartPrintCaixa(caminhoImpressao)

                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)
                PrintCmdCaixa(caminhoImpressao, "     " + vbLf)

                PrintCmdCaixa(caminhoImpressao, eCut)

                Try

                    EndPrintGrupo()

                Catch ex As Exception

                End Try

                Return (True)

            End If
        Catch ex As Exception
            ' A failure to open or write is logged here, and the function then returns False.
            FalhasRegistros.RegistrosdeFalhas("Corte de impressao: Não foi possivel comunicar com a impressora! " + ex.ToString)
        End Try
        Return (False)
    End Function

#End Region

End Module
