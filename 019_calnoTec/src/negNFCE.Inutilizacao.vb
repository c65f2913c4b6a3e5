' Handles NFC-e number voiding (inutilização), the SEFAZ service status check and the SOAP client
' that both can use. fnInutilizarNumeracao and fnVerificaServico each build an ENTRADA XML with a
' DADOS part and an AUXILIAR part. Configuracao.Config.IN_UtilizaWebServiceNFCE decides where it
' goes: to the remote NFCE service through a client from fnConetarWebService, or to an in-process
' NFE.NegNFE. Both backends answer with a RETORNO document, where SITUACAO "00" means the call
' itself went through and only then is the SEFAZ cStat inside RETORNOSEFAZ read. A successful
' voiding updates and persists the document's electronic-invoice record and the first matching
' NFC-e record, then archives the sent and returned XML on disk, while fnAtualizaTBDOCNFE builds
' and persists a whole new electronic-invoice record for a document.
Imports System.IO
Imports System.Math
Imports BancoDados.TabelasGenericas
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes

Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels

Partial Public Class negNFCE

#Region "Inutilização de numeração NFC-e"

    ''' <summary>
    ''' Inutiliza uma numeração de NFC-e
    ''' </summary>
    ''' <param name="p_lngSeq">Sequencia do documento</param>
    ''' <param name="p_strNumeracao">Numeracao</param>
    ''' <param name="p_strSerieNFCE">Serie da NF-e</param>
    ''' <returns>True caso seja inutilizada</returns>
    ''' <remarks></remarks>
    Public Function fnInutilizarNumeracao(ByVal p_lngSeq As Long, ByVal p_strNumeracao As String, ByVal p_strSerieNFCE As String) As Boolean

        ' Any exception, whether from the lookups, the service call, the XML navigation or the
        ' file writes, reaches the caller through the Catch; the only failures logged are the two
        ' refusal paths below, where a RETORNO was parsed.
        Try

            ' Stays False unless SEFAZ answers cStat 102 and the persistence and file saves that
            ' follow finish without throwing.
            Dim blnRet As Boolean = False

            'produção
            Dim Documento As sa_log_Documento.basDocumentoExtendido = New sa_log_Documento.negDocumento(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsultaDocumentoCompleto(Configuracao.Config.Empresa, CInt(p_lngSeq))

            Dim l_xmlServico As XDocument
            Dim l_xmlRetorno As XDocument

            Dim cstat As String
            Dim xmotivo As String

            Dim dataRecebimento As DateTime

            ' Only the first NFC-e record tied to the document is ever updated below; an empty
            ' list just skips those updates.
            Dim lista As New List(Of basNFCE)
            Dim negNFCE As negNFCE = New negNFCE(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' The lookup uses Documento.Seq, not p_lngSeq, so the document query above must return
            ' an object for this line to run.
            lista = negNFCE.fnConsultaPorDocumento(Configuracao.Config.Empresa, Documento.Seq)

            ' NFINICIAL and NFFINAL carry the same number, so each call voids a range of exactly
            ' one number. ANO is the two-digit current year from the local clock, MODELO is the
            ' trimmed Nfemiss of the document, TPAMBIENTE is the configured environment enum cast
            ' to its integer and the justification text is fixed. The AUXILIAR part carries the UF
            ' code, operator, version 4.00, emission type 1 and no contingency for whichever
            ' backend handles the request.
            l_xmlServico = New XDocument(
                <ENTRADA>
                        <DADOS>
                            <REG>
                                <NFE>
                                    <NFINICIAL><%= p_strNumeracao %></NFINICIAL>
                                    <NFFINAL><%= p_strNumeracao %></NFFINAL>
                                    <CNPJ><%= objEmpresa.Cgc %></CNPJ>
                                    <CODUF><%= fnCodigoUF(objEmpresa.Uf) %></CODUF>
                                    <MODELO><%= Documento.TipoMovimento.Nfemiss.Trim() %></MODELO>
                                    <SERIE><%= p_strSerieNFCE %></SERIE>
                                    <ANO><%= Now.ToString("yy") %></ANO>
                                    <JUSTIFICATIVA>Erro de sistema</JUSTIFICATIVA>
                                    <TPAMBIENTE><%= CInt(Configuracao.Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                </NFE>
                            </REG>
                        </DADOS>
                        <AUXILIAR>
                            <REG>
                                <CODUF><%= fnCodigoUF(objEmpresa.Uf) %></CODUF>
                                <OPERADOR><%= Configuracao.Config.Usuario %></OPERADOR>
                                <TPAMBIENTE><%= CInt(Configuracao.Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                <TPEMIS>1</TPEMIS>
                                <WEBSERVICE><%= objEmpresa.Uf %></WEBSERVICE>
                                <INTEGRADO>NAO</INTEGRADO>
                                <VERSAO>4.00</VERSAO>
                                <CONTINGENCIA>NAO</CONTINGENCIA>
                            </REG>
                        </AUXILIAR>
                    </ENTRADA>)

            ' Both backends must answer with the same RETORNO layout, because the code below reads
            ' the reply the same way whichever path produced it.
            If Configuracao.Config.IN_UtilizaWebServiceNFCE = True Then

                ' Task.Run followed by GetAwaiter.GetResult blocks this thread until the SOAP call
                ' returns, and a failure inside the call surfaces as its own exception rather than
                ' an AggregateException. fnConetarWebService builds a new client just for this
                ' call, and the string it returns is parsed as XML, so a reply that is not
                ' well-formed XML throws here.
                l_xmlRetorno = XDocument.Parse(Task.Run(Function() fnConetarWebService.fnInutilizarNumeracao(l_xmlServico.ToString)).GetAwaiter.GetResult)

            Else

                ' Model "65" passes True to the NegNFE constructor and every other model passes
                ' False; the same trimmed Nfemiss value was sent as MODELO above.
                Dim l_negNfe As NFE.NegNFE

                'verificando o tipo de documento para instanciar a classe
                If Documento.TipoMovimento.Nfemiss.Trim() = "65" Then
                    l_negNfe = New NFE.NegNFE(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True)
                Else
                    l_negNfe = New NFE.NegNFE(Configuracao.Config.Empresa, Configuracao.Config.Usuario, False)
                End If

                'chamando método para inutilizar
                l_xmlRetorno = l_negNfe.fnExecutarNfe(l_xmlServico, NFE.NegGeral.enm_MetodoNfe.NfeInutilizacao)

            End If

            'verificando o retorno do xml
            If l_xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then

                ' SITUACAO "00" only says the request reached SEFAZ and came back; the actual
                ' verdict is cStat under retInutNFe/infInut in the portal fiscal namespace of the
                ' first RETORNOSEFAZ element. If any element along this chain is missing, Element
                ' returns Nothing and the next call throws NullReferenceException.
                cstat = l_xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retInutNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infInut", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/nfe")).Value
                xmotivo = l_xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retInutNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infInut", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("xMotivo", "http://www.portalfiscal.inf.br/nfe")).Value

                'verificando o conteudo do XML
                If cstat = "102" Then

                    ' On cStat 102 the record gets the SEFAZ protocol, the cStat and status value
                    ' 16, then the receipt date and time.
                    If Not Documento Is Nothing Then

                        ' nProt is the protocol number SEFAZ returned for this voiding; it is
                        ' stored in Nprocaninu, and the cStat goes into Sttrcaninu.
                        Documento.NotaFiscalEletronica.Nprocaninu = l_xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retInutNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infInut", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("nProt", "http://www.portalfiscal.inf.br/nfe")).Value
                        Documento.NotaFiscalEletronica.Sttrcaninu = CInt(cstat)
                        Documento.NotaFiscalEletronica.Sttrnfe = 16

                        ' dhRecbto is the SEFAZ receipt timestamp; CDate parses it with the
                        ' current culture rules and throws if it cannot, and the value is then
                        ' split into the separate date and hour strings the record keeps.
                        dataRecebimento = CDate(l_xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retInutNFe", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("infInut", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("dhRecbto", "http://www.portalfiscal.inf.br/nfe")).Value)

                        Documento.NotaFiscalEletronica.Datanfe = fnConverterData(dataRecebimento)
                        Documento.NotaFiscalEletronica.Horanfe = fnConverterHora(dataRecebimento)

                        'persistindo o retorno do WS
                        Dim negNotaFiscalEletronicaDocumento As New sa_log_Documento.negNotaFiscalEletronicaDocumento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                        ' Persists the loaded record with only the fields set above changed, so
                        ' every other field keeps the value read from storage, unlike
                        ' fnAtualizaTBDOCNFE, which rebuilds the whole record.
                        negNotaFiscalEletronicaDocumento.sbPersistir(Documento.NotaFiscalEletronica)

                        ' The first NFC-e record of the document is marked Cancelado with the
                        ' SEFAZ code and reason; any further records are left as they were.
                        If lista.Count > 0 Then

                            lista.First.Status = enm_StatusNFCE.Cancelado
                            lista.First.Mensagem = String.Concat("Código : ", cstat, "Mensagem : ", xmotivo)
                            negNFCE.fnPersistir(lista.First)

                        End If

                    End If

                    ' XMLENVIO holds the request as sent, and its child elements become the
                    ' content of a standalone document for the archive. An XDocument accepts only
                    ' one root element, so a second child element under XMLENVIO makes this
                    ' constructor throw InvalidOperationException.
                    Dim l_XmlNFE As New System.Xml.Linq.XDocument(
                                    l_xmlRetorno.<RETORNO>.<XMLENVIO>.Elements)

                    ' The folder sits at the root of the drive the program starts from, such as
                    ' "C:\" plus the subfolder. CreateDirectory also creates the parent folder
                    ' when it is missing.
                    If Not System.IO.Directory.Exists(String.Concat(System.IO.Path.GetPathRoot(System.Windows.Forms.Application.StartupPath), "Elroro\Nfe")) Then
                        System.IO.Directory.CreateDirectory(String.Concat(System.IO.Path.GetPathRoot(System.Windows.Forms.Application.StartupPath), "Elroro\Nfe"))
                    End If

                    ' The file name joins prefix, operator, a yyyyMMdd_HHmmss timestamp, sequence,
                    ' number and series with no separators. For operator OP1, sequence 15, number
                    ' 120 and series 1 the name ends in 151201.xml, the same ending as sequence
                    ' 151, number 20, series 1. A second run with the same inputs in the same
                    ' second overwrites the earlier file.
                    l_XmlNFE.Save(String.Concat(Path.GetPathRoot(System.Windows.Forms.Application.StartupPath), "Elroro\Nfe\xmlinutilizacao_", Configuracao.Config.Usuario, DateTime.Now.ToString("yyyyMMdd_HHmmss"), CStr(p_lngSeq), p_strNumeracao, p_strSerieNFCE, ".xml"))
                    ' DateTime.Now is read again here, so the return file can carry a timestamp
                    ' one second later than the request file saved just before it; its prefix also
                    ' has no underscore.
                    l_xmlRetorno.Save(String.Concat(Path.GetPathRoot(System.Windows.Forms.Application.StartupPath), "Elroro\Nfe\xmlretorno", Configuracao.Config.Usuario, DateTime.Now.ToString("yyyyMMdd_HHmmss"), CStr(p_lngSeq), p_strNumeracao, p_strSerieNFCE, ".xml"))


                    'definindo a mensagem de retorno
                    blnRet = True

                Else

                    ' Any cStat other than 102 means SEFAZ refused the voiding: the code and
                    ' reason go into the first NFC-e record's message with its status untouched,
                    ' and into the log.
                    blnRet = False

                    If lista.Count > 0 Then
                        lista.First.Mensagem = String.Concat("Erro na inutilização: " + p_strNumeracao + " serie: " + p_strSerieNFCE + " Código : " + cstat + " - " + xmotivo)
                        negNFCE.fnPersistir(lista.First)
                    End If

                    'Grava Log
                    NegLog.sbGravaLog(Configuracao.Config.Usuario,
                                      String.Concat("Erro na inutilização: " + p_strNumeracao + " serie: " + p_strSerieNFCE),
                                      String.Concat(cstat, " - ", xmotivo),
                                      "NFCE", "fnInutilizarNumeracao", True)

                End If

            Else

                ' With SITUACAO other than "00" there is no SEFAZ answer to read, so the log gets
                ' the reply's own SITUACAO and MENSAGEM in place of cStat and xMotivo, and the
                ' NFC-e message names only the number and series.
                blnRet = False

                If lista.Count > 0 Then
                    lista.First.Mensagem = String.Concat("Erro na inutilização: " + p_strNumeracao + " serie: " + p_strSerieNFCE)
                    negNFCE.fnPersistir(lista.First)
                End If

                'Grava Log
                NegLog.sbGravaLog(Configuracao.Config.Usuario,
                                  String.Concat("Erro na inutilização: " + p_strNumeracao + " serie: " + p_strSerieNFCE),
                                  String.Concat(l_xmlRetorno.<RETORNO>.<SITUACAO>.Value, " - ", l_xmlRetorno.<RETORNO>.<MENSAGEM>.Value),
                                  "NFCE", "fnInutilizarNumeracao", True)

            End If

            ' Reaching this line means nothing threw; False covers both the SEFAZ refusal and the
            ' failed call.
            Return blnRet

        Catch ex As Exception

            Throw ex

        End Try

    End Function
#End Region

    '''<summary>
    ''' Método para atualizar o documento de entrada ou saída
    '''</summary>
    Private Function fnAtualizaTBDOCNFE(ByVal p_objDocumento As sa_log_Documento.basDocumentoExtendido, _
                                        ByVal strNumeroRecebimento As String, _
                                        ByVal p_strChaveNFE As String, _
                                        ByVal p_strStatusNFE As String, _
                                        ByVal p_intStatusSefaz As Integer, _
                                        ByVal p_strDataNota As String, _
                                        ByVal p_strHoraNota As String, _
                                        ByVal p_strProtocoloOK As String, _
                                        ByVal p_intCodErro As Integer, _
                                        ByVal p_strMensagem As String) As sa_log_Documento.basNotaFiscalEletronicaDocumento

        ' Builds a whole new electronic-invoice record from the document and the given SEFAZ
        ' results, persists it and returns that same object. The two branches differ only in
        ' Codverif, which is copied from the loaded record when one exists and left empty
        ' otherwise. Both write p_intStatusSefaz into Sttrrec and Sttrok and reset the voiding
        ' protocol, emission type, cancellation numbers, RPS and e-mail fields to 0 or empty, so a
        ' voiding stored earlier on the record is overwritten. CInt(p_strStatusNFE) throws for
        ' non-numeric text, and unlike the public methods, failures here are logged before being
        ' rethrown.
        Try

            Dim objNotaFiscalEletronica As sa_log_Documento.basNotaFiscalEletronicaDocumento = Nothing
            Dim negNotaFiscalEletronicaDocumento As New sa_log_Documento.negNotaFiscalEletronicaDocumento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            If Not p_objDocumento.NotaFiscalEletronica Is Nothing Then

                'criando instancia da entidade
                objNotaFiscalEletronica = New sa_log_Documento.basNotaFiscalEletronicaDocumento() With {.Empresa = p_objDocumento.Empresa, _
                                                                            .Seq = p_objDocumento.Seq, _
                                                                            .Tpmov = p_objDocumento.Tpmov, _
                                                                            .Serienf = p_objDocumento.Serienf, _
                                                                            .Numnf = p_objDocumento.Numnf, _
                                                                            .Dtemdoc = p_objDocumento.Dtemdoc, _
                                                                            .Sttrnfe = CInt(p_strStatusNFE), _
                                                                            .Numnfe = p_strChaveNFE, _
                                                                            .Datanfe = p_strDataNota, _
                                                                            .Horanfe = p_strHoraNota, _
                                                                            .Codverif = p_objDocumento.NotaFiscalEletronica.Codverif, _
                                                                            .Idlote = CStr(p_objDocumento.NumCupom), _
                                                                            .Sttrrec = p_intStatusSefaz, _
                                                                            .Numrec = strNumeroRecebimento, _
                                                                            .Sttrok = p_intStatusSefaz, _
                                                                            .Numprook = p_strProtocoloOK, _
                                                                            .Sttrerro = p_intCodErro, _
                                                                            .Msgerro = p_strMensagem, _
                                                                            .Sttrcaninu = 0, _
                                                                            .Nprocaninu = "", _
                                                                            .Tipoemiss = 0, _
                                                                            .Numnfscan = "", _
                                                                            .Numnfnormal = "", _
                                                                            .Numrps = "", _
                                                                            .Emailenv = "", _
                                                                            .Dataemail = "", _
                                                                            .Horaemail = ""}
            Else

                'criando instancia da entidade
                objNotaFiscalEletronica = New sa_log_Documento.basNotaFiscalEletronicaDocumento() With {.Empresa = p_objDocumento.Empresa, _
                                                                            .Seq = p_objDocumento.Seq, _
                                                                            .Tpmov = p_objDocumento.Tpmov, _
                                                                            .Serienf = p_objDocumento.Serienf, _
                                                                            .Numnf = p_objDocumento.Numnf, _
                                                                            .Dtemdoc = p_objDocumento.Dtemdoc, _
                                                                            .Sttrnfe = CInt(p_strStatusNFE), _
                                                                            .Numnfe = p_strChaveNFE, _
                                                                            .Datanfe = p_strDataNota, _
                                                                            .Horanfe = p_strHoraNota, _
                                                                            .Codverif = "", _
                                                                            .Idlote = CStr(p_objDocumento.NumCupom), _
                                                                            .Sttrrec = p_intStatusSefaz, _
                                                                            .Numrec = strNumeroRecebimento, _
                                                                            .Sttrok = p_intStatusSefaz, _
                                                                            .Numprook = p_strProtocoloOK, _
                                                                            .Sttrerro = p_intCodErro, _
                                                                            .Msgerro = p_strMensagem, _
                                                                            .Sttrcaninu = 0, _
                                                                            .Nprocaninu = "", _
                                                                            .Tipoemiss = 0, _
                                                                            .Numnfscan = "", _
                                                                            .Numnfnormal = "", _
                                                                            .Numrps = "", _
                                                                            .Emailenv = "", _
                                                                            .Dataemail = "", _
                                                                            .Horaemail = ""}

            End If

            'persistindo os dados
            Call negNotaFiscalEletronicaDocumento.sbPersistir(objNotaFiscalEletronica)

            ' The caller gets the same instance that was just persisted, so it can use the stored
            ' values without reloading them.
            Return objNotaFiscalEletronica

        Catch ex As Exception
            'gravando log
            NegLog.sbGravaLog(Configuracao.Config.Usuario, "fnAtualizaTBDOCNFE", ex)
            'repassado o erro para o usuário
            Throw ex
        End Try

    End Function

    'verifica se o servidor da SEFAZ está respondendo
    Public Function fnVerificaServico() As Boolean

        ' The status request carries only the UF code and environment. Over the web service,
        ' SITUACAO "00" alone counts as available; through the local NFE.NegNFE the first
        ' RETORNOSEFAZ must also hold cStat 107 under retConsStatServ.
        Try

            ' Stays False when either check fails, so the caller cannot tell a failed call from a
            ' SEFAZ reply other than the expected one.
            Dim blnRet As Boolean = False

            Dim l_xmlServico As XDocument
            Dim l_xmlRetorno As XDocument

            l_xmlServico = New XDocument(
                <ENTRADA>
                        <DADOS>
                            <REG>
                                <NFE>
                                    <CODUF><%= fnCodigoUF(objEmpresa.Uf) %></CODUF>
                                    <TPAMBIENTE><%= CInt(Configuracao.Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                </NFE>
                            </REG>
                        </DADOS>
                        <AUXILIAR>
                            <REG>
                                <CODUF><%= fnCodigoUF(objEmpresa.Uf) %></CODUF>
                                <OPERADOR><%= Configuracao.Config.Usuario %></OPERADOR>
                                <TPAMBIENTE><%= CInt(Configuracao.Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                <WEBSERVICE><%= objEmpresa.Uf %></WEBSERVICE>
                                <TPEMIS>1</TPEMIS>
                                <VERSAO>4.00</VERSAO>
                                <CONTINGENCIA>NAO</CONTINGENCIA>
                            </REG>
                        </AUXILIAR>
                    </ENTRADA>)

            If Configuracao.Config.IN_UtilizaWebServiceNFCE = True Then

                ' Same blocking pattern as the voiding request: a new client, a wait for the
                ' string reply, then parsing it as XML.
                l_xmlRetorno = XDocument.Parse(Task.Run(Function() fnConetarWebService.fnStatusServico(l_xmlServico.ToString)).GetAwaiter.GetResult)

                If l_xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then

                    blnRet = True

                End If

            Else

                ' No document is loaded here, so NegNFE is always built with True rather than from
                ' a document model.
                l_xmlRetorno = New NFE.NegNFE(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True).fnExecutarNfe(l_xmlServico, NFE.NegGeral.enm_MetodoNfe.NfeStatusServico)

                'verificando o retorno do xml
                If l_xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then

                    ' A missing retConsStatServ or cStat element throws NullReferenceException
                    ' instead of yielding False.
                    If l_xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Element(XName.Get("retConsStatServ", "http://www.portalfiscal.inf.br/nfe")).Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/nfe")).Value = "107" Then

                        blnRet = True

                    End If

                End If

            End If

            ' fnAtivarLock runs whether the service answered or not, but is skipped when any step
            ' above threw.
            Call Configuracao.Config.fnAtivarLock()

            Return blnRet

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function fnConetarWebService() As NFCEService.NFCEServiceSoapClient

        Try

            ' A new client is built on every call from the configured address; a malformed address
            ' makes the EndpointAddress constructor throw UriFormatException. The client is
            ' returned unopened, and this method does not close it afterwards.
            Dim EndpointAddress As New EndpointAddress(Configuracao.Config.IN_EnderecoWebserviceNFCE)
            Dim bind As New BasicHttpBinding()

            bind.Name = "NFCEService"
            ' Security mode None sets up no transport or message security in this binding, so the
            ' address must use the http scheme; an https address is rejected when the client is
            ' built.
            bind.Security.Mode = BasicHttpSecurityMode.None

            Return New NFCEService.NFCEServiceSoapClient(bind, EndpointAddress)

        Catch ex As Exception

            Throw ex

        End Try

    End Function
End Class
