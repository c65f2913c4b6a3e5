Imports System.IO
Imports BancoDados
Imports Danfe

''' <summary>
''' O MDF-e de 004 (NegMDFe) autorizado pelo stand-in da Sefaz no endereço de \Elroro\Config\EnderecosMDFE.xml, e o
''' seu DAMDFE (negDAMDFE), sobre o banco de DanfeBancoTests.
''' </summary>
Public Class DanfeMDFeTests

    Private Shared ReadOnly NS As XNamespace = "http://www.portalfiscal.inf.br/mdfe"

    Shared Sub New()
        Call GetType(DanfeBancoTests).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    Private Shared Function fnAuxiliar(Optional p_blnLote As Boolean = False) As XElement
        Return <AUXILIAR><REG><CODUF>43</CODUF><%= If(p_blnLote, <IDLOTE>5</IDLOTE>, Nothing) %><TPAMBIENTE>2</TPAMBIENTE><OPERADOR>TESTE</OPERADOR><TPEMIS>1</TPEMIS><VERSAO>3.00</VERSAO></REG></AUXILIAR>
    End Function

    ''' <summary>O manifesto 31 (uma NF-e descarregada em Canoas), como a tela de MDF-e o monta.</summary>
    Private Shared Function fnManifesto() As XDocument
        Return New XDocument(
            <ENTRADA><DADOS><REG><MDFE>
                <NUMMDFE>31</NUMMDFE><EMPRESA>1</EMPRESA><CNPJ>11222333000181</CNPJ><CODUF>43</CODUF><CMDFE>31</CMDFE><MODELO>58</MODELO><SERIE>1</SERIE>
                <DTEMISSAO>20261214</DTEMISSAO><HREMISSAO>10:30:00</HREMISSAO><TPAMBIENTE>2</TPAMBIENTE><TPEMIT>2</TPEMIT><TPEMIS>1</TPEMIS><PROCEMISSAO>0</PROCEMISSAO><VERSAOPROCESSO>1</VERSAOPROCESSO>
                <EMITENTE><CNPJCPF>11222333000181</CNPJCPF><RAZSOCIAL>EMPRESA TESTE LTDA</RAZSOCIAL><NOMEFANT>TRANSPORTE TESTE</NOMEFANT><ENDERECO>RUA DOS ANDRADAS</ENDERECO><NUMERO>100</NUMERO>
                    <COMPLEMENTO></COMPLEMENTO><BAIRRO>CENTRO</BAIRRO><CODMUN>4314902</CODMUN><CIDADE>PORTO ALEGRE</CIDADE><CEP>90020000</CEP><TELEFONE>5133330000</TELEFONE><INSCEST>0960012345</INSCEST><UF>RS</UF><EMAIL></EMAIL></EMITENTE>
                <TOTAIS><QUANTCTE>0</QUANTCTE><QUANTNFE>1</QUANTNFE><VALCARGA>42.50</VALCARGA><UNIDADE>01</UNIDADE><QUANTCARGA>120.0000</QUANTCARGA></TOTAIS>
                <UFINI>RS</UFINI><UFFIM>RS</UFFIM><CODCIDADECARREGA>4314902</CODCIDADECARREGA><NOMECIDADECARREGA>PORTO ALEGRE</NOMECIDADECARREGA>
                <MODAL><RNTRC>12345678</RNTRC><VEICULO><PLACA>IXP4J21</PLACA><UF>RS</UF><RENAVAN>123456789</RENAVAN><TARA>5000</TARA><TIPOROD>02</TIPOROD><TIPOCAR>02</TIPOCAR></VEICULO>
                    <CONDUTOR><NOME>MOTORISTA DAMDFE</NOME><CPF>12345678909</CPF></CONDUTOR></MODAL>
                <QRCODE><ENDERECO>http://127.0.0.1:18915/qrcode</ENDERECO></QRCODE>
                <ITEM><CODMUNICIPIO>4304606</CODMUNICIPIO><NOMEMUNICIPIO>CANOAS</NOMEMUNICIPIO><NFE><CHAVE>43261211222333000181550010000007711000007718</CHAVE></NFE></ITEM>
            </MDFE></REG></DADOS><%= fnAuxiliar(True) %></ENTRADA>)
    End Function

    <Fact>
    Public Sub MdfeAutorizadoEDamdfeImpresso()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into satblog_mdfe (Empresa, Id, NumMDFe, SerieMDFe, Chave, Status, Recibo, ProtocoloOK, ProtocoloENC, ProtocoloCANC, sttr, mensagem, Xml, OBS, " &
                                  "CodTransp, Placa, CodCidadeCarrega, codCidadeDescarrega, ufOrigem, ufDestino, valorTotal, pesoTotal, unidadeCarga, DTINIVIAGEM, HRINIVIAGEM, " &
                                  "DTFIMVIAGEM, HRFIMVIAGEM, DTATU, HRATU, DTEMISS, HREMISS, DTCANC, HRCANC) Values (1, 31, 31, '1', '', 0, '', '', '', '', 0, '', '<MDFe/>', '', " &
                                  "1, 'IXP4J21', 4314902, 4304606, 'RS', 'RS', 42.5, 120, 1, '20261214', '103000', '', '', '', '', '20261214', '103000', '', '')", False)
        Using objSefaz As New Sefaz.ServidorSefaz("http://127.0.0.1:18915/")
            Dim objMDFe As New NFE.NegMDFe(1, "TESTE")
            Dim xmlEnvio As XDocument = objMDFe.fnExecutarMDFe(fnManifesto(), NFE.NegGeral.enm_MetodoMDFe.MDFeRecepcao)
            Dim strRecibo As String = xmlEnvio.Root.Element("RETORNOSEFAZ").Element(NS + "retEnviMDFe").Element(NS + "infRec").Element(NS + "nRec").Value

            Dim xmlLote As XDocument = objMDFe.fnExecutarMDFe(New XDocument(<ENTRADA><DADOS><REG><MDFE><NRECIBO><%= strRecibo %></NRECIBO><TPAMBIENTE>2</TPAMBIENTE><CMDFE>31</CMDFE></MDFE></REG></DADOS>
                                                                                <%= fnAuxiliar() %></ENTRADA>), NFE.NegGeral.enm_MetodoMDFe.MDFeRetRecepcao)
            Dim xmlProt As XElement = xmlLote.Root.Element("RETORNOSEFAZ").Element(NS + "retConsReciMDFe").Element(NS + "protMDFe").Element(NS + "infProt")
            Assert.Equal("100", xmlProt.Element(NS + "cStat").Value)

            Dim dtrMDFe As DataRow = New Dados().fnExecutaComando("Select Status, ProtocoloOK, Xml From satblog_mdfe Where Empresa = 1 And Id = 31").Tables(0).Rows(0)
            Assert.Equal(xmlProt.Element(NS + "nProt").Value, dtrMDFe("ProtocoloOK").ToString)
            Dim xmlProc As XDocument = XDocument.Parse(dtrMDFe("Xml").ToString)
            Assert.Equal(NS + "mdfeProc", xmlProc.Root.Name)

            Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")
            Call New negDAMDFE().sbGerarPDF(xmlProc, strPdf)
            Dim strTexto As String = DanfeTests.fnTextoDoPdf(strPdf)
            Assert.Contains(xmlProt.Element(NS + "nProt").Value, strTexto)
            Assert.Contains("IXP4J21", strTexto)
            Assert.Contains("MOTORISTA DAMDFE", strTexto)
        End Using
    End Sub

End Class
