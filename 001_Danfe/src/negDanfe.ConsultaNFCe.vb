' Looks up an NFC-e's authorization with the tax authority (SEFAZ) and rebuilds its processed XML.
' The stored protocol is used if there is one; otherwise a consultation request is sent. The
' answer's cStat picks one of four paths: authorized, cancelled, not found, or any other code.
' When the note is authorized, cancelled or already has a protocol, fnEnviaEmissao supplies the
' NFe element. That element is wrapped with a protNFe into an nfeProc, which is saved with the
' note's fields, and the document status is then updated or the document cancelled. The caller
' receives a RETORNO document carrying SITUACAO, MENSAGEM and, on success, the nfeProc.
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao
Imports sa_log_Documento

Partial Public Class negDanfe

#Region " Métodos Gerais "

    ''' <summary>
    ''' Returns a RETORNO document rather than a flag: SITUACAO "00" means authorized or a stored
    ''' protocol, "15" cancelled, "11" not found at SEFAZ, "99" offline, failed emission or missing
    ''' document, and any other value is the SEFAZ cStat itself. The note's fields, its XML row and
    ''' the document status are changed as side effects.
    ''' </summary>
    Public Function fnConsultaProtocoloNCFe(p_objDocumento As basDocumentoExtendido) As XDocument
        Dim docRetorno As XDocument
        Dim docRetorno1 As XDocument
        Dim docEnvio As XDocument
        Dim Status As Integer
        Dim Cria As Boolean
        Dim DataNfe As String
        Dim HoraNfe As String
        Dim xml As XDocument
        Dim xmlEvento As XDocument
        Dim Obj As basDocumentoExtendido
        Dim objXmlNFE As basXmlNFE

        Try
            ' SITUACAO starts empty, and the final ElseIf relies on that to spot a consultation
            ' that produced no usable answer.
            Dim docModelo As XElement = _
            <RETORNO>
                <DADOS>
                    <XMLNFE></XMLNFE>
                </DADOS>
                <SITUACAO></SITUACAO>
                <MENSAGEM></MENSAGEM>
            </RETORNO>

            docRetorno = New XDocument(docModelo)

            'Parcela Xml
            Dim N1 As String = ""
            ' N1 ends up as the protocol number (nProt) and N2 as the digest value (digVal)
            ' written into the protNFe built further down.
            Dim N2 As String = ""

            Dim CodRet As String = ""
            Dim TxtRet As String = ""
            DataNfe = ""
            HoraNfe = ""
            Dim chavle_Acesso_Consulta As String = ""
            Dim Empresa As sa_cad_Empresa.basEmpresa
            ' The company record supplies the UF used for the state code and the web service, and
            ' Cgc used in the access key.
            Empresa = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario).fnConsulta(Config.Empresa)
            Dim oNegDoc As New sa_log_Documento.negDocumento(Config.Empresa,
                                                             Config.Usuario)
            Obj = p_objDocumento
            If Not Obj Is Nothing Then

                ' Nomenop is refreshed from the operation nature before the object is handed to
                ' fnEnviaEmissao.
                Obj.Nomenop = fnVerificaCFOP(Obj.Natoper)

                If Obj.NotaFiscalEletronica.Numnfe.Trim = "" Then

                    ' When no access key is stored yet, one is computed from the state code, issue
                    ' date, company Cgc, model "65", series, number, the literal 1 and Seq.
                    Obj.NotaFiscalEletronica.Numnfe = Me.fnCalculaDigitoChaveNFE(fnCodigoUF(Empresa.Uf),
                                                                                 Obj.Dtemdoc,
                                                                                 Empresa.Cgc,
                                                                                 "65",
                                                                                 Obj.Serienf,
                                                                                 Obj.Numnf,
                                                                                 1,
                                                                                 Obj.Seq)

                End If

                ' The key is kept aside because Numnfe is set back to it after fnEnviaEmissao, so
                ' the saved note and the XML row both carry the key that was consulted.
                chavle_Acesso_Consulta = Obj.NotaFiscalEletronica.Numnfe.Trim
                ' An empty Numprook means no protocol has been recorded, so SEFAZ must be asked.
                ' Otherwise the values already saved on the note are reused and no request is
                ' sent.
                If Obj.NotaFiscalEletronica.Numprook.Trim = "" Then


                    ' When fnVerificaServico reports the service as unavailable, nothing is
                    ' consulted and the result is 99 "Serviço offline.".
                    If fnVerificaServico(Empresa) Then

                        ' Consultation request. It always uses normal emission, no contingency and
                        ' layout 4.00. INTEGRADO is VERDADEIRO only when IN_ElroroIntegrado is
                        ' "SIM".
                        Dim ConsultaNota As XElement = _
                        <ENTRADA>
                            <DADOS>
                                <REG>
                                    <NFE>
                                        <CHNFE><%= Obj.NotaFiscalEletronica.Numnfe %></CHNFE>
                                        <TPAMBIENTE><%= CInt(Config.IN_TipoAmbienteNFe) %></TPAMBIENTE>
                                    </NFE>
                                </REG>
                            </DADOS>
                            <AUXILIAR>
                                <REG>
                                    <CODUF><%= fnCodigoUF(Empresa.Uf) %></CODUF>
                                    <OPERADOR><%= Config.Usuario %></OPERADOR>
                                    <TPAMBIENTE><%= CInt(Config.IN_TipoAmbienteNFe) %></TPAMBIENTE>
                                    <TPEMIS>1</TPEMIS>
                                    <WEBSERVICE><%= Empresa.Uf %></WEBSERVICE>
                                    <CONTINGENCIA>NAO</CONTINGENCIA>
                                    <VERSAO>4.00</VERSAO>
                                    <INTEGRADO><%= IIf(Config.IN_ElroroIntegrado = "SIM", "VERDADEIRO", "FALSO") %></INTEGRADO>
                                </REG>
                            </AUXILIAR>
                        </ENTRADA>

                        Dim objNFE As NFE.NegNFE

                        xml = New XDocument(ConsultaNota)

                        objNFE = New NFE.NegNFE(Config.Empresa, Config.Usuario, True)

                        ' The NFE layer returns its own RETORNO. Its SITUACAO tells whether the
                        ' call itself worked, and the SEFAZ answer sits under RETORNOSEFAZ.
                        docRetorno1 = objNFE.fnExecutarNfe(xml, NFE.NegGeral.enm_MetodoNfe.NfeConsultaProtocolo)

                        ' When the call did not return "00", no branch below runs: Cria stays
                        ' False, SITUACAO stays empty, and the method ends with 99 "Documento não
                        ' encontrado.".
                        If docRetorno1.Elements("RETORNO").Elements("SITUACAO").Value = "00" Then

                            ' First throws if RETORNOSEFAZ is absent, and a missing element makes
                            ' .Value throw a NullReferenceException. Either exception reaches the
                            ' caller through the rethrow at the end.
                            CodRet = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}cStat").Value
                            TxtRet = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}xMotivo").Value
                            Cria = False

                            ' dhRecbto has its "T" replaced by a space so CDate can parse it. It
                            ' is then split into a yyyyMMdd date string and an HH:mm:ss time
                            ' string, the same shapes as the stored Datanfe and Horanfe.
                            If CodRet.Trim = "100" Or CodRet.Trim = "150" Then
                                'numero do protocolo 
                                ' ProtNFe . InfProt[cStat = 100 OU cStat = 150]//nProt OU
                                ' infCanc [ cStat = 101 OU cStat = 155]//nProt
                                DataNfe = CDate(docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}dhRecbto").Value.Replace("T", " ")).ToString("yyyyMMdd")

                                HoraNfe = CDate(docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}dhRecbto").Value.Replace("T", " ")).ToString("HH:mm:ss")

                                N1 = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value.Trim
                                N2 = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}digVal").Value.Trim

                                ' Status 12 is what later moves the document to status "4" and its
                                ' accessories to "1".
                                Status = 12

                                docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = "00"
                                docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = TxtRet

                                Cria = True

                            ElseIf CodRet.Trim = "218" Or _
                                   CodRet.Trim = "101" Or _
                                   CodRet.Trim = "135" Or _
                                   CodRet.Trim = "136" Or _
                                   CodRet.Trim = "128" Then

                                '218 Nota Fiscal já está cancelada na base de dados da SEFAZ
                                'NOTA CANCELADA

                                DataNfe = Now.ToString("yyyyMMdd")
                                ' For this group of codes the current clock time stands in for the
                                ' receipt time, unless the event data for a "101" overrides it
                                ' below.
                                HoraNfe = Now.ToString("HH:mm:ss")

                                ' Kept as the protocol number whenever no event nProt can be read,
                                ' so the nfeProc always has a non-empty nProt.
                                N1 = "9999999999"
                                N2 = ""
                                ' Any status other than 12 sends the document to cancellation, or
                                ' to status "2" when the document is already "2".
                                Status = 15

                                If CodRet.Trim = "101" Then
                                    'NOTA CANCELADA
                                    Try
                                        ' Each of these Try blocks swallows a missing element on
                                        ' its own, so any field not found keeps the fallback value
                                        ' set just above.
                                        N1 = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}infEvento").Element("{http://www.portalfiscal.inf.br/nfe}detEvento").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value.Trim
                                    Catch ex As Exception

                                    End Try

                                    Try
                                        TxtRet = docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}infEvento").Element("{http://www.portalfiscal.inf.br/nfe}detEvento").Element("{http://www.portalfiscal.inf.br/nfe}xJust").Value.Trim
                                    Catch ex As Exception

                                    End Try

                                    Try
                                        DataNfe = CDate(docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}infEvento").Element("{http://www.portalfiscal.inf.br/nfe}dhEvento").Value.Replace("T", " ")).ToString("yyyyMMdd")
                                        HoraNfe = CDate(docRetorno1.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}infEvento").Element("{http://www.portalfiscal.inf.br/nfe}dhEvento").Value.Replace("T", " ")).ToString("HH:mm:ss")

                                    Catch ex As Exception

                                    End Try

                                End If

                                ' SITUACAO "15" is returned even though the nfeProc is still built
                                ' and saved for the cancelled note.
                                docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = "15"
                                docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = TxtRet

                                Cria = True

                            ElseIf CodRet.Trim = "217" Then

                                'NOTA NÃO ENCONTRADA BASE DE DADOS

                                'Caso o status seja 2 mantém o documento, caso contrário cancela o documento 
                                docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = "11"

                                ' Only a document whose Status is "2" survives a "not found"
                                ' answer; any other document is cancelled right away. Cria stays
                                ' False, so nothing is saved.
                                If Obj.Status <> "2" Then
                                    ' IIf picks "produção" when IN_TipoAmbienteNFe is 1 and
                                    ' "Homologação" for any other value.
                                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = "NFC-e não encontrada na base de dados da Sefaz no ambiente de " & IIf(Config.IN_TipoAmbienteNFe = 1, "produção", "Homologação") & " o documento será cancelado."
                                    Call oNegDoc.fnCancelarDoc(Obj.Seq)
                                Else
                                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = "NFC-e não encontrada na base de dados da Sefaz no ambiente de " & IIf(Config.IN_TipoAmbienteNFe = 1, "produção", "Homologação")
                                End If


                            Else

                                ' The raw cStat becomes SITUACAO, so the caller sees the SEFAZ
                                ' code itself, for example "204". Nothing is saved, but a document
                                ' not in status "2" is cancelled.
                                docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = CodRet

                                'NOTA COM ERRO E DEVE SER EXCLUIDA
                                'CASO SEJA O STATUS2 DEVE SER LIBERADO O DOCUMENTO PARA EMISSÃO
                                'DAS DEMAIS NOTAS DEVE SER EFETUADO O CANCELAMENTO DA NOTAS PARA LIBERAR A REAEMISSÃO.
                                If Obj.Status <> "2" Then
                                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = TxtRet & " o documento será cancelado."
                                    Call oNegDoc.fnCancelarDoc(Obj.Seq)
                                Else
                                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = TxtRet
                                End If

                            End If

                        End If

                    Else

                        ' The integer 99 is stored as the text "99" in the element's value.
                        docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = 99
                        docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Serviço offline."
                    End If

                Else
                    ' Stored-protocol path: every value comes from the note already saved,
                    ' including Sttrnfe. A stored status of 12 therefore leads back to status "4",
                    ' and any other stored status to cancellation or "2".
                    CodRet = Obj.NotaFiscalEletronica.Sttrok
                    TxtRet = Obj.NotaFiscalEletronica.Msgerro
                    DataNfe = Obj.NotaFiscalEletronica.Datanfe
                    HoraNfe = Obj.NotaFiscalEletronica.Horanfe
                    N1 = Obj.NotaFiscalEletronica.Numprook
                    N2 = Obj.NotaFiscalEletronica.Codverif

                    Status = Obj.NotaFiscalEletronica.Sttrnfe

                    docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = "00"
                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = TxtRet
                    Cria = True
                End If

                ' Cria is True only for the authorized group, the cancelled group and the
                ' stored-protocol path. Only these rebuild and persist the XML.
                If Cria Then

                    ' Nothing after this call is persisted unless the RETORNO it returns reports
                    ' SITUACAO "00".
                    docEnvio = fnEnviaEmissao(Obj, Empresa)

                    Obj.NotaFiscalEletronica.Numnfe = chavle_Acesso_Consulta

                    If docEnvio.Elements("RETORNO").Elements("SITUACAO").Value = "00" Then

                        ' Builds the protNFe from the collected values: DataNfe and HoraNfe are
                        ' turned back into a timestamp with a fixed "-03:00" offset, and a fixed
                        ' application version text is used.
                        Dim x2 As XDocument = New XDocument(
                                <protNFe xmlns="http://www.portalfiscal.inf.br/nfe" versao="4.00">
                                    <infProt>
                                        <tpAmb><%= Config.IN_TipoAmbienteNFe %></tpAmb>
                                        <verAplic>SVRS201703011348</verAplic>
                                        <chNFe><%= chavle_Acesso_Consulta %></chNFe>
                                        <dhRecbto><%= fnConverterData(DataNfe).ToString("yyyy-MM-dd") & "T" & fnFormatarHora(HoraNfe) & "-03:00" %></dhRecbto>
                                        <nProt><%= N1 %></nProt>
                                        <digVal><%= N2 %></digVal>
                                        <cStat><%= CodRet %></cStat>
                                        <xMotivo><%= TxtRet %></xMotivo>
                                    </infProt>
                                </protNFe>)


                        ' The NFe element is taken out of the enviNFe that fnEnviaEmissao placed
                        ' in XMLNFE, and the protNFe is appended after it. The nfeProc therefore
                        ' holds the NFe first and then the protocol.
                        Dim x As XElement =
                            <nfeProc xmlns="http://www.portalfiscal.inf.br/nfe" versao="4.00">
                                <%= docEnvio.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}enviNFe").Element("{http://www.portalfiscal.inf.br/nfe}NFe") %>
                            </nfeProc>


                        xmlEvento = New XDocument(x)
                        xmlEvento.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Add(x2.Elements)

                        ' The note is updated with the final protocol, status, digest, cStat and
                        ' message before it is persisted, so a later call takes the
                        ' stored-protocol path.
                        Obj.NotaFiscalEletronica.Numprook = N1
                        Obj.NotaFiscalEletronica.Sttrnfe = Status
                        Obj.NotaFiscalEletronica.Codverif = N2
                        Obj.NotaFiscalEletronica.Sttrok = CodRet
                        Obj.NotaFiscalEletronica.Msgerro = TxtRet

                        oNegDoc.NegNotaEletronicaFiscal.sbPersistir(Obj.NotaFiscalEletronica)

                        ' The XML row records the nfeProc for this key together with the
                        ' document's identifiers. Numped and Status are fixed at 0, and the row is
                        ' stamped with the current date and time and user.
                        objXmlNFE = New sa_log_Documento.basXmlNFE() With {
                                        .Empresa = Config.Empresa,
                                        .Chvnfe = Obj.NotaFiscalEletronica.Numnfe,
                                        .Numped = 0,
                                        .Seq = Obj.Seq,
                                        .Numnf = Obj.Numnf,
                                        .Serienf = Obj.Serienf,
                                        .Xmlnfe = xmlEvento,
                                        .Status = 0,
                                        .Tpmov = Obj.Tpmov,
                                        .Tipofc = Obj.Tipofc,
                                        .Codfc = Obj.Codfc,
                                        .Datainclusao = fnConverterData(Now),
                                        .Horainclusao = fnConverterHora(Now),
                                        .Usuario = Config.Usuario
                                    }

                        oNegDoc.NegXmlNFE.sbPersistir(objXmlNFE)

                        ' Status comes from the branch taken above, or from the stored Sttrnfe.
                        ' Only the value 12 counts as authorized here.
                        If Status = 12 Then

                            oNegDoc.sbAtualizarStatus(Config.Empresa, Obj.Seq, "4")
                            oNegDoc.sbAtualizarStatusAcessorios(Config.Empresa, Obj.Seq, 0, "1")
                        Else

                            ' A document whose Status is already "2" is kept and reset to "2" with
                            ' accessories "2"; any other document is cancelled.
                            If Obj.Status <> "2" Then
                                Call oNegDoc.fnCancelarDoc(Obj.Seq)
                            Else
                                oNegDoc.sbAtualizarStatus(Config.Empresa, Obj.Seq, "2")
                                oNegDoc.sbAtualizarStatusAcessorios(Config.Empresa, Obj.Seq, 0, "2")
                            End If

                        End If

                        ' The nfeProc is copied into the result's XMLNFE so the caller receives
                        ' the processed XML together with SITUACAO.
                        docRetorno.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Add(xmlEvento.Elements)

                    Else
                        ' A failed emission overrides whatever SITUACAO the consultation set, and
                        ' it passes on the message from fnEnviaEmissao.
                        docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = 99
                        docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = docEnvio.Elements("RETORNO").Elements("MENSAGEM").Value
                    End If

                ElseIf docRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "" Then
                    ' This is reached when nothing was written to SITUACAO. The main case is the
                    ' NFE layer itself not returning "00".
                    docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = 99
                    docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não encontrado."
                End If

            Else
                ' A Nothing argument is reported as a missing document instead of raising an
                ' exception.
                docRetorno.Elements("RETORNO").Elements("SITUACAO").First.Value = 99
                docRetorno.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não encontrado."
            End If

            Return docRetorno
        Catch ex As Exception
            ' Any exception reaches the caller with its original stack trace, and no RETORNO is
            ' returned in that case.
            Throw

        End Try

    End Function

#End Region
End Class
