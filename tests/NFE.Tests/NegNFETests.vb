Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports NFE

''' <summary>
''' The environment the NF-e jobs run in: the program's folders as .ci/layout lays them out (the endpoint lists in
''' \Elroro\Config, the schemas, the test certificate named by \Elroro\Nfe\Cert.cr), and the SEFAZ stand-in on the
''' addresses of those lists.
''' </summary>
Public Class AmbienteNFE
    Implements IDisposable

    Public ReadOnly Sefaz As Sefaz.ServidorSefaz

    Public Sub New()
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Sefaz = New Sefaz.ServidorSefaz("http://127.0.0.1:18914/")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sefaz.Dispose()
    End Sub

End Class

<CollectionDefinition("NFE")>
Public Class ColecaoNFE
    Implements ICollectionFixture(Of AmbienteNFE)
End Class

''' <summary>
''' The NF-e jobs as 001 (DANFE emission, status, query) and 019 (NFC-e voiding, cancellation) call them:
''' NegNFE.fnExecutarNfe with the ENTRADA document, answered by the SEFAZ stand-in.
''' </summary>
<Collection("NFE")>
Public Class NegNFETests

    Private Const NS As String = "{http://www.portalfiscal.inf.br/nfe}"
    Private ReadOnly objAmbiente As AmbienteNFE
    Private Shared intNota As Integer = 0

    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
        objAmbiente = p_objAmbiente
    End Sub

    Friend Shared Function fnAuxiliar(Optional ByVal p_strVersao As String = "4.00") As XElement
        Return <AUXILIAR>
                   <REG>
                       <CODUF>43</CODUF>
                       <IDLOTE>17</IDLOTE>
                       <TPAMBIENTE>2</TPAMBIENTE>
                       <TPEMIS>1</TPEMIS>
                       <WEBSERVICE>RS</WEBSERVICE>
                       <OPERADOR>TESTE</OPERADOR>
                       <VERSAO><%= p_strVersao %></VERSAO>
                       <CONTINGENCIA>NAO</CONTINGENCIA>
                       <CONTINGENCIANFCE>NAO</CONTINGENCIANFCE>
                   </REG>
               </AUXILIAR>
    End Function

    Private Shared Function fnEntrada(ByVal p_xmlNota As XElement, Optional ByVal p_strVersao As String = "4.00") As XDocument
        Return New XDocument(<ENTRADA><DADOS><REG><%= p_xmlNota %></REG></DADOS><%= fnAuxiliar(p_strVersao) %></ENTRADA>)
    End Function

    Private Shared Function fnExecutar(ByVal p_xmlNota As XElement, ByVal p_enmMetodo As NegGeral.enm_MetodoNfe, Optional ByVal p_strVersao As String = "4.00") As XElement
        Dim xmlRetorno As XDocument = New NegNFE(1, "TESTE", False).fnExecutarNfe(fnEntrada(p_xmlNota, p_strVersao), p_enmMetodo)
        Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
        Return xmlRetorno.Root
    End Function

    ''' <summary>The NF-e of one item as 001's fnEnviaEmissao writes it (values with a point).</summary>
    Friend Shared Function fnNota(ByVal p_intNumero As Integer) As XElement
        Return <NFE>
                   <NUMNF><%= p_intNumero %></NUMNF>
                   <EMPRESA>1</EMPRESA>
                   <CNPJ>11.222.333/0001-81</CNPJ>
                   <CODUF>43</CODUF>
                   <CNF><%= 5000 + p_intNumero %></CNF>
                   <DESCCFOP>VENDA DE MERCADORIA</DESCCFOP>
                   <MODELO>55</MODELO>
                   <SERIE>1</SERIE>
                   <DTEMISSAO><%= New Date(2026, 12, 14, 10, 30, 0) %></DTEMISSAO>
                   <DTENTSAI>20261214</DTENTSAI>
                   <TPNF>1</TPNF>
                   <CODMUN>4314902</CODMUN>
                   <TPIMP>1</TPIMP>
                   <FINNFE>1</FINNFE>
                   <TPAMBIENTE>2</TPAMBIENTE>
                   <TPEMIS>1</TPEMIS>
                   <EMITENTE>
                       <CRT>3</CRT><CNPJCPF>11222333000181</CNPJCPF><RAZSOCIAL>EMPRESA TESTE LTDA</RAZSOCIAL>
                       <ENDERECO>RUA DOS ANDRADAS</ENDERECO><NUMERO>100</NUMERO><BAIRRO>CENTRO</BAIRRO><CODMUN>4314902</CODMUN>
                       <CIDADE>PORTO ALEGRE</CIDADE><CEP>90020-000</CEP><INSCESTCOM>096/0012345</INSCESTCOM><UF>RS</UF>
                   </EMITENTE>
                   <DESTINATARIO>
                       <CNPJCPF>123.456.789-09</CNPJCPF><RAZSOCIAL>CONSUMIDOR TESTE</RAZSOCIAL><UF>RS</UF>
                   </DESTINATARIO>
                   <ITEM>
                       <CODPRODUTO>10</CODPRODUTO><DESCRICAO>PARAFUSO</DESCRICAO><NCM>7318.15.00</NCM><CFOP>5.102</CFOP>
                       <UNDCOMERCIAL>UN</UNDCOMERCIAL><QTDITEM>2</QTDITEM><VALUNIT>12.5</VALUNIT><VALPROD>25</VALPROD>
                       <ICMS><ORIGEM>0</ORIGEM><SITTRIB>00</SITTRIB><BASEICMS>25</BASEICMS><PERCICMS>17</PERCICMS><VALICMS>4.25</VALICMS></ICMS>
                       <PIS><CST>01</CST><BASEPIS>25</BASEPIS><PERCPIS>1.65</PERCPIS><VALPIS>0.41</VALPIS></PIS>
                       <COFINS><CST>01</CST><BASECOFINS>25</BASECOFINS><PERCCOFINS>7.6</PERCCOFINS><VALCOFINS>1.9</VALCOFINS></COFINS>
                   </ITEM>
                   <TOTAIS><BASEICMS>25</BASEICMS><VALICMS>4.25</VALICMS><VALPRODUTO>25</VALPRODUTO><VALPIS>0.41</VALPIS><VALCOFINS>1.9</VALCOFINS><VALORTOTAL>25</VALORTOTAL></TOTAIS>
                   <TRANSPORTE><RESPFRETE>9</RESPFRETE></TRANSPORTE>
                   <PAGAMENTO><TIPOPAGAMENTO>1</TIPOPAGAMENTO><VALORPAGAMENTO>25</VALORPAGAMENTO></PAGAMENTO>
               </NFE>
    End Function

    ''' <summary>Authorises a new NF-e and returns its protocol (infProt).</summary>
    Private Shared Function fnAutorizar() As XElement
        Dim xmlRetorno As XElement = fnExecutar(fnNota(Interlocked.Increment(intNota)), NegGeral.enm_MetodoNfe.NFeAutorizacao)
        Return xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnviNFe").Element(NS & "protNFe").Element(NS & "infProt")
    End Function

    <Fact>
    Public Sub Status_do_servico()
        Dim xmlRetorno = fnExecutar(<NFE><CODUF>43</CODUF><TPAMBIENTE>2</TPAMBIENTE></NFE>, NegGeral.enm_MetodoNfe.NfeStatusServico)
        Assert.Equal("107", xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retConsStatServ").Element(NS & "cStat").Value)
        Assert.Equal("43", xmlRetorno.Element("XMLENVIO").Element(NS & "consStatServ").Element(NS & "cUF").Value)
    End Sub

    <Fact>
    Public Sub Emissao_monta_assina_e_autoriza_a_nota()
        Dim xmlRetorno = fnExecutar(fnNota(900), NegGeral.enm_MetodoNfe.NFeAutorizacao)

        Dim xmlNFe As XElement = xmlRetorno.Element("XMLENVIO").Element(NS & "enviNFe").Element(NS & "NFe")
        Dim xmlInf As XElement = xmlNFe.Element(NS & "infNFe")
        Assert.Equal("NFe432612" & "11222333000181" & "55" & "001" & "000000900" & "1" & "00005900", xmlInf.@Id.Substring(0, 46))
        Assert.Equal(xmlInf.@Id.Substring(46), xmlInf.Element(NS & "ide").Element(NS & "cDV").Value)
        Assert.StartsWith("2026-12-14T00:00:00", xmlInf.Element(NS & "ide").Element(NS & "dhSaiEnt").Value)
        Assert.Equal("12345678909", xmlInf.Element(NS & "dest").Element(NS & "CPF").Value)
        Assert.Equal("12.5000000000", xmlInf.Element(NS & "det").Element(NS & "prod").Element(NS & "vUnCom").Value)
        Assert.Equal("4.25", xmlInf.Element(NS & "det").Element(NS & "imposto").Element(NS & "ICMS").Element(NS & "ICMS00").Element(NS & "vICMS").Value)
        Assert.NotNull(xmlNFe.Element("{http://www.w3.org/2000/09/xmldsig#}Signature"))

        ' The stand-in checked the signature and the key against the note's fields before authorising.
        Dim xmlProt As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnviNFe").Element(NS & "protNFe").Element(NS & "infProt")
        Assert.Equal("100", xmlProt.Element(NS & "cStat").Value)
        Assert.Equal(xmlInf.@Id.Substring(3), xmlProt.Element(NS & "chNFe").Value)
    End Sub

    <Fact>
    Public Sub Consulta_do_protocolo_pela_chave()
        Dim xmlProt As XElement = fnAutorizar()
        Dim xmlRetorno = fnExecutar(<NFE><CHNFE><%= xmlProt.Element(NS & "chNFe").Value %></CHNFE><TPAMBIENTE>2</TPAMBIENTE></NFE>, NegGeral.enm_MetodoNfe.NfeConsultaProtocolo)
        Dim xmlSituacao As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retConsSitNFe")
        Assert.Equal("100", xmlSituacao.Element(NS & "cStat").Value)
        Assert.Equal(xmlProt.Element(NS & "nProt").Value, xmlSituacao.Element(NS & "protNFe").Element(NS & "infProt").Element(NS & "nProt").Value)
    End Sub

    Private Shared Function fnEvento(ByVal p_xmlProt As XElement, ByVal p_strTipo As String) As XElement
        Return <NFE>
                   <CHNFE><%= p_xmlProt.Element(NS & "chNFe").Value %></CHNFE>
                   <TPAMBIENTE>2</TPAMBIENTE>
                   <NPROTOCOLO><%= p_xmlProt.Element(NS & "nProt").Value %></NPROTOCOLO>
                   <CNPJ>11222333000181</CNPJ>
                   <ORGAO>43</ORGAO>
                   <NUMNF>1</NUMNF>
                   <NUMDOC>1</NUMDOC>
                   <DATAEMISSAO>2026-12-14</DATAEMISSAO>
                   <TPEVENTO><%= p_strTipo %></TPEVENTO>
                   <SEQEVENTO>1</SEQEVENTO>
                   <JUSTIFICATIVA>Nota emitida com dados do cliente trocados</JUSTIFICATIVA>
               </NFE>
    End Function

    <Fact>
    Public Sub Cancelamento_registra_o_evento_da_nota()
        Dim xmlRetorno = fnExecutar(fnEvento(fnAutorizar(), "110111"), NegGeral.enm_MetodoNfe.Cancelamento, "1.00")
        Dim xmlLote As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnvEvento")
        Assert.Equal("128", xmlLote.Element(NS & "cStat").Value)
        Assert.Equal("135", xmlLote.Element(NS & "retEvento").Element(NS & "infEvento").Element(NS & "cStat").Value)
        ' The caller (001's cancellation printout) reads the request and the reply back from XMLENTRADA.
        Assert.NotNull(xmlRetorno.Element("XMLENTRADA").Element("ENTRADA").Element("DADOS").Element("REG").Element("NFE").Element("RETORNOSEFAZ"))
    End Sub

    <Fact>
    Public Sub Carta_de_correcao_registra_o_evento()
        Dim xmlRetorno = fnExecutar(fnEvento(fnAutorizar(), "110110"), NegGeral.enm_MetodoNfe.NFeCartaCorrecao, "1.00")
        Dim xmlEvento As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnvEvento").Element(NS & "retEvento").Element(NS & "infEvento")
        Assert.Equal("135", xmlEvento.Element(NS & "cStat").Value)
        Assert.Equal("110110", xmlEvento.Element(NS & "tpEvento").Value)
    End Sub

    <Fact>
    Public Sub Inutilizacao_da_faixa_de_numeros()
        Dim xmlRetorno = fnExecutar(<NFE>
                                        <NFINICIAL>50</NFINICIAL><NFFINAL>52</NFFINAL><CNPJ>11222333000181</CNPJ><CODUF>43</CODUF>
                                        <MODELO>65</MODELO><SERIE>1</SERIE><ANO>26</ANO><JUSTIFICATIVA>Erro de sistema na numeracao</JUSTIFICATIVA>
                                        <TPAMBIENTE>2</TPAMBIENTE>
                                    </NFE>, NegGeral.enm_MetodoNfe.NfeInutilizacao)
        Dim xmlInf As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retInutNFe").Element(NS & "infInut")
        Assert.Equal("102", xmlInf.Element(NS & "cStat").Value)
        Assert.Equal("52", xmlInf.Element(NS & "nNFFin").Value)
    End Sub

    <Fact>
    Public Sub Entrada_sem_campo_ou_sem_endereco_e_recusada()
        Dim objNFE As New NegNFE(1, "TESTE", False)
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() objNFE.fnExecutarNfe(fnEntrada(<NFE><TPAMBIENTE>2</TPAMBIENTE></NFE>), NegGeral.enm_MetodoNfe.NfeConsultaProtocolo))
        Assert.Contains("CHNFE", ex.Message)

        ' No address for the state in contingency: nothing is sent.
        Dim xmlEntrada As XDocument = fnEntrada(<NFE><CODUF>43</CODUF><TPAMBIENTE>2</TPAMBIENTE></NFE>)
        xmlEntrada.<ENTRADA>.<AUXILIAR>.<REG>.<CONTINGENCIA>.Value = "SIM"
        ex = Assert.ThrowsAny(Of Exception)(Sub() objNFE.fnExecutarNfe(xmlEntrada, NegGeral.enm_MetodoNfe.NfeStatusServico))
        Assert.Contains("URL de Webservice não encontrada", ex.Message)
    End Sub

End Class
