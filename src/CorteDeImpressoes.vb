''' <summary>
''' Paper feed and cut for the printers that get their tickets by File.Copy and for the cut model
''' chosen on the Delivery and Impressão Direta tabs. The work is done by the model table of
''' ImpressaoPorGrupo.CorteDeImpressaoCaixa, which writes to the printer it is given.
''' </summary>
Module CorteDeImpressoes

    ''' <summary>
    ''' Called after a ticket was copied to a printer of the "sem" layout (Nenhum, Padrão), which
    ''' has no guillotine: the blank lines push the text past the tear edge.
    ''' </summary>
    Public Function CorteDeImpressao(ByVal caminhoImpressao)
        Return SaltosImpressaoPadrao(caminhoImpressao)
    End Function

    ''' <summary>
    ''' The parameter order is (model, path), as in CorteDeImpressaoCaixa.
    ''' </summary>
    Public Function CorteDeImpressaoEntrega(ByVal ModeloImpressora, ByVal caminhoImpressao)
        Return CorteDeImpressaoCaixa(ModeloImpressora, caminhoImpressao)
    End Function

    ''' <summary>
    ''' Sends SaltosImpressaoPedidos blank lines to the printer.
    ''' </summary>
    Public Function SaltosImpressaoPadrao(ByVal caminhoImpressao)
        Dim saltos As String = ""
        For i As Integer = 1 To Val(My.Settings.SaltosImpressaoPedidos)
            saltos = saltos & "     " & vbLf
        Next
        StartPrintCaixa(caminhoImpressao)
        PrintCmdCaixa(caminhoImpressao, saltos)
        EndPrintGrupo()
        Return True
    End Function

End Module
