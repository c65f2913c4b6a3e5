' Checks the negXmlAssinado store of signed NF-e against the SQL Server database configured in the
' shared constructor. The first test authorises a note through NegNFE and stores the signed batch
' with sbPersistir. It then hands the protocol to sbAdicionaTagProtNfe, which must turn the stored
' record into an nfeProc and write the -nfe.xml file. The second test seeds TBDOC and TBDOCNE rows
' and has NegNFE.fnAdicionaProtNFE build the protocol from them.
Imports System.IO
Imports Configuracao
Imports NFE

''' <summary>
''' The signed NF-e store (ADATBFIS_XMLASSINADO) as 001's import screen uses it, on the SQL Server stand-in:
''' the note sent is kept, and the authority's protocol turns it into the nfeProc, in the table and on disk.
''' </summary>
<Collection("NFE")>
Public Class negXmlAssinadoTests

    ''' <summary>
    ''' This is the NF-e namespace in the braces form that XName accepts, so NS &amp; "protNFe"
    ''' names the element inside that namespace.
    ''' </summary>
    Private Const NS As String = "{http://www.portalfiscal.inf.br/nfe}"

    ''' <summary>
    ''' Runs once, before the first test of the class. SQLSERVER_STANDIN_DIR gets a folder named by
    ''' a new GUID, so each run starts with a folder of its own. The provider and database go into
    ''' Config before any Dados is created.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "NFE.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
    End Sub

    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
    End Sub

    <Fact>
    Public Sub Protocolo_fecha_a_nota_assinada_no_nfeProc()
        Dim xmlRetorno As XElement = New NegNFE(1, "TESTE", False).fnExecutarNfe(
            New XDocument(<ENTRADA><DADOS><REG><%= NegNFETests.fnNota(700) %></REG></DADOS><%= NegNFETests.fnAuxiliar() %></ENTRADA>),
            NegGeral.enm_MetodoNfe.NFeAutorizacao).Root
        ' The first child of XMLENVIO, the signed batch as sent, becomes a document of its own. It
        ' is what gets stored and later compared.
        Dim xmlEnvio As New XDocument(xmlRetorno.Element("XMLENVIO").Elements.First)
        Dim xmlProt As XElement = xmlRetorno.Element("RETORNOSEFAZ").Element(NS & "retEnviNFe").Element(NS & "protNFe")
        Dim strChave As String = xmlProt.Element(NS & "infProt").Element(NS & "chNFe").Value

        Dim objNeg As New negXmlAssinado(1, "TESTE")
        objNeg.sbPersistir(New basXmlAssinado With {.Chavenfe = strChave, .Nlote = 17, .Campo_xml = xmlEnvio, .Usuario = "TESTE", .Dtinc = "20261214", .Hrinc = "103000"})

        ' The stored row is found by key and wrapped with the protocol.
        objNeg.sbAdicionaTagProtNfe(strChave, xmlProt.ToString)

        ' The row is read back through fnConsulta01. Single fails if the key matches no row or
        ' more than one.
        Dim xmlProc As XElement = objNeg.fnConsulta01(strChave).Single.Campo_xml.Root
        Assert.Equal(NS & "nfeProc", xmlProc.Name.ToString)
        Assert.Equal(xmlEnvio.Root.Element(NS & "NFe").ToString, xmlProc.Element(NS & "NFe").ToString)
        Assert.Equal(xmlProt.Element(NS & "infProt").Element(NS & "nProt").Value, xmlProc.Element(NS & "protNFe").Element(NS & "infProt").Element(NS & "nProt").Value)
        ' The file lies under the root of the drive the application starts from, in NFE, then NFE
        ' plus the current year and month, named by the key with -nfe.xml.
        Assert.Contains(strChave, File.ReadAllText(Path.Combine(Path.GetPathRoot(Windows.Forms.Application.StartupPath), "NFE", "NFE" & Now.ToString("yyyyMM"), strChave & "-nfe.xml")))

        ' A key that was never stored is refused.
        Assert.ThrowsAny(Of Exception)(Sub() objNeg.sbAdicionaTagProtNfe(strChave.Replace(strChave.Substring(30, 9), "999999999"), xmlProt.ToString))
    End Sub

    <Fact>
    Public Sub Lote_enviado_ganha_o_protocolo_gravado_da_nota()
        ' A fixed key. The TBDOCNE row below stores it in NUMNFE together with protocol number
        ' 143260000000701.
        Dim strChave As String = "43261211222333000181550010000007011000057011"
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 701, 701, '1', '4', 1, '20261214')", False)
        objDados.sbExecutaComando("Insert Into TBDOCNE (EMPRESA, SEQ, NUMNF, NUMNFE, NUMPROOK, CODVERIF, STTROK) Values (1, 701, 701, '" & strChave & "', '143260000000701', 'ABC=', 100)", False)
        ' A minimal enviNFe carrying only the key in the Id of infNFe and dhEmi. The protocol can
        ' therefore come only from the seeded rows.
        Dim xmlEnvio As XDocument = <?xml version="1.0"?><enviNFe xmlns="http://www.portalfiscal.inf.br/nfe" versao="4.00"><NFe><infNFe Id=<%= "NFe" & strChave %>>
                                                                <ide><dhEmi>2026-12-14T10:30:00-03:00</dhEmi></ide></infNFe></NFe></enviNFe>

        ' The elements are looked up without a namespace, so the protNFe that fnAdicionaProtNFE
        ' adds is expected in no namespace.
        Dim xmlProt As XElement = New NegNFE(1, "TESTE", False).fnAdicionaProtNFE(xmlEnvio).Root.Element("protNFe").Element("infProt")
        Assert.Equal("143260000000701", xmlProt.Element("nProt").Value)
        Assert.Equal(strChave, xmlProt.Element("chNFe").Value)
    End Sub

End Class
