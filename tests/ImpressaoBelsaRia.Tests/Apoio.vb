Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

' The tests change the program's settings, its working folder and its default form instances,
' which are shared by the whole process, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the repository's folders, the program's settings, a fresh working folder
''' with its spool folder, the SQL Server stand-in, and a way to answer the program's message boxes.
''' </summary>
Module Apoio

    Public ReadOnly Raiz As String = AcharRaiz()

    ' Module fields of the program keep the connection string of the settings they first saw, so
    ' every stand-in of the run listens on the same port.
    Public ReadOnly Porta As Integer = PortaLivre()

    Public ReadOnly Property Configuracao As ImpressaoBelsaRia.My.MySettings
        Get
            Return ImpressaoBelsaRia.My.MySettings.Default
        End Get
    End Property

    ''' <summary>The program's own main form on this thread (its default instance).</summary>
    Public ReadOnly Property Principal As ImpressaoBelsaRia.Form1
        Get
            Return ImpressaoBelsaRia.My.MyProject.Forms.Form1
        End Get
    End Property

    Private Function AcharRaiz() As String
        Dim pasta As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(pasta, "build.sh"))
            pasta = Path.GetDirectoryName(pasta.TrimEnd("/"c))
        Loop
        Return pasta
    End Function

    Private Function PortaLivre() As Integer
        Dim ouvinte As New TcpListener(IPAddress.Loopback, 0)
        ouvinte.Start()
        Dim livre As Integer = CType(ouvinte.LocalEndpoint, IPEndPoint).Port
        ouvinte.Stop()
        Return livre
    End Function

    ''' <summary>
    ''' A new working folder with spool/ and spool/in/, made current, with every setting empty but
    ''' the database ones, which point at the stand-in's port.
    ''' </summary>
    Public Function NovaPasta() As String
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "belsaria-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(pasta, "spool", "in"))
        Dim anterior As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = pasta
        If Path.GetFileName(anterior).StartsWith("belsaria-") Then Directory.Delete(anterior, True)
        Environment.SetEnvironmentVariable("BELSARIA_SPOOL", Path.Combine(pasta, "spool"))
        For Each propriedade As System.Configuration.SettingsProperty In Configuracao.Properties
            Configuracao(propriedade.Name) = ""
        Next
        Configuracao.Local_Servidor = "127.0.0.1," & Porta
        Configuracao.Nome_Banco = "BelsaRia"
        Configuracao.Usuario_Banco = "sa"
        Configuracao.Senha_Banco = "belsaria"
        PdfsNovos()
        Return pasta
    End Function

    ''' <summary>What a printer of the spool received, as text (empty when nothing).</summary>
    Public Function Impresso(nome As String) As String
        Dim arquivo As String = Path.Combine(Environment.GetEnvironmentVariable("BELSARIA_SPOOL"), nome & ".prn")
        Return If(File.Exists(arquivo), File.ReadAllText(arquivo), "")
    End Function

    Private ReadOnly PastaPdf As String = "/var/spool/cups-pdf/" & Environment.UserName
    Private ReadOnly PdfsVistos As New HashSet(Of String)

    Private ReadOnly Filas As New List(Of String)

    ''' <summary>Removes the CUPS queues that NovaFila made.</summary>
    Public Sub RemoverFilas()
        For Each fila As String In Filas
            Rodar("lpadmin", "-x " & fila).WaitForExit()
        Next
        Filas.Clear()
    End Sub

    ''' <summary>A CUPS queue (cups-pdf) named for this test, for a Windows-driver printer.</summary>
    Public Function NovaFila() As String
        Dim nome As String = "fila" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Rodar("lpadmin", $"-p {nome} -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_noopt.ppd -E").WaitForExit()
        Filas.Add(nome)
        Return nome
    End Function

    ''' <summary>
    ''' The text of each PDF that the CUPS queues made since the previous call, in job order, once
    ''' every queued job has been turned into its file.
    ''' </summary>
    Public Function PdfsNovos() As List(Of String)
        Threading.Thread.Sleep(500)
        Do While Rodar("lpstat", "-o").StandardOutput.ReadToEnd().Trim() <> ""
            Threading.Thread.Sleep(200)
        Loop
        Dim textos As New List(Of String)
        If Not Directory.Exists(PastaPdf) Then Return textos
        Dim novos = Directory.GetFiles(PastaPdf, "job_*.pdf").Where(Function(f) PdfsVistos.Add(f)).OrderBy(Function(f) CInt(Path.GetFileName(f).Split("_"c, "-"c)(1))).ToList()
        For Each pdf As String In novos
            Dim texto As Process = Rodar("pdftotext", $"-layout ""{pdf}"" -")
            textos.Add(texto.StandardOutput.ReadToEnd())
        Next
        Return textos
    End Function

    Public Function Rodar(programa As String, argumentos As String) As Process
        Dim inicio As New ProcessStartInfo(programa, argumentos) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Return Process.Start(inicio)
    End Function

    ''' <summary>Calls one of the form's own (private) handlers or methods.</summary>
    Public Function Chamar(alvo As Object, metodo As String, ParamArray argumentos As Object()) As Object
        Dim info As MethodInfo = alvo.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Try
            Return info.Invoke(alvo, argumentos)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function Clicar(alvo As Object, handler As String) As Object
        Return Chamar(alvo, handler, alvo, EventArgs.Empty)
    End Function

    ''' <summary>
    ''' Runs acao; each window that opens meanwhile (a message box, the login) is handed to
    ''' responder, which answers it. Returns the texts of the message boxes that were shown.
    ''' </summary>
    Public Function ComJanelas(acao As Action, Optional responder As Action(Of Form) = Nothing) As List(Of String)
        Dim mensagens As New List(Of String)
        Dim vistas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick,
            Sub()
                For Each janela As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If Not janela.Visible OrElse vistas.Contains(janela) Then Continue For
                    vistas.Add(janela)
                    If janela.GetType().Name = "MessageBoxForm" Then
                        mensagens.Add(CStr(janela.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(janela)))
                        janela.Close()
                    ElseIf responder IsNot Nothing Then
                        responder(janela)
                    End If
                Next
            End Sub
        relogio.Start()
        Try
            acao()
        Finally
            relogio.Dispose()
        End Try
        Return mensagens
    End Function

End Module

''' <summary>
''' A test class with its own SQL Server stand-in holding the README's sample shop, a fresh working
''' folder and fresh settings.
''' </summary>
Public MustInherit Class TesteDaLoja
    Implements IDisposable

    Protected ReadOnly banco As New ServidorSql()

    Protected Sub New()
        NovaPasta()
        banco.CarregarLoja()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ImpressaoBelsaRia.My.MyProject.Forms.Form1 = Nothing
        RemoverFilas()
        banco.Dispose()
    End Sub

    Protected Const Corte As String = ChrW(27) & "i" & vbCrLf

    ''' <summary>The main window's start-up, which loads the shop's settings.</summary>
    Protected Shared Sub Iniciar()
        Principal.Show()
    End Sub

    ''' <summary>One poll, as the timer's thread runs it.</summary>
    Protected Shared Sub Buscar()
        ImpressaoBelsaRia.PesaquisarImpressaoGrupoPendente.Buscar_Itens_ComandaMesaPDV()
    End Sub

    Protected Shared Function Vezes(texto As String, trecho As String) As Integer
        Return (texto.Length - texto.Replace(trecho, "").Length) \ trecho.Length
    End Function

End Class

''' <summary>
''' The SQL Server stand-in of stubs/SqlServer on the run's port, with a fresh data folder and the
''' database BelsaRia made from db/schema.sql. Rows go in through SqlClient, as the shop's sales
''' terminal writes them.
''' </summary>
Public Class ServidorSql
    Implements IDisposable

    Private ReadOnly dados As String = Path.Combine(Path.GetTempPath(), "belsaria-dados-" & Guid.NewGuid().ToString("N"))
    Private processo As Process

    Private Shared ReadOnly Property Programa As String
        Get
            Return Path.Combine(Raiz, "stubs", "SqlServer", "bin", "Debug", "net10.0", "SqlServer.dll")
        End Get
    End Property

    Public Sub New()
        Directory.CreateDirectory(dados)
        CriarBanco("BelsaRia")
        Iniciar()
    End Sub

    ''' <summary>A database made from db/schema.sql by the stand-in's script mode.</summary>
    Public Sub CriarBanco(nome As String)
        Dim esquema As Process = Rodar("dotnet", $"""{Programa}"" --data ""{dados}"" --database {nome} --script ""{Path.Combine(Raiz, "db", "schema.sql")}""")
        esquema.WaitForExit()
        If esquema.ExitCode <> 0 Then Throw New InvalidOperationException(esquema.StandardError.ReadToEnd())
    End Sub

    Public Sub Iniciar()
        processo = Rodar("dotnet", $"""{Programa}"" --port {Porta} --data ""{dados}""")
        Do
            Dim linha As String = processo.StandardOutput.ReadLine()
            If linha Is Nothing Then Throw New InvalidOperationException(processo.StandardError.ReadToEnd())
            If linha.StartsWith("listening") Then Exit Do
        Loop
    End Sub

    Public Sub Parar()
        processo.Kill()
        processo.WaitForExit()
        SqlConnection.ClearAllPools()
    End Sub

    Public ReadOnly Property Conexao As String
        Get
            Return $"server=127.0.0.1,{Porta};database=BelsaRia;uid=sa;pwd=belsaria"
        End Get
    End Property

    ''' <summary>The README's sample shop (db/exemplo-loja.sql) for this computer.</summary>
    Public Sub CarregarLoja()
        Executar(File.ReadAllText(Path.Combine(Raiz, "db", "exemplo-loja.sql")).Replace("NOME_DO_PC", Environment.MachineName))
    End Sub

    Public Shared ReadOnly Produtos As String() = {"", "X-Burguer", "Batata frita", "Suco de laranja", "Cerveja", "Pizza calabresa", "Pudim"}

    ''' <summary>
    ''' A sale of the sample shop's products (code, quantity), pending, as the sales terminal writes it.
    ''' </summary>
    Public Sub Vender(venda As String, mesa As String, ParamArray itens As (Produto As Integer, Quantidade As Integer)())
        Executar($"insert into tblCupomVenda (CodigoVenda, NumeroAberturaCaixa, NomeUsuario, ValorTotalProduto, TipoVenda, StatusVenda, MesaComanda, NomeClienteMesa, ObsVenda, DataVenda, HoraVenda, PcTerminal)
                   values ('{venda}', 1, 'Caixa', 10, 'Mesa', 'Gravado', '{mesa}', 'Ana', '', getdate(), getdate(), '{Environment.MachineName}')")
        For i As Integer = 0 To itens.Length - 1
            Executar($"insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
                       values ('{venda}', {itens(i).Produto}, '{Produtos(itens(i).Produto)}', {itens(i).Quantidade}, 10, {itens(i).Quantidade * 10}, 'Gravado', '', '', getdate(), '{i + 1}', '1', '', '{mesa}')")
        Next
    End Sub

    Public Sub Executar(sql As String)
        Using con As New SqlConnection(Conexao), cmd As New SqlCommand(sql, con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Consultar(sql As String) As DataTable
        Dim tabela As New DataTable
        Using adaptador As New SqlDataAdapter(sql, Conexao)
            adaptador.Fill(tabela)
        End Using
        Return tabela
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not processo.HasExited Then Parar()
        Directory.Delete(dados, True)
    End Sub

End Class
