''' <summary>
''' Picks one entry, by zero-based position, from a pipe-separated list. One function does this for
''' printer paths and the other for printer models, using the same logic. Each returns an empty
''' string when no entry matches.
''' </summary>
Module Selecionar_Impressora
    Public Function RetornarImpressoraSelecionada(ByVal Caminhoimpressora, ByVal ordem)
        Dim ImpressoraCamada = ""
        Try
            ' An empty position means the first entry, so "a|b" with ordem "" gives "a".
            If ordem = "" Then
                ordem = "0"
            End If
            Dim CaminhoImpressoraSplit As String = Caminhoimpressora
            Dim ArrayImpressora As String() = CaminhoImpressoraSplit.Split("|")
            Dim id As Integer = 0
            For Each Impressora As String In ArrayImpressora
                ' This comparison is late-bound, so the string ordem is converted to a number.
                ' With ordem "2", "a|b|c" matches on the third pass and gives "c". A position past
                ' the end leaves the result empty. A non-numeric ordem throws here, and the catch
                ' returns the empty string.
                If id = ordem Then
                    ImpressoraCamada = Impressora
                End If
                id += 1
            Next
        Catch ex As System.Exception

        End Try
        Return ImpressoraCamada
    End Function
    Public Function RetornarModeloImpressoraSelecionada(ByVal ModeloImpressora, ByVal ordem)
        Dim ImpressoraCamada = ""

        Try

            If ordem = "" Then
                ordem = "0"
            End If

            Dim ListaModelos As String = ModeloImpressora
            Dim ArrayModeloImpressora As String() = ListaModelos.Split("|")
            Dim id As Integer = 0

            For Each modelo As String In ArrayModeloImpressora

                If id = ordem Then
                    ImpressoraCamada = modelo
                End If
                id += 1
            Next

        Catch ex As System.Exception

        End Try
        Return ImpressoraCamada
    End Function
End Module
