Imports BancoDados
Imports NFE

Partial Public Class negXmlAssinadoTests

    ''' <summary>An MDF-e batch that was sent gets the protocol stored under its key.</summary>
    <Fact>
    Public Sub Lote_de_MDFe_enviado_ganha_o_protocolo_gravado()
        Dim strChave As String = "43261211222333000181580010000007021000057021"
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 702, 702, '1', '4', 1, '20261214')", False)
        objDados.sbExecutaComando("Insert Into TBDOCNE (EMPRESA, SEQ, NUMNF, NUMNFE, NUMPROOK, CODVERIF, STTROK) Values (1, 702, 702, @CHAVE, '943260000000702', 'DEF=', 100)",
                                  New Dictionary(Of String, Object) From {{"@CHAVE", strChave}})
        objDados.sbFazCommit()
        Dim xmlEnvio As XDocument = <?xml version="1.0"?><enviMDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao="3.00"><MDFe><infMDFe Id=<%= "MDFe" & strChave %>>
                                                             <ide><dhEmi>2026-12-14T10:30:00-03:00</dhEmi></ide></infMDFe></MDFe></enviMDFe>

        Dim xmlProt As XElement = New NegMDFe(1, "TESTE").fnAdicionaProtMDFE(xmlEnvio).Root.Element("protNFe").Element("infProt")
        Assert.Equal("943260000000702", xmlProt.Element("nProt").Value)
    End Sub

End Class
