''' <summary>
''' The SQL Server behaviour that the poll's own statements rest on, seen through what it prints:
''' NULL in an IF, case- and trailing-space-insensitive compares, TOP 1 with ORDER BY.
''' </summary>
Public Class RegrasDoBancoTestes
    Inherits TesteDaLoja


    <Fact>
    Public Sub SemALinhaPermitirImpressaoProdutosOIfCaiNoElseEImprime()
        banco.Executar("delete from tblConfiguracaoGeral where Descricao = 'PermitirImpressaoProdutos'")
        banco.Vender("1001", "Mesa 5", (1, 1))
        Principal.Show()

        Buscar()

        Assert.Contains("Produto: X-Burguer", Impresso("cozinha"))
    End Sub

    <Fact>
    Public Sub ASituacaoEComparadaSemCaixaNemEspacosNoFimEAHoraEADoItemMaisRecente()
        banco.Vender("1001", "Mesa 5", (1, 1), (2, 1))
        banco.Executar("update tblProdVendido set Situacao = 'gravado  ', DataHoraAtualizacao = '20261215 10:15:00' where CodigoProduto = 1
                        update tblProdVendido set Situacao = 'FINALIZADO', DataHoraAtualizacao = '20261215 10:45:00' where CodigoProduto = 2")
        Principal.Show()

        Buscar()

        Dim cozinha = Impresso("cozinha")
        Assert.Contains("Hora: 10:45:00", cozinha)
        Assert.Contains("Produto: X-Burguer", cozinha)
        Assert.Contains("Produto: Batata frita", cozinha)
    End Sub

End Class
