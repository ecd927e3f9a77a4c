''' <summary>
''' Builds a multi-line delivery address text in the public module field DadosLocalEntrega_Venda.
''' Each section is added only when its settings value reads "sim" and its data is not empty.
''' BuscarDadosEntregaPDV rebuilds that shared field from scratch, and Limpar_DadosEntregaPDV clears
''' it.
''' </summary>
Module VizualizardadosEntraga
    Public DadosLocalEntrega_Venda As String = ""

    Public Function BuscarDadosEntregaPDV(ByVal Rua, ByVal Numero, ByVal Bairro, ByVal Cidade, ByVal Estado, ByVal Complemento, ByVal Telefone, ByVal Celular)
        DadosLocalEntrega_Venda = ""
        If My.Settings.PedCozRua = "sim" And Rua <> "" Then
            DadosLocalEntrega_Venda = "Rua: " & Rua
        End If

        ' A paired section is skipped only when both values are empty. With Numero "12" and an
        ' empty Bairro, it still adds "Numero: 12 Bairro: ".
        If My.Settings.PedCozNumero = "sim" And (Numero & Bairro) <> "" Then

            ' If the Rua line was skipped, the text begins with a line break.
            DadosLocalEntrega_Venda = DadosLocalEntrega_Venda & vbCrLf & "Numero: " & Numero & " Bairro: " & Bairro
        End If

        If My.Settings.PedCozCidade = "sim" And (Cidade) <> "" Then

            DadosLocalEntrega_Venda = DadosLocalEntrega_Venda & vbCrLf & "Cidade:   " & Cidade & " Estado: " & Estado
        End If

        If My.Settings.PedCozReferencia = "sim" And (Complemento) <> "" Then
            DadosLocalEntrega_Venda = DadosLocalEntrega_Venda & vbCrLf & "Referencia: " & Complemento
        End If

        If My.Settings.PedCozTelefone = "sim" And (Telefone & Celular) <> "" Then
            DadosLocalEntrega_Venda = DadosLocalEntrega_Venda & vbCrLf & "Telefone: " & Telefone & " Celular: " & Celular
        End If
        ' The result is always True; the built text is available only through the shared field.
        Return True
    End Function
    Public Function Limpar_DadosEntregaPDV()
        DadosLocalEntrega_Venda = ""
        Return True
    End Function

End Module
