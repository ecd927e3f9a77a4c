Imports System.IO 'Utilizamos para Arquivos
Imports System.Drawing.Printing 'Necessário para manipular impressoras
Imports System.IO.StringReader 'Baixa na memória o conteúdo do arquivo texto para ser lido, assim não altera o arquivo original
Imports System.Text 'Utilizado para informar a Linguagem 
Imports System.Drawing.Font 'Utilizamos para definir a fonte/tamanho que vamos utilizar
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Vip.Printer
Imports System.ServiceProcess


Module FalhasRegistros

    Public Acessar_Configuracao As String

    Function RegistrosdeFalhas(ByVal Falha)
        ' The "/" and ":" in this format become the current culture's date and time separators.
        Dim HoradoErro As String = Now.ToString("dd/MM/yyyy HH:mm:ss")
        Dim cRegistros As String = Form1.txtFalhas.Text
        ' Each entry is a line break, the time stamp and failure text, then a separator line.
        cRegistros = cRegistros & vbNewLine & HoradoErro & " - " & Falha & vbNewLine & "***********************************" & vbNewLine
        Form1.txtFalhas.Text = cRegistros
        Return True
    End Function

End Module
