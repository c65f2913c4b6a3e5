' Sends service invoices (NFS-e) to a remote SOAP web service and reads back their results,
' converting between the program's own ENTRADA/RETORNO XML layout and the tbnfd/nfd layout the
' service expects. The constructor stores the user and the SHA-1/Base64 hash of the password and
' builds one client for the WsEntrada endpoint and one for the WsSaida endpoint. fnEnviar builds
' one nfd per RPS, signs and saves each, then signs and sends the whole batch through the
' WsEntrada client and turns the reply into a receipt or an error list. fnBuscaLoteNFSE later
' sends that receipt through the WsSaida client and maps the notes or errors it gets back.
' fnRetornaErro turns the numeric error codes from the send reply into text.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Holds credentials and both service clients for its lifetime, so one instance can send a batch
''' and later query it with the same user and hashed password.
''' </summary>
Public Class NegNFSE_ViaIssNet
    ''' <summary>
    ''' Sent unchanged as the user CPF field in both fnEnviar and fnBuscaLoteNFSE.
    ''' </summary>
    Private strUsuario As String

    ''' <summary>
    ''' Holds the hashed password, never the plain one; both methods put this value straight into
    ''' the request's hash field.
    ''' </summary>
    Private strSenha As String

    Private strCodMunicipio As String

    ''' <summary>
    ''' Client for the WsSaida endpoint; only fnBuscaLoteNFSE uses it, to fetch the notes for a
    ''' receipt.
    ''' </summary>
    Private objWsSaidaSoap As IssNetWebServiceSaida.WsSaidaSoap

    ''' <summary>
    ''' Client for the WsEntrada endpoint; only fnEnviar uses it, to deliver the signed batch.
    ''' </summary>
    Private objWsEntradaSoap As IssNetWebServiceEntrada.WsEntradaSoap

    ''' <summary>
    ''' The endpoint addresses and bindings are created before the Try, so only the field setup and
    ''' client creation below sit inside it.
    ''' </summary>
    Sub New(ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_strCodigoMunicipio As String)
        Dim objEndPointSaida As New System.ServiceModel.EndpointAddress("https://www.issnetonline.com.br/webservice/wssaida.asmx")
        Dim objBasicBindingSaida As New System.ServiceModel.BasicHttpBinding
        Dim objEndPointEntrada As New System.ServiceModel.EndpointAddress("https://www.issnetonline.com.br/webservice/wsentrada.asmx")
        Dim objBasicBindingEntrada As New System.ServiceModel.BasicHttpBinding

        Try
            strUsuario = p_strUsuario
            ' The password is hashed once here, and every request built later reuses the stored
            ' hash instead of hashing again.
            strSenha = Globais.fnHashSHA1base64(p_strSenha)
            strCodMunicipio = p_strCodigoMunicipio

            objBasicBindingSaida.Name = "WsSaidaSoap"
            ' Raises the reader limit on string content to 5242880 characters (5 × 1024 × 1024),
            ' so large XML strings in replies can be read under this limit.
            objBasicBindingSaida.ReaderQuotas.MaxStringContentLength = 5242880
            ' Transport mode requires the https endpoint given above; the binding would refuse a
            ' plain http address.
            objBasicBindingSaida.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
            ' Each call to the service runs on a pool thread (Task.Run): under Mono the request resumes on the caller's
            ' synchronization context, and on a screen's thread, which waits for the reply, it would stay stuck until the timeout.
            objWsSaidaSoap = New IssNetWebServiceSaida.WsSaidaSoapClient(objBasicBindingSaida, objEndPointSaida)

            objBasicBindingEntrada.Name = "WsEntradaSoap"
            objBasicBindingEntrada.ReaderQuotas.MaxStringContentLength = 5242880
            objBasicBindingEntrada.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport
            ' The entry client gets its own binding, with the same reader quota and transport
            ' security as the exit client.
            objWsEntradaSoap = New IssNetWebServiceEntrada.WsEntradaSoapClient(objBasicBindingEntrada, objEndPointEntrada)

        Catch ex As Exception
            ' Any failure while building the clients reaches the caller, so a constructed instance
            ' always has both clients set.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds, signs and saves the invoice XML for each RPS, sends them all as one signed batch,
    ''' then maps the reply. The reply is either a receipt with the RPS list or a ListaErro. Errors
    ''' thrown outside the reply handling are rethrown to the caller.
    ''' </summary>
    Public Function fnEnviar(ByVal p_xmlEntrada As XDocument) As XDocument
        Dim xmlDados As XDocument = Nothing
        Dim xmlDocNfes As XDocument
        Dim objSend As IssNetWebServiceEntrada.NfdEntradaRequest
        Dim objNfdRetorno As IssNetWebServiceEntrada.NfdEntradaResponse
        Dim intCodigoMunicipio As Integer
        Dim strErro As String = ""

        Try
            ' The full input document is logged before any parsing, so a failure in the reads
            ' below still leaves the input on record.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Inicio do envio de NFSE Via Iss.net", "XML ENTRADA: " & p_xmlEntrada.ToString(), "NFE", "NegNFSEViaIssNet.fnEnviar")

            ' The batch number is read only to be echoed back in a successful RETORNO; a missing
            ' NumeroLote makes Value Nothing, and ToString on it throws, which is rethrown to the
            ' caller.
            Dim intNumeroLote As Long = CLng(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("NumeroLote").Value.ToString.Trim)
            ' Collects the Seq and Numero of every RPS as it is processed, and is copied into the
            ' reply only on the receipt path.
            Dim xmlLista As New XDocument(<ListaNumRPS></ListaNumRPS>)

            ' The flag is trimmed and upper-cased before comparing, so " sim " also selects 999;
            ' any other value, including an empty one, selects 15.
            If p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("Homologacao").Value.ToString.ToUpper.Trim = "SIM" Then
                intCodigoMunicipio = 999
            Else
                intCodigoMunicipio = 15
            End If

            ' Every nfd in the batch gets this same issuer registration, read once from
            ' PrestadorServico.
            Dim strInscricaoPrestador As String = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("PrestadorServico").Elements("IdentificacaoPrestador").Elements("InscricaoMunicipal").Value.ToString.Trim

            'Montagem do XML
            objSend = New IssNetWebServiceEntrada.NfdEntradaRequest
            objSend.Body = New IssNetWebServiceEntrada.NfdEntradaRequestBody
            objSend.Body.CpfUsuario = strUsuario
            objSend.Body.HashSenha = strSenha
            ' The same code goes into the request body and, below, into each nfd's codigocidade.
            objSend.Body.CodigoMunicipio = intCodigoMunicipio

            Dim strCpfCnpj As String
            Dim dblPIS As Double
            Dim dblCOFINS As Double
            Dim dblCSLL As Double
            Dim dblIR As Double
            Dim dblINSS As Double
            Dim strImpostoRetido As String

            ' Every RPS's nfd is gathered into this one tbnfd, signed and sent once after the loop.
            ' With no RPS element the loop is skipped and an empty tbnfd goes out.
            Dim xmlLoteNfd As New XDocument(<tbnfd></tbnfd>)
            ' Index-based loop: each access below re-walks the path down to RPS(i), and the same i
            ' is used for ListaNumRPS, the nfd, the saved file name and the batch, so all of them
            ' stay in RPS order.
            For i As Integer = 0 To p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS").Count - 1
                'Begin RPS
                Dim xmlItem0 As XElement = xmlLista.Elements("ListaNumRPS").First
                ' Seq and Numero are trimmed strings; this entry is added before any numeric
                ' conversion, so an RPS whose Numero later fails CInt still leaves its entry here
                ' before the error is rethrown.
                xmlItem0.Add(<RPS><Seq><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("IdentificacaoRps").Elements("Seq").Value.Trim() %></Seq>
                                 <NumeroRPS><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("IdentificacaoRps").Elements("Numero").Value.Trim() %></NumeroRPS></RPS>)
                Dim intCodigoSerieDocumento As Integer
                ' Chooses the series code with the same test as the municipality code: "SIM" gives
                ' 7, anything else 10.
                If p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("Homologacao").Value.ToString.ToUpper.Trim = "SIM" Then
                    intCodigoSerieDocumento = 7
                Else
                    intCodigoSerieDocumento = 10
                End If

                ' Value on the axis is Nothing when no Cpf element exists, so a taker with only a
                ' Cnpj falls to the Else; a present but empty Cpf still wins over the Cnpj.
                If p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("IdentificacaoTomador").Elements("CpfCnpj").Elements("Cpf").Value IsNot Nothing Then
                    strCpfCnpj = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("IdentificacaoTomador").Elements("CpfCnpj").Elements("Cpf").Value.Trim
                Else
                    strCpfCnpj = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("IdentificacaoTomador").Elements("CpfCnpj").Elements("Cnpj").Value.Trim
                End If

                ' Each tax value goes through fnToDbl before being written, so the text written
                ' below comes from the Double, not from the input text.
                dblPIS = Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("ValorPis").Value.ToString())
                dblCOFINS = Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("ValorCofins").Value.ToString())
                dblCSLL = Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("ValorCsll").Value.ToString())
                dblIR = Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("ValorIr").Value.ToString())
                dblINSS = Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("ValorInss").Value.ToString())

                ' A fresh document per RPS, with a UTF-8 declaration, holding a single nfd under
                ' its own tbnfd root.
                xmlDocNfes = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))

                ' The tax amounts are written with comma decimals by replacing "." after
                ' Double.ToString, e.g. 12.5 becomes "12,5"; under a culture that already prints
                ' commas the Replace changes nothing. tbservico starts empty and is filled by the
                ' item loop.
                xmlDocNfes.Add(<tbnfd>
                                   <nfd>
                                       <numeronfd><%= CInt(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("IdentificacaoRps").Elements("Numero").Value.ToString.Trim()) %></numeronfd>
                                       <codseriedocumento><%= intCodigoSerieDocumento %></codseriedocumento>
                                       <codnaturezaoperacao>1</codnaturezaoperacao>
                                       <codigocidade><%= intCodigoMunicipio %></codigocidade>
                                       <inscricaomunicipalemissor><%= strInscricaoPrestador %></inscricaomunicipalemissor>
                                       <dataemissao><%= Globais.fnFormatarData(Now) %></dataemissao>
                                       <razaotomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("RazaoSocial").Value.ToString.Trim %></razaotomador>
                                       <nomefantasiatomador></nomefantasiatomador>
                                       <enderecotomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Endereco").Value.ToString.Trim %></enderecotomador>
                                       <numeroendereco><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Numero").Value.ToString.Trim %></numeroendereco>
                                       <cidadetomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Cidade").Value.ToString.Trim %></cidadetomador>
                                       <estadotomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Estado").Value.ToString.Trim %></estadotomador>
                                       <paistomador>Brasil</paistomador>
                                       <fonetomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Contato").Elements("Telefone").Value.ToString.Trim %></fonetomador>
                                       <faxtomador/>
                                       <ceptomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Cep").Value.ToString.Trim %></ceptomador>
                                       <bairrotomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Endereco").Elements("Bairro").Value.ToString.Trim %></bairrotomador>
                                       <emailtomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("Contato").Elements("Email").Value.ToString.Trim %></emailtomador>
                                       <cpfcnpjtomador><%= Globais.fnRetiraMascara(strCpfCnpj) %></cpfcnpjtomador>
                                       <inscricaoestadualtomador/>
                                       <inscricaomunicipaltomador><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("TomadorServico").Elements("IdentificacaoTomador").Elements("InscricaoMunicipal").Value.ToString.Trim %></inscricaomunicipaltomador>
                                       <tbfatura/>
                                       <tbservico></tbservico>
                                       <razaotransportadora/>
                                       <cpfcnpjtransportadora/>
                                       <enderecotransportadora/>
                                       <tipofrete>0</tipofrete>
                                       <quantidade>0</quantidade>
                                       <especie/>
                                       <pesoliquido>0</pesoliquido>
                                       <pesobruto>0</pesobruto>
                                       <pis><%= dblPIS.ToString.Replace(".", ",") %></pis>
                                       <cofins><%= dblCOFINS.ToString.Replace(".", ",") %></cofins>
                                       <csll><%= dblCSLL.ToString.Replace(".", ",") %></csll>
                                       <irrf><%= dblIR.ToString.Replace(".", ",") %></irrf>
                                       <inss><%= dblINSS.ToString.Replace(".", ",") %></inss>
                                       <descdeducoesconstrucao/>
                                       <totaldeducoesconstrucao/>
                                       <tributadonomunicipio>true</tributadonomunicipio>
                                       <numerort/>
                                       <codigoseriert/>
                                       <dataemissaort/>
                                   </nfd>
                               </tbnfd>)

                ' The XDocument copy constructor gives a separate tree, so the service items are
                ' added to this copy while xmlDocNfes keeps its empty tbservico.
                Dim xmlDocNfesFinal As XDocument = New XDocument(xmlDocNfes)

                ' One servico element per input Item; an RPS with no items leaves tbservico empty.
                For j As Integer = 0 To p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item").Count - 1

                    ' The retained-ISS flag belongs to the RPS, not the item, so every servico of
                    ' the same RPS gets the same impostoretido value.
                    strImpostoRetido = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("Valores").Elements("IssRetido").Value.ToString

                    ' Quantity, unit value and rate pass through fnToDbl and the same "." to ","
                    ' replace as the taxes; impostoretido is "True" only when IssRetido trims to
                    ' "1", e.g. " 1" gives True, "2" or empty gives False.
                    Dim xmlItem As XElement = <servico>
                                                  <quantidade><%= Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item")(j).Elements("Qtd").Value.ToString()).ToString.Replace(".", ",") %></quantidade>
                                                  <descricao><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item")(j).Elements("Discriminacao").Value.ToString() %></descricao>
                                                  <codatividade><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item")(j).Elements("ItemListaServico").Value.ToString() %></codatividade>
                                                  <valorunitario><%= Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item")(j).Elements("ValorUnit").Value.ToString()).ToString.Replace(".", ",") %></valorunitario>
                                                  <aliquota><%= Globais.fnToDbl(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("Servico").Elements("ListaItens").Elements("Item")(j).Elements("Aliquota").Value.ToString()).ToString.Replace(".", ",") %></aliquota>
                                                  <impostoretido><%= IIf(strImpostoRetido.Trim = "1", "True", "False") %></impostoretido>
                                              </servico>

                    ' Wrapping in an XDocument and adding its Elements puts the servico element
                    ' itself, not its children, under tbservico; it must happen before the signing
                    ' below, since the signed text is what gets saved and sent.
                    Dim xmlTemp As New XDocument(xmlItem)
                    xmlDocNfesFinal.Elements("tbnfd").Elements("nfd").Elements("tbservico").First.Add(xmlTemp.Elements)
                Next

                'assinatura XML
                Dim xmlAssinado As XDocument = XDocument.Parse(New NegAssinar().fnAssinarXML(xmlDocNfesFinal.ToString(), "tbnfd"))
                ' The parsed signed text replaces the built document, so the saved copy and the nfd
                ' added to the batch are the signed ones. Changing the document after this point
                ' breaks the signature.
                xmlDocNfesFinal = xmlAssinado

                'inserir a nota no lote de envio
                xmlLoteNfd.Root.Add(xmlDocNfesFinal.Root.Elements("nfd"))

                ' The save runs after the nfd is already in the batch, so a failed save cannot
                ' drop a note from the send.
                Try
                    ' The folder sits under the root of the drive the program runs from, e.g. a
                    ' program started from a folder on C: saves under C:\; it is created on first
                    ' use.
                    If Not System.IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe") Then
                        System.IO.Directory.CreateDirectory(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe")
                    End If

                    ' Name is NFSE_IssNET_, then the RPS number as an integer, then the current
                    ' date and time from the global converters, so two sends of the same RPS at
                    ' different times write separate files.
                    xmlDocNfesFinal.Save(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe\" & "NFSE_IssNET_" & CInt(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("ListaRPS").Elements("RPS")(i).Elements("IdentificacaoRps").Elements("Numero").Value.ToString.Trim()) & "_" & Globais.fnConverterData(Now) & "_" & Globais.fnConverterHora(Now) & ".xml")
                Catch ex As Exception
                    ' A failed save is only logged with the error flag, and the loop moves on to
                    ' the next RPS.
                    sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ao gravar o xml de envio.", ex.Message, "NFE", "NegNFSEViaIssNet.fnEnviar", True)
                End Try

            Next

            'inserir o lote assinado no objeto
            objSend.Body.Nfd = XDocument.Parse(New NegAssinar().fnAssinarXML(xmlLoteNfd.ToString(), "tbnfd")).ToString()

            'Efetiuar o envio
            objNfdRetorno = Task.Run(Function() objWsEntradaSoap.NfdEntrada(objSend)).GetAwaiter.GetResult

            ' The raw reply text is logged before any parsing, so a reply that is not XML is still
            ' kept in the log.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno de dados do envio de NFSE Via Iss.Net", objNfdRetorno.Body.NfdEntradaResult, "NFE", "NegNFSEViaIssNet.fnEnviar")

            ' Two nested handlers: the inner one turns any failure while reading the reply into an
            ' error built from the raw reply, and the outer one covers failures in building that
            ' error itself.
            Try
                Try
                    ' A reply that is not well-formed XML throws here and goes to the inner Catch,
                    ' which returns the reply text as error 99.
                    Dim xmlNfdRespostas As XDocument = XDocument.Parse(objNfdRetorno.Body.NfdEntradaResult)

                    ' Value on an empty axis is Nothing, so this branch is taken when the reply's
                    ' root is not tbnfd, i.e. the nfd/recibo receipt form; a tbnfd root means the
                    ' reply is a list of nfderro.
                    If xmlNfdRespostas.Elements("tbnfd").Value Is Nothing Then
                        'Monta Retorno
                        xmlDados = New XDocument(<RETORNO>
                                                     <DADOS>
                                                         <NumeroLote><%= intNumeroLote %></NumeroLote>
                                                         <CodVerificacao><%= xmlNfdRespostas.Elements("nfd").Elements("recibo").Elements("codrecibo").Value.ToString.Trim() %></CodVerificacao>
                                                         <DataRecebimento><%= xmlNfdRespostas.Elements("nfd").Elements("recibo").Elements("datahora").Value.ToString.Trim().Replace(" ", "T") %></DataRecebimento>
                                                     </DADOS>
                                                     <STATUS>00</STATUS>
                                                     <MENSAGEM></MENSAGEM>
                                                 </RETORNO>)
                        ' Appends the ListaNumRPS element built in the loop, so a successful reply
                        ' carries the receipt code, the receipt time with its space turned into
                        ' "T", and every Seq/NumeroRPS pair sent.
                        xmlDados.Elements("RETORNO").Elements("DADOS").First.Add(xmlLista.Elements)
                    Else

                        ' STATUS stays 00 here as on the receipt path, so callers tell errors
                        ' apart by the ListaErro element, not by STATUS.
                        xmlDados = New XDocument(<RETORNO>
                                                     <DADOS>
                                                         <ListaErro></ListaErro>
                                                     </DADOS>
                                                     <STATUS>00</STATUS>
                                                     <MENSAGEM></MENSAGEM>
                                                 </RETORNO>)

                        ' One Erro per nfderro, read from its codigoerro and numeronfd attributes;
                        ' e.g. codigoerro 5 on note 123 gives the message "Nota: 123 - Nota já
                        ' declarada".
                        For i As Integer = 0 To CInt(xmlNfdRespostas.Elements("tbnfd").Elements("nfderro").Count) - 1
                            Dim xmlItem0 As XElement = xmlDados.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").First
                            ' CInt on codigoerro throws for non-numeric text, and a missing
                            ' attribute throws on Value; either one goes to the inner Catch, so
                            ' the whole list is replaced by a single error 99.
                            xmlItem0.Add(<Erro>
                                             <Codigo><%= xmlNfdRespostas.Elements("tbnfd").Elements("nfderro")(i).Attribute("codigoerro").Value().ToString %></Codigo>
                                             <Mensagem><%= "Nota: " & xmlNfdRespostas.Elements("tbnfd").Elements("nfderro")(i).Attribute("numeronfd").Value().ToString.ToUpper & " - " & Me.fnRetornaErro(CInt(xmlNfdRespostas.Elements("tbnfd").Elements("nfderro")(i).Attribute("codigoerro").Value().ToString)) %></Mensagem>
                                         </Erro>)
                        Next
                    End If

                Catch ex As Exception

                    ' Error 99 carries the raw reply text as its message, so the caller still sees
                    ' what the service answered when it could not be mapped.
                    xmlDados = New XDocument(<RETORNO>
                                                 <DADOS>
                                                     <ListaErro>
                                                         <Erro>
                                                             <Codigo>99</Codigo>
                                                             <Mensagem><%= objNfdRetorno.Body.NfdEntradaResult %></Mensagem>
                                                         </Erro>
                                                     </ListaErro>
                                                 </DADOS>
                                                 <STATUS>00</STATUS>
                                                 <MENSAGEM></MENSAGEM>
                                             </RETORNO>)
                End Try

            Catch ex As Exception

                ' Same single-error layout as the inner Catch, but its message comes from strErro
                ' instead of from the reply.
                xmlDados = New XDocument(<RETORNO>
                                              <DADOS>
                                                  <ListaErro>
                                                      <Erro>
                                                          <Codigo>99</Codigo>
                                                          <Mensagem><%= strErro %></Mensagem>
                                                      </Erro>
                                                  </ListaErro>
                                              </DADOS>
                                              <STATUS>00</STATUS>
                                              <MENSAGEM></MENSAGEM>
                                          </RETORNO>)

            End Try

            ' Every path through the reply handling sets xmlDados, so the logged output and return
            ' value are always a RETORNO document once the send itself has succeeded.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Fim do envio de NFSE Via Iss.net", "XML SAIDA: " & xmlDados.ToString(), "NFE", "NegNFSEViaIssNet.fnEnviar")

            Return xmlDados

        Catch ex As Exception
            ' Failures before or during the send, such as bad input values, signing or the web
            ' service call itself, reach the caller as exceptions instead of a RETORNO.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Asks the WsSaida service for the notes issued under a receipt and returns either ListaNFSE,
    ''' ListaErro or NadaProcessado inside RETORNO, all with STATUS 00.
    ''' </summary>
    Public Function fnBuscaLoteNFSE(p_xmlEntrada As XDocument) As XDocument
        Dim xmlDados As XDocument = Nothing
        Dim intCodigoMunicipio As Integer
        Dim objNfdNotas As IssNetWebServiceSaida.NfdSaidaResponse
        Dim xmlNfdRespostas As XDocument
        Dim objSend As IssNetWebServiceSaida.NfdSaidaRequest

        Try
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Inicio da busca de NFSE Via Iss.net V14", "XML ENTRADA: " & p_xmlEntrada.ToString(), "NFE", "NegNFSEViaIssNet.fnBuscaLoteNFSE")

            objSend = New IssNetWebServiceSaida.NfdSaidaRequest
            objSend.Body = New IssNetWebServiceSaida.NfdSaidaRequestBody

            ' Same rule as in fnEnviar: "SIM" in any case, after trimming, gives 999 and anything
            ' else 15, so a query must use the same flag as the send it refers to.
            If p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("Homologacao").Value.ToString.ToUpper.Trim = "SIM" Then
                intCodigoMunicipio = 999
            Else
                intCodigoMunicipio = 15
            End If

            ' DataNFE goes through fnFormatarData and HoraNFE is appended after one space, giving
            ' the date, a space, then the time as typed.
            Dim strDataHoraNFE As String = Globais.fnFormatarData(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("DataNFE").Value.ToString.ToUpper.Trim())
            strDataHoraNFE = strDataHoraNFE.Trim & " " & p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("HoraNFE").Value.ToString.ToUpper.Trim()

            ' codrecibo, datahora and numeronotas come from NumRec, the combined date and time,
            ' and QtdNotas; CInt on QtdNotas throws for non-numeric text, which is rethrown to the
            ' caller.
            Dim xmlDoc As XDocument = New XDocument(New XDeclaration("1.0", "ISO-8859-1", Nothing))
            xmlDoc.Add(<nfd>
                           <recibo>
                               <codrecibo><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("NumRec").Value.ToString.ToUpper.Trim() %></codrecibo>
                               <datahora><%= strDataHoraNFE %></datahora>
                               <numeronotas><%= CInt(p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("QtdNotas").Value.ToString.ToUpper.Trim()) %></numeronotas>
                               <codmunicipio><%= intCodigoMunicipio %></codmunicipio>
                           </recibo>
                       </nfd>)

            ' The copy is what gets serialized into the request, so the recibo is sent as XML text
            ' rather than as a nested object.
            Dim xmlTemp As New XDocument(xmlDoc)

            objSend.Body.inscricaoMunicipal = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("PrestadorServico").Elements("IdentificacaoPrestador").Elements("InscricaoMunicipal").Value.ToString.ToUpper.Trim()
            objSend.Body.hashSenha = strSenha
            objSend.Body.cpfUsuario = strUsuario
            objSend.Body.recibo = xmlTemp.ToString

            'Efetiuar o envio
            objNfdNotas = Task.Run(Function() objWsSaidaSoap.NfdSaida(objSend)).GetAwaiter.GetResult
            ' Unlike fnEnviar, a reply that is not XML is not caught here and reaches the caller
            ' as an exception.
            xmlNfdRespostas = XDocument.Parse(objNfdNotas.Body.NfdSaidaResult)

            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno da busca de NFSE Via Iss.net", "XML RETORNO: " & xmlNfdRespostas.ToString(), "NFE", "NegNFSEViaIssNet.fnBuscaLoteNFSE")

            Dim xmlNotasRetorno As XDocument
            Dim strNumeroNota As String

            ' Branches in order: any nfdok means success, else any nfderro means errors, else the
            ' receipt is reported as not processed; a reply holding both kinds is mapped only as
            ' success.
            If xmlNfdRespostas.Elements("tbnfd").Elements("nfdok").Value IsNot Nothing Then      ' Sucesso
                xmlDados = New XDocument(<RETORNO>
                                             <DADOS>
                                                 <ListaNFSE></ListaNFSE>
                                             </DADOS>
                                             <STATUS>00</STATUS>
                                             <MENSAGEM></MENSAGEM>
                                         </RETORNO>)

                ' Each nfdok is copied into its own document, so it can be saved and read as a
                ' standalone file rooted at nfdok.
                For i As Integer = 0 To CInt(xmlNfdRespostas.Elements("tbnfd").Elements("nfdok").Count) - 1
                    xmlNotasRetorno = New XDocument(xmlNfdRespostas.Elements("tbnfd").Elements("nfdok")(i))

                    ' The note number comes from NewDataSet/NOTA_FISCAL/NumeroNota inside the
                    ' nfdok; if it is missing, Value is Nothing, ToString throws, and the caller
                    ' gets the exception.
                    strNumeroNota = xmlNotasRetorno.Elements("nfdok").Elements("NewDataSet").Elements("NOTA_FISCAL").Elements("NumeroNota").Value.ToString.Trim
                    Try
                        If Not System.IO.Directory.Exists(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe") Then
                            System.IO.Directory.CreateDirectory(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe")
                        End If

                        ' Files are named RETORNO_NFSE_IssNET_, then the note number, then the
                        ' current date and time; save failures are only logged, as in fnEnviar.
                        xmlNotasRetorno.Save(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\NFe\" & "RETORNO_NFSE_IssNET_" & strNumeroNota & "_" & Globais.fnConverterData(Now) & "_" & Globais.fnConverterHora(Now) & ".xml")
                    Catch ex As Exception
                        sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ao gravar o xml de retorno nfse.", ex.Message, "NFE", "NegNFSEViaIssNet.fnBuscaLoteNFSE", True)
                    End Try

                    ' Logs the whole reply once per note, tagged with that note's number.
                    sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Retorno de dados da Busca de NFSE Via Iss.Net", "Nota: " & strNumeroNota & " - " & xmlNfdRespostas.ToString(), "NFE", "NegNFSEViaIssNet.fnBuscaLoteNFSE")

                    Dim xmlItem0 As XElement = xmlDados.Elements("RETORNO").Elements("DADOS").Elements("ListaNFSE").First
                    ' Numero and CodVerificacao both carry NumeroNota; the RPS number is copied
                    ' untrimmed from NumeroRps and is empty when that element is absent.
                    xmlItem0.Add(<NFSE>
                                     <IndentificacaoNFSE>
                                         <Numero><%= strNumeroNota %></Numero>
                                         <CodVerificacao><%= strNumeroNota %></CodVerificacao>
                                     </IndentificacaoNFSE>
                                     <IndentificacaoRPS>
                                         <Numero><%= xmlNotasRetorno.Elements("nfdok").Elements("NewDataSet").Elements("NOTA_FISCAL").Elements("NumeroRps").Value %></Numero>
                                     </IndentificacaoRPS>
                                 </NFSE>)
                Next

            ElseIf xmlNfdRespostas.Elements("tbnfd").Elements("nfderro").Value IsNot Nothing Then

                'Monta Retorno
                xmlDados = New XDocument(<RETORNO>
                                             <DADOS>
                                                 <ListaErro></ListaErro>
                                             </DADOS>
                                             <STATUS>00</STATUS>
                                             <MENSAGEM></MENSAGEM>
                                         </RETORNO>)

                ' Each Erro takes its code from the codigoerro attribute as text and its message
                ' from the element's own trimmed text, not from fnRetornaErro.
                For i As Integer = 0 To CInt(xmlNfdRespostas.Elements("tbnfd").Elements("nfderro").Count) - 1
                    Dim xmlItem0 As XElement = xmlDados.Elements("RETORNO").Elements("DADOS").Elements("ListaErro").First
                    xmlItem0.Add(<Erro>
                                     <Codigo><%= xmlNfdRespostas.Elements("tbnfd").Elements("nfderro")(i).Attribute("codigoerro").Value %></Codigo>
                                     <Mensagem><%= xmlNfdRespostas.Elements("tbnfd").Elements("nfderro")(i).Value.Trim %></Mensagem>
                                 </Erro>)
                Next
            Else
                ' The receipt number is echoed upper-cased and trimmed, e.g. NumRec "ab12" gives
                ' "Lote não processado: AB12".
                xmlDados = New XDocument(<RETORNO>
                                             <DADOS>
                                                 <NadaProcessado><%= "Lote não processado: " %><%= p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("Chaves").Elements("NumRec").Value.ToString.ToUpper.Trim() %></NadaProcessado>
                                             </DADOS>
                                             <STATUS>00</STATUS>
                                             <MENSAGEM></MENSAGEM>
                                         </RETORNO>)
            End If

            ' Logged just before returning; an exception from any step above skips this log and
            ' goes to the Catch.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Fim da Busca de NFSE Via Iss.net", "XML SAIDA: " & xmlDados.ToString(), "NFE", "NegNFSEViaIssNet.fnBuscaLoteNFSE")

            Return xmlDados

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Codes 1 to 14 map to fixed Portuguese texts; any other value, including 0 or a negative one,
    ''' gives the code followed by " - Erro desconhecido.", e.g. 20 gives "20 - Erro desconhecido.".
    ''' </summary>
    Private Function fnRetornaErro(ByVal p_strCodigo As Integer) As String
        Dim strErro As String
        Try
            strErro = ""

            ' Only fnEnviar calls this, after converting the codigoerro attribute with CInt, so a
            ' non-numeric code fails there and never reaches this Select.
            Select Case p_strCodigo
                Case 1
                    strErro = "Contribuinte Inexistente"
                Case 2
                    strErro = "Contribuinte não pode emitir NFD"
                Case 3
                    strErro = "CPF ou CNPJ do tomador é inválido"
                Case 4
                    strErro = "Data da Emissão é inválida"
                Case 5
                    strErro = "Nota já declarada"
                Case 6
                    strErro = "Atividade não permite a alíquota informada"
                Case 7
                    strErro = "Atividade declarada mais de uma vez, com campo Imposto Retido divergente uma das outras"
                Case 8
                    strErro = "Atividade declarada mais de uma vez, com campo Alíquota divergente uma das outras"
                Case 9
                    strErro = "Série não encontrada"
                Case 10
                    strErro = "Série informada não é de Nota Digital"
                Case 11
                    strErro = "Inscrição Municipal do Tomador é inválida"
                Case 12
                    strErro = "Tomador não pôde ser cadastrado"
                Case 13
                    strErro = "RT já declarado"
                Case 14
                    strErro = "RT não existente"
                ' The Integer is joined into the string with &, so the code itself stays in the
                ' text for codes this table does not list.
                Case Else
                    strErro = p_strCodigo & " - Erro desconhecido."
            End Select

            Return strErro

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
