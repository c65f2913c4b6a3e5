' Runs the São Luís NFS-e client through a full cycle against a local ISS Digital server: send a
' one-RPS batch, query the note by the batch number the server returns, check the RPS sequence,
' then cancel the note using its number and verification code. fnEntrada builds a new input
' document on each call, so every step starts from the same RPS data and edits only what it needs.
' The steps must run in this order, because each one uses values returned by the one before.
Imports NFE

''' <summary>
''' The NFS-e of São Luís through its client (negNFSE_SaoLuis) against the ISS Digital stand-in, which the
''' city's host name reaches on this machine (the README's setup): a batch of one RPS sent, its note found by
''' the batch query, the RPS sequence and the cancellation.
''' </summary>
<Collection("NFE")>
Public Class NfseIssDigitalTests

    ''' <summary>
    ''' The parameter is unused; xUnit can only supply it from the NFE collection's fixture, so
    ''' taking it ties these tests to that shared setup.
    ''' </summary>
    Public Sub New(ByVal p_objAmbiente As AmbienteNFE)
    End Sub

    ''' <summary>One RPS of the company (CNPJ 11222333000181) as FrmNFSE's fnEnviar writes it.</summary>
    Friend Shared Function fnEntrada() As XDocument
        ' The same address serves both the provider and the taker, and its CodSIAFI 0921 is the
        ' value the later RPS sequence query passes.
        Dim xmlEndereco As XElement = <Endereco><Endereco>RUA GRANDE</Endereco><Numero>10</Numero><Complemento/><Bairro>CENTRO</Bairro><Cidade>SAO LUIS</Cidade>
                                          <CodCidade>2111300</CodCidade><CodSIAFI>0921</CodSIAFI><Estado>MA</Estado><Cep>65010000</Cep></Endereco>
        ' Amounts agree with each other: 2 items at 150.00 give ValorServicos 300.00, and 5% of
        ' 300.00 gives the item's ValorISS of 15.00.
        Return New XDocument(
            <ENTRADA><DADOS>
                <PrestadorServico><RazaoSocial>EMPRESA TESTE LTDA</RazaoSocial><IdentificacaoPrestador><Cnpj>11222333000181</Cnpj><InscricaoMunicipal>123456</InscricaoMunicipal></IdentificacaoPrestador>
                    <%= xmlEndereco %><Contato><Telefone>9833330000</Telefone><Email>a@b.com</Email></Contato></PrestadorServico>
                <NumeroLote>1</NumeroLote>
                <ListaRPS><RPS>
                    <IdentificacaoRps><Numero>41</Numero><Serie>1</Serie><Tipo>1</Tipo><Seq>901</Seq><DataRPS>20261214</DataRPS><Status>0</Status></IdentificacaoRps>
                    <TomadorServico><RazaoSocial>TOMADOR SAO LUIS LTDA</RazaoSocial><IdentificacaoTomador><CpfCnpj><Cnpj>11444777000161</Cnpj></CpfCnpj><InscricaoMunicipal/></IdentificacaoTomador>
                        <%= xmlEndereco %><Contato><Telefone>9833331111</Telefone><Email>c@d.com</Email></Contato></TomadorServico>
                    <Servico><Valores><ValorServicos>300.00</ValorServicos><IssRetido>2</IssRetido><ValorPis>0</ValorPis><ValorCofins>0</ValorCofins><ValorInss>0</ValorInss><ValorIr>0</ValorIr>
                        <ValorCsll>0</ValorCsll><AliquotaPis>0</AliquotaPis><AliquotaCofins>0</AliquotaCofins><AliquotaInss>0</AliquotaInss><AliquotaIr>0</AliquotaIr><AliquotaCsll>0</AliquotaCsll>
                        <Aliquota>5</Aliquota></Valores>
                        <ListaItens><Item><Qtd>2</Qtd><Discriminacao>SUPORTE TECNICO</Discriminacao><ValorUnit>150.00</ValorUnit><Aliquota>5</Aliquota><ValorISS>15.00</ValorISS><ItemListaServico>0105</ItemListaServico></Item></ListaItens>
                    </Servico>
                </RPS></ListaRPS>
                <Chaves><Homologacao>NAO</Homologacao><CodCNAE>620150100</CodCNAE><NumLote>1</NumLote><CodIBGE>2111300</CodIBGE></Chaves>
            </DADOS></ENTRADA>)
    End Function

    <Fact>
    Public Sub Lote_enviado_consultado_e_nota_cancelada()
        ' The server is disposed when the Using block ends, so every client call has to happen
        ' inside it.
        Using objCidade As New Nfse.ServidorIssDigital("https://*:443/WsNFe2/")
            Dim objCliente As New negNFSE_SaoLuis("2111300")
            Dim xmlEnvio As XElement = objCliente.fnEnviarLoteNFSE(fnEntrada(), False).Root
            ' A STATUS of "00" marks a successful send.
            Assert.Equal("00", xmlEnvio.Element("STATUS").Value)
            Dim strLote As String = xmlEnvio.Element("DADOS").Element("NumeroLote").Value
            ' The batch number comes from the server, and the check only requires that it is not
            ' "0".
            Assert.NotEqual("0", strLote)
            ' The reply links back to the sent RPS through its Seq, 901 in the input.
            Assert.Equal("901", xmlEnvio.Element("DADOS").Element("ListaNumRPS").Element("RPS").Element("Seq").Value)

            Dim xmlConsulta As XDocument = fnEntrada()
            ' The query reuses the whole input and replaces only Chaves/NumLote, which starts at
            ' 1, with the returned batch number.
            xmlConsulta.<ENTRADA>.<DADOS>.<Chaves>.<NumLote>.Value = strLote
            Dim xmlNota As XElement = objCliente.fnBuscaLoteNFSE(xmlConsulta).Root.Element("DADOS").Element("ListaNFSE").Element("NFSE")
            Assert.Equal("41", xmlNota.Element("IndentificacaoRPS").Element("Numero").Value)
            ' The expected 41 is the RPS Numero that was sent.
            Assert.Equal(41, objCliente.fnConsultaSequenciaRPS("0921", "11222333000181", "123456"))

            Dim xmlCancela As XDocument = fnEntrada()
            ' The cancel input is the original RPS input with a ListaNFSE appended to its single
            ' DADOS element, carrying the queried note's number and verification code.
            xmlCancela.<ENTRADA>.<DADOS>.First.Add(<ListaNFSE><NFSE><NumeroNFSE><%= xmlNota.Element("IndentificacaoNFSE").Element("Numero").Value %></NumeroNFSE>
                                                       <CodVerificacao><%= xmlNota.Element("IndentificacaoNFSE").Element("CodVerificacao").Value %></CodVerificacao>
                                                       <MotCancelamento>Servico nao prestado</MotCancelamento></NFSE></ListaNFSE>)
            Dim xmlCancelada As XElement = objCliente.fnCancelarNFSE(xmlCancela).Root
            ' Cancellation counts as successful when the same note number comes back and no
            ' ListaErro is present.
            Assert.Equal(xmlNota.Element("IndentificacaoNFSE").Element("Numero").Value, xmlCancelada.Element("DADOS").Element("ListaNFSE").Element("NFSE").Element("IndentificacaoNFSE").Element("Numero").Value)
            Assert.Null(xmlCancelada.Element("DADOS").Element("ListaErro"))
        End Using
    End Sub

End Class
