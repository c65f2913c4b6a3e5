Partial Public Class RelatorioPdvTests

    ''' <summary>
    ''' With a page per description, no page of the detailed cash report holds more than the 52 rows its frame fits: not
    ''' when a description ends on a full page (52 cash rows, then a card row), nor on the last page of one description.
    ''' </summary>
    <Fact>
    Public Sub Caixa_detalhado_por_descricao_nao_passa_de_52_linhas_por_pagina()
        Dim objAssembly As Reflection.Assembly = GetType(negRelatorioCaixaDetalhadoNFCE).Assembly
        Dim fnLinhasPorPagina = Function(p_strDescricoes As IEnumerable(Of String)) As Integer()
                                    Dim objRelatorio As Object = Activator.CreateInstance(objAssembly.GetType("sa_pdv_Relatorio.basRelatorioCaixaDetalhadoNFCE"))
                                    For Each strDescricao In p_strDescricoes
                                        Dim objDado As Object = Activator.CreateInstance(objAssembly.GetType("sa_pdv_Relatorio.basDadosRelatorioCaixaDetalhadoNFCE"))
                                        objDado.Descricao = strDescricao
                                        objDado.Valor = "1"
                                        objDado.TipoTransacao = "1"
                                        objRelatorio.Dados.Add(objDado)
                                    Next
                                    Dim objPaginas As Object = GetType(negRelatorioCaixaDetalhadoNFCE).GetMethod("fnMontaDados", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing,
                                        {objRelatorio.GetType, GetType(Boolean)}, Nothing).Invoke(New negRelatorioCaixaDetalhadoNFCE, {objRelatorio, True})
                                    Return CType(objPaginas, IEnumerable).Cast(Of Object).Select(Function(p) CInt(CType(p.Colunas, IEnumerable).Cast(Of Object).
                                        Single(Function(c) c.Nome = "DESCRICAO").Valores.Count)).ToArray
                                End Function

        Assert.All(fnLinhasPorPagina(Enumerable.Repeat("DINHEIRO", 52).Concat({"PIX"})), Sub(n) Assert.InRange(n, 1, 52))
        Assert.All(fnLinhasPorPagina({"DINHEIRO"}), Sub(n) Assert.InRange(n, 1, 52))
    End Sub

End Class
