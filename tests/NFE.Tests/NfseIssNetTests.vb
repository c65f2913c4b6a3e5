' Exercises the ISS.net NFS-e client against a server started inside each test. A batch is sent
' with fnEnviar, and the receipt it returns (CodVerificacao and DataRecebimento) is copied into
' the Chaves of an entry document so that fnBuscaLoteNFSE can read the resulting notes back. The
' input comes from NfseIssDigitalTests.fnEntrada, so both classes send the same RPS. The server
' lives only inside each test's Using block.
Imports NFE
Imports sa_glo_FuncoesGlobais

''' <summary>
''' The NFS-e through the ISS.net client (NegNFSE_ViaIssNet) against its stand-in, which the city's host name reaches
''' over https on this machine (the README's setup; the certificate .ci/layout makes is trusted): a batch of one RPS
''' sent and the note it became read back with the receipt, as FrmNFSE stores and sends it.
''' </summary>
<Collection("NFE")>
Public Class NfseIssNetTests

    ''' <summary>
    ''' xUnit passes the NFE collection's AmbienteNFE fixture here. The body keeps nothing, so
    ''' asking for it only makes sure the shared environment exists before the tests run.
    ''' </summary>
    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
    End Sub

    <Fact>
    Public Sub Lote_enviado_e_nota_lida_pelo_recibo()
        ' The listener takes any host name on port 443 for as long as the Using block lasts, so
        ' the client's request to the city's address is answered on this machine.
        Using objCidade As New Nfse.ServidorIssNet("https://*:443/webservice/")
            Dim objCliente As New NegNFSE_ViaIssNet("12345678909", "senha", "4316907")
            ' Only DADOS of the reply is kept. No ListaErro means the batch was accepted, and 41
            ' is the number of the single RPS in fnEntrada.
            Dim xmlEnvio As XElement = objCliente.fnEnviar(NfseIssDigitalTests.fnEntrada()).Root.Element("DADOS")
            Assert.Null(xmlEnvio.Element("ListaErro"))
            Assert.Equal("41", xmlEnvio.Element("ListaNumRPS").Element("RPS").Element("NumeroRPS").Value)
            ' DataRecebimento holds date and time joined by "T". The date goes through
            ' Globais.fnConverterData, and the time loses its colons for HoraNFE, so 10:30:00
            ' becomes 103000.
            Dim strRecebido() As String = xmlEnvio.Element("DataRecebimento").Value.Split("T"c)

            Dim xmlConsulta As XDocument = NfseIssDigitalTests.fnEntrada()
            ' The receipt goes into the first Chaves of a fresh entry document, with QtdNotas 1
            ' for the one RPS sent.
            xmlConsulta.<ENTRADA>.<DADOS>.<Chaves>.First.Add(<NumRec><%= xmlEnvio.Element("CodVerificacao").Value %></NumRec>,
                                                              <DataNFE><%= Globais.fnConverterData(CDate(strRecebido(0))) %></DataNFE>,
                                                              <HoraNFE><%= strRecebido(1).Replace(":", "") %></HoraNFE>, <QtdNotas>1</QtdNotas>)
            Dim xmlNota As XElement = objCliente.fnBuscaLoteNFSE(xmlConsulta).Root.Element("DADOS").Element("ListaNFSE").Element("NFSE")
            Assert.NotEqual("", xmlNota.Element("IndentificacaoNFSE").Element("Numero").Value)

            ' Asking for two notes from a batch that holds one is expected to return ListaErro.
            xmlConsulta.<ENTRADA>.<DADOS>.<Chaves>.<QtdNotas>.Value = "2"
            Assert.NotNull(objCliente.fnBuscaLoteNFSE(xmlConsulta).Root.Element("DADOS").Element("ListaErro"))
        End Using
    End Sub

    <Fact>
    Public Sub Lote_de_duas_RPS_sai_inteiro()
        Using objCidade As New Nfse.ServidorIssNet("https://*:443/webservice/")
            Dim objCliente As New NegNFSE_ViaIssNet("12345678909", "senha", "4316907")
            Dim xmlEntrada As XDocument = NfseIssDigitalTests.fnEntrada()
            ' New XElement copies the first RPS, leaving the original in place. The copy is
            ' renumbered 42 and appended, so the batch holds RPS 41 and 42.
            Dim xmlRps As New XElement(xmlEntrada.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.First)
            xmlRps.<IdentificacaoRps>.<Numero>.Value = "42"
            xmlEntrada.<ENTRADA>.<DADOS>.<ListaRPS>.First.Add(xmlRps)
            Dim xmlEnvio As XElement = objCliente.fnEnviar(xmlEntrada).Root.Element("DADOS")
            Dim strRecebido() As String = xmlEnvio.Element("DataRecebimento").Value.Split("T"c)

            ' The receipt is added to the same document that was sent, with QtdNotas 2.
            xmlEntrada.<ENTRADA>.<DADOS>.<Chaves>.First.Add(<NumRec><%= xmlEnvio.Element("CodVerificacao").Value %></NumRec>,
                                                             <DataNFE><%= Globais.fnConverterData(CDate(strRecebido(0))) %></DataNFE>,
                                                             <HoraNFE><%= strRecebido(1).Replace(":", "") %></HoraNFE>, <QtdNotas>2</QtdNotas>)
            ' These are the RPS numbers of the returned notes, in reply order. The assert needs
            ' both, in the order they were sent.
            Dim lstRps = objCliente.fnBuscaLoteNFSE(xmlEntrada).<RETORNO>.<DADOS>.<ListaNFSE>.<NFSE>.<IndentificacaoRPS>.<Numero>.Select(Function(e) e.Value)
            Assert.Equal({"41", "42"}, lstRps)
        End Using
    End Sub

End Class
