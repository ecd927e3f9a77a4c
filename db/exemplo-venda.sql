-- One sale at table 5 made at the terminal NOME_DO_PC, as the shop's sales terminal writes it:
-- the sale (tblCupomVenda) and its items (tblProdVendido), pending (Impresso '') until printed.
declare @venda as nvarchar(20);
set @venda = (select convert(nvarchar, count(*) + 1001) from tblCupomVenda)
insert into tblCupomVenda (CodigoVenda, NumeroAberturaCaixa, NomeUsuario, ValorTotalProduto, TipoVenda, StatusVenda, MesaComanda, NomeClienteMesa, ObsVenda, DataVenda, HoraVenda, PcTerminal)
values (@venda, 1, 'Caixa', 92.5, 'Mesa', 'Gravado', 'Mesa 5', 'Ana', '', getdate(), getdate(), 'NOME_DO_PC')
insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
values (@venda, 1, 'X-Burguer', 2, 18.5, 37, 'Gravado', '', '', getdate(), '1', '1', 'sem cebola', 'Mesa 5')
insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
values (@venda, 3, 'Suco de laranja', 1, 10.5, 10.5, 'Gravado', '', '', getdate(), '2', '1', '', 'Mesa 5')
insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
values (@venda, 5, 'Pizza calabresa', 1, 36, 36, 'Gravado', '', '', getdate(), '3', '1', 'bem assada', 'Mesa 5')
insert into tblProdVendido (CodigoVenda, CodigoProduto, DescProduto, QuantProduto, ValorUnitario, ValorTotal, Situacao, Impresso, IdVendedor, DataHoraAtualizacao, OrdemCupom, OrdemImpressao, Obs, MesaComanda)
values (@venda, 6, 'Pudim', 1, 9, 9, 'Gravado', '', '', getdate(), '4', '1', '', 'Mesa 5')
