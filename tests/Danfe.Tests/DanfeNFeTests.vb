' Builds one two-item NF-e and its authorisation protocol from fixed strings, then uses them two
' ways. NegNFE stores the protocol together with the XML as sent. DanfeNFe renders DANFE PDFs, and
' their extracted text is searched for the key, protocol, recipient, items and totals. Some tests
' change the same note first, removing or adding optional tags, to check how the DANFE prints
' them. The class is partial, and its other parts reuse NS, fnNFe and fnProtocolo with the same
' key.
Imports System.IO
Imports BancoDados
Imports Danfe

''' <summary>
''' A NF-e de dois itens autorizada: a resposta da Sefaz guardada com o protocolo (NegNFE de 004) e o DANFE dela
''' (DanfeNFe), sobre o banco de DanfeBancoTests e os esquemas dispostos em \Elroro\Schemas.
''' </summary>
Public Class DanfeNFeTests

    ''' <summary>
    ''' The key appears in the infNFe Id after the NFe prefix, in the protocol and in the TBXMLNFE
    ''' row; the assertions compare all of these.
    ''' </summary>
    Private Const CHAVE As String = "43261211222333000181550010000007711000007718"
    Private Shared ReadOnly NS As XNamespace = "http://www.portalfiscal.inf.br/nfe"

    Shared Sub New()
        Call GetType(DanfeBancoTests).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    Private Shared Function fnItem(p_intItem As Integer, p_strProduto As String, p_strValor As String) As String
        ' Quantity is 1, so the unit price, product value and ICMS base are all the same figure;
        ' the item's vICMS stays 0.00.
        Return "<det nItem=""" & p_intItem & """><prod><cProd>" & p_intItem & "</cProd><cEAN>SEM GTIN</cEAN><xProd>" & p_strProduto & "</xProd><NCM>73181500</NCM><CFOP>5102</CFOP>" &
               "<uCom>UN</uCom><qCom>1.0000</qCom><vUnCom>" & p_strValor & "</vUnCom><vProd>" & p_strValor & "</vProd><cEANTrib>SEM GTIN</cEANTrib><uTrib>UN</uTrib><qTrib>1.0000</qTrib>" &
               "<vUnTrib>" & p_strValor & "</vUnTrib><indTot>1</indTot></prod><imposto><ICMS><ICMS00><orig>0</orig><CST>00</CST><modBC>3</modBC><vBC>" & p_strValor & "</vBC>" &
               "<pICMS>17.00</pICMS><vICMS>0.00</vICMS></ICMS00></ICMS><PIS><PISNT><CST>07</CST></PISNT></PIS><COFINS><COFINSNT><CST>07</CST></COFINSNT></COFINS></imposto></det>"
    End Function

    ''' <summary>A nota como 004 a envia (enviNFe) e o protocolo que a Sefaz devolve.</summary>
    Private Shared Function fnNFe() As XElement
        ' The totals follow the items: 30.00 + 12.50 = 42.50 for vProd, vBC, vNF and the payment.
        ' vICMS is 17% of 42.50 = 7.225, written as 7.23.
        Return XElement.Parse(
            "<NFe xmlns=""http://www.portalfiscal.inf.br/nfe""><infNFe Id=""NFe" & CHAVE & """ versao=""4.00"">" &
            "<ide><cUF>43</cUF><cNF>00000771</cNF><natOp>VENDA</natOp><mod>55</mod><serie>1</serie><nNF>771</nNF><dhEmi>2026-12-14T10:30:00-03:00</dhEmi>" &
            "<dhSaiEnt>2026-12-14T10:30:00-03:00</dhSaiEnt><tpNF>1</tpNF><idDest>1</idDest><cMunFG>4314902</cMunFG><tpImp>1</tpImp><tpEmis>1</tpEmis><cDV>8</cDV><tpAmb>2</tpAmb>" &
            "<finNFe>1</finNFe><indFinal>1</indFinal><indPres>1</indPres><procEmi>0</procEmi><verProc>1</verProc></ide>" &
            "<emit><CNPJ>11222333000181</CNPJ><xNome>EMPRESA TESTE LTDA</xNome><xFant>EMPRESA TESTE</xFant><enderEmit><xLgr>RUA DOS ANDRADAS</xLgr><nro>100</nro><xBairro>CENTRO</xBairro>" &
            "<cMun>4314902</cMun><xMun>PORTO ALEGRE</xMun><UF>RS</UF><CEP>90020000</CEP><fone>5133330000</fone></enderEmit><IE>0960012345</IE><CRT>3</CRT></emit>" &
            "<dest><CNPJ>11444777000161</CNPJ><xNome>DESTINATARIO DANFE LTDA</xNome><enderDest><xLgr>AV BRASIL</xLgr><nro>20</nro><xBairro>CENTRO</xBairro><cMun>4314902</cMun>" &
            "<xMun>PORTO ALEGRE</xMun><UF>RS</UF><CEP>90010000</CEP></enderDest><indIEDest>9</indIEDest></dest>" &
            fnItem(1, "PARAFUSO SEXTAVADO", "30.00") & fnItem(2, "PORCA AUTOTRAVANTE", "12.50") &
            "<total><ICMSTot><vBC>42.50</vBC><vICMS>7.23</vICMS><vICMSDeson>0.00</vICMSDeson><vFCP>0.00</vFCP><vBCST>0.00</vBCST><vST>0.00</vST><vFCPST>0.00</vFCPST><vFCPSTRet>0.00</vFCPSTRet>" &
            "<vProd>42.50</vProd><vFrete>0.00</vFrete><vSeg>0.00</vSeg><vDesc>0.00</vDesc><vII>0.00</vII><vIPI>0.00</vIPI><vIPIDevol>0.00</vIPIDevol><vPIS>0.00</vPIS><vCOFINS>0.00</vCOFINS>" &
            "<vOutro>0.00</vOutro><vNF>42.50</vNF></ICMSTot></total><transp><modFrete>9</modFrete></transp>" &
            "<pag><detPag><tPag>01</tPag><vPag>42.50</vPag></detPag></pag><infAdic><infCpl>PEDIDO 55</infCpl></infAdic></infNFe></NFe>")
    End Function

    Private Shared Function fnProtocolo() As XElement
        ' Status 100, with protocol number 143260000000771. The storage test and the DANFE test
        ' both look for that number.
        Return XElement.Parse("<protNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00""><infProt><tpAmb>2</tpAmb><verAplic>SEFAZ-LOCAL</verAplic><chNFe>" & CHAVE & "</chNFe>" &
                              "<dhRecbto>2026-12-14T10:31:00-03:00</dhRecbto><nProt>143260000000771</nProt><digVal>abc=</digVal><cStat>100</cStat><xMotivo>Autorizado o uso da NF-e</xMotivo></infProt></protNFe>")
    End Function

    <Fact>
    Public Sub RespostaDaSefazGuardadaComOProtocolo()
        Dim objDados As New Dados
        ' Document 771 in status 0, and its XML as sent, wrapped in enviNFe with a lot id. The
        ' call below passes 1 and 771, which are the EMPRESA and SEQ of these rows.
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, CODFC, NUMPED, NUMNF, SERIENF, STATUS, TPMOV, TIPOFC) Values (1, 771, 7, 0, 771, '1', '0', 61, '1')", False)
        objDados.sbExecutaComando("Insert Into TBXMLNFE (EMPRESA, CHVNFE, NUMPED, SEQ, NUMNF, SERIENF, XMLNFE) Values (1, @CHAVE, 0, 771, '771', '1', @XML)",
                                  New Dictionary(Of String, Object) From {{"@CHAVE", CHAVE}, {"@XML", New XElement(NS + "enviNFe", New XAttribute("versao", "4.00"), New XElement(NS + "idLote", "17"), fnNFe()).ToString}})
        objDados.sbFazCommit()

        Call New NFE.NegNFE(1, "TESTE", False).sbGravaXmlNFE(1, 771, New XDocument(fnProtocolo()))

        ' After the call, the same row holds an nfeProc with the original NFe and the protocol.
        Dim xmlProc As XElement = XElement.Parse(New Dados().fnExecutaComando("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = 771").Tables(0).Rows(0)(0).ToString)
        Assert.Equal(NS + "nfeProc", xmlProc.Name)
        ' Substring(3) drops the NFe prefix of the Id attribute.
        Assert.Equal(CHAVE, xmlProc.Element(NS + "NFe").Element(NS + "infNFe").@Id.Substring(3))
        Assert.Equal("143260000000771", xmlProc.Element(NS + "protNFe").Element(NS + "infProt").Element(NS + "nProt").Value)
    End Sub

    <Fact>
    Public Sub DanfeTrazChaveItensETotais()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")
        Dim xmlProc As New XElement(NS + "nfeProc", New XAttribute("versao", "4.00"), fnNFe(), fnProtocolo())

        ' The return is a RETORNO document; SITUACAO 00 is the success value checked here and in
        ' fnTextoDoDanfe.
        Dim strRetorno As String = New DanfeNFe().fnGerarPDF("1", "TESTE", xmlProc.ToString, "", strPdf)

        Assert.Equal("00", XDocument.Parse(strRetorno).<RETORNO>.<SITUACAO>.Value)
        Dim strTexto As String = DanfeTests.fnTextoDoPdf(strPdf)
        Assert.Contains(CHAVE, strTexto)
        Assert.Contains("143260000000771", strTexto)
        Assert.Contains("DESTINATARIO DANFE LTDA", strTexto)
        Assert.Contains("PARAFUSO", strTexto)
        Assert.Contains("PORCA", strTexto)
        ' Amounts are looked for with a decimal comma, matching the pt-BR culture that
        ' DanfeBancoTests sets.
        Assert.Contains("12,50", strTexto)
        Assert.Contains("42,50", strTexto)
    End Sub

    ''' <summary>Uma venda à vista sem data de saída e com a duplicata sem vencimento, as duas tags opcionais.</summary>
    <Fact>
    Public Sub DanfeAVistaSemSaidaNemVencimento()
        Dim xmlNFe As XElement = fnNFe()
        Dim xmlInf As XElement = xmlNFe.Element(NS + "infNFe")
        ' Removes dhSaiEnt, adds a duplicate without a due date, and marks the payment indPag 0.
        ' 01/01/0001 is how an unset DateTime prints in pt-BR, so its absence shows the missing
        ' dates were not printed as defaults.
        xmlInf.Element(NS + "ide").Element(NS + "dhSaiEnt").Remove()
        xmlInf.Element(NS + "transp").AddAfterSelf(New XElement(NS + "cobr", New XElement(NS + "dup", New XElement(NS + "nDup", "001"), New XElement(NS + "vDup", "42.50"))))
        xmlInf.Element(NS + "pag").Element(NS + "detPag").AddFirst(New XElement(NS + "indPag", "0"))

        Dim strTexto As String = fnTextoDoDanfe(xmlNFe)
        Assert.Contains("DESTINATARIO DANFE LTDA", strTexto)
        Assert.DoesNotContain("01/01/0001", strTexto)
    End Sub

    ''' <summary>Um item com o ICMS retido antes (grupo ICMSST) e outro com uma informação adicional de uma palavra.</summary>
    <Fact>
    Public Sub ItensTrazAliquotaDoSTEInformacaoAdicionalUmaVez()
        Dim xmlNFe As XElement = fnNFe()
        Dim lstItens As List(Of XElement) = xmlNFe.Element(NS + "infNFe").Elements(NS + "det").ToList
        ' Only the first item gets infAdProd.
        lstItens(0).Add(New XElement(NS + "infAdProd", "NOVO"))
        ' The second item's ICMS group becomes ICMSST, whose pST of 18.00 is expected in the PDF
        ' as 18,00.
        lstItens(1).Element(NS + "imposto").Element(NS + "ICMS").ReplaceNodes(XElement.Parse("<ICMSST xmlns=""http://www.portalfiscal.inf.br/nfe""><orig>0</orig><CST>60</CST>" &
            "<vBCSTRet>12.50</vBCSTRet><pST>18.00</pST><vICMSSTRet>2.25</vICMSSTRet><vBCSTDest>0.00</vBCSTDest><vICMSSTDest>0.00</vICMSSTDest></ICMSST>"))

        Dim strTexto As String = fnTextoDoDanfe(xmlNFe)
        Assert.Contains("18,00", strTexto)
        Assert.Contains("NOVO", strTexto)
        ' The Contains check above rules out zero occurrences; equal first and last indexes then
        ' mean NOVO occurs exactly once.
        Assert.Equal(strTexto.IndexOf("NOVO"), strTexto.LastIndexOf("NOVO"))
    End Sub

    ''' <summary>O texto do DANFE em PDF que DanfeNFe gera da nota p_xmlNFe com o protocolo.</summary>
    Private Shared Function fnTextoDoDanfe(p_xmlNFe As XElement) As String
        ' A new file name for each call, so tests never read each other's PDFs.
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")
        Dim strRetorno As String = New DanfeNFe().fnGerarPDF("1", "TESTE", New XElement(NS + "nfeProc", New XAttribute("versao", "4.00"), p_xmlNFe, fnProtocolo()).ToString, "", strPdf)
        ' Fails the calling test at generation, before any text is read from a missing or partial
        ' PDF.
        Assert.Contains("<SITUACAO>00</SITUACAO>", strRetorno)
        Return DanfeTests.fnTextoDoPdf(strPdf)
    End Function

End Class
