Imports BancoDados

''' <summary>O condutor incluído num MDF-e que a Sefaz recusa, sobre o banco de DanfeBancoTests.</summary>
Public Class MDFeCondutorTests

    Shared Sub New()
        Call GetType(DanfeBancoTests).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>A recusa fica no manifesto como erro, com o seu código e motivo, como no cancelamento e no encerramento.</summary>
    <Fact>
    Public Sub CondutorRecusadoFicaNoManifestoComoErro()
        Call New Dados().sbExecutaComando("Insert Into satblog_mdfe (Empresa, Id, NumMDFe, SerieMDFe, Chave, Status, Recibo, ProtocoloOK, ProtocoloENC, ProtocoloCANC, sttr, mensagem, Xml, OBS, " &
                                          "CodTransp, Placa, CodCidadeCarrega, codCidadeDescarrega, ufOrigem, ufDestino, valorTotal, pesoTotal, unidadeCarga, DTINIVIAGEM, HRINIVIAGEM, " &
                                          "DTFIMVIAGEM, HRFIMVIAGEM, DTATU, HRATU, DTEMISS, HREMISS, DTCANC, HRCANC) Values (1, 32, 32, '1', '', 2, '', '', '', '', 100, '', '<MDFe/>', '', " &
                                          "1, 'IXP4J21', 4314902, 4304606, 'RS', 'RS', 42.5, 120, 1, '20261214', '103000', '', '', '', '', '20261214', '103000', '', '')", False)
        Using objSefaz As New Sefaz.ServidorSefaz("http://127.0.0.1:18915/")
            Dim xmlRetorno As XDocument = New NFE.NegMDFe(1, "TESTE").fnExecutarMDFe(New XDocument(
                <ENTRADA><DADOS><REG><MDFE><TPAMBIENTE>2</TPAMBIENTE><CHAVE>43261211222333000181580010000000321000000320</CHAVE><NPROTOCOLO>143260000000032</NPROTOCOLO>
                    <ORGAO>43</ORGAO><CNPJ>11222333000181</CNPJ><DATAEMISSAO>20261214</DATAEMISSAO><SEQEVENTO>1</SEQEVENTO><CONDUTOR><NOME>MOTORISTA</NOME><CPF>98765432100</CPF></CONDUTOR>
                    <CMDFE>32</CMDFE></MDFE></REG></DADOS><AUXILIAR><REG><CODUF>43</CODUF><OPERADOR>TESTE</OPERADOR><TPAMBIENTE>2</TPAMBIENTE><TPEMIS>1</TPEMIS><VERSAO>3.00</VERSAO></REG></AUXILIAR></ENTRADA>),
                NFE.NegGeral.enm_MetodoMDFe.InclusaoCondutor)
            Assert.Equal("217", xmlRetorno.Root.Element("RETORNOSEFAZ").Elements.First.Elements.First.Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/mdfe")).Value)
        End Using

        Dim dtrMDFe As DataRow = New Dados().fnExecutaComando("Select Status, sttr, mensagem From satblog_mdfe Where Empresa = 1 And Id = 32").Tables(0).Rows(0)
        Assert.Equal({"6", "217"}, {dtrMDFe("Status").ToString, dtrMDFe("sttr").ToString})
        Assert.Contains("nao consta", dtrMDFe("mensagem").ToString)
    End Sub

End Class
