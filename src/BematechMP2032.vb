''' <summary>
''' The Bematech MP2032.dll functions that ImpressaoCupomSatMp4200 calls. 1 means success.
''' </summary>
Module BematechMP2032

    ''' <summary>
    ''' Declare without Ansi or Unicode defaults to Ansi, so every String parameter below reaches
    ''' the DLL as text in the system ANSI code page, and characters outside that page are not
    ''' passed unchanged.
    ''' </summary>
    Public Declare Function ConfiguraModeloImpressora Lib "MP2032.dll" (ByVal ModeloImpressora As Integer) As Integer
    Public Declare Function IniciaPorta Lib "MP2032.dll" (ByVal Porta As String) As Integer
    Public Declare Function FechaPorta Lib "MP2032.dll" () As Integer
    Public Declare Function BematechTX Lib "MP2032.dll" (ByVal BufTrans As String) As Integer
    ''' <summary>
    ''' Unlike BematechTX, this call takes the buffer length as a separate argument, which the
    ''' caller must supply.
    ''' </summary>
    Public Declare Function ComandoTX Lib "MP2032.dll" (ByVal BufTrans As String, ByVal TamBufTrans As Integer) As Integer
    Public Declare Function FormataTX Lib "MP2032.dll" (ByVal BufTrans As String, ByVal TpoLtra As Integer, ByVal Italic As Integer, ByVal Sublin As Integer, ByVal Expand As Integer, ByVal Enfat As Integer) As Integer
    Public Declare Function AcionaGuilhotina Lib "MP2032.dll" (ByVal Modo As Integer) As Integer
    Public Declare Function ImprimeCodigoQRCODE Lib "MP2032.dll" (ByVal errorCorrectionLevel As Integer, ByVal moduleSize As Integer, ByVal codeType As Integer, ByVal QRCodeVersion As Integer, ByVal encodingModes As Integer, ByVal codeQr As String) As Integer
    Public Declare Function ImprimeCodigoBarrasCODE128 Lib "MP2032.dll" (ByVal Codigo As String) As Integer
    Public Declare Function ConfiguraCodigoBarras Lib "MP2032.dll" (ByVal Altura As Integer, ByVal Largura As Integer, ByVal PosicaoCaracteres As Integer, ByVal Fonte As Integer, ByVal Margem As Integer) As Integer

    ''' <summary>
    ''' Prints the text file at caminhoArquivo on the open port.
    ''' </summary>
    Public Function PrintFile(ByVal caminhoArquivo As String) As Integer
        ' ReadAllText loads the whole file at once, reading it as UTF-8 unless a byte order mark
        ' says otherwise. A missing file throws before anything is sent, and BematechTX's status
        ' is returned unchanged.
        Return BematechTX(IO.File.ReadAllText(caminhoArquivo))
    End Function

End Module
