''' <summary>
''' The Daruma DR700 through DarumaFramework.dll, which is set up outside the program (no port is
''' passed). The calls run on the printing thread, so this is a module. 1 means success.
''' </summary>
Module FormDarumaDR700

    Public Declare Function iImprimirTexto_DUAL_DarumaFramework Lib "DarumaFramework.dll" (ByVal stTexto As String, ByVal iTam As Integer) As Integer
    Public Declare Function iImprimirBMP_DUAL_DarumaFramework Lib "DarumaFramework.dll" (ByVal stArqOrigem As String) As Integer
    Public Declare Function eDefinirProduto_Daruma Lib "DarumaFramework.dll" (ByVal stProduto As String) As Integer

    ''' <summary>
    ''' Prints the shop's logo ahead of the ticket's text.
    ''' </summary>
    Public Function imprimir_Imagem()
        Return iImprimirBMP_DUAL_DarumaFramework(Impressao_VipPrinter.PastaLogoPadraoVipPrinter)
    End Function

    ''' <summary>
    ''' Points the framework at the DR700, a printer of its DUAL family.
    ''' </summary>
    Public Function iniciar_Impressora_DarumaDR700()
        Return eDefinirProduto_Daruma("DUAL")
    End Function

End Module
