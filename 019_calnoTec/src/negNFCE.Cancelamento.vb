' Cancels NFC-e documents and prints receipts. fnCancelarNFCESefaz builds a cancellation-event XML
' from the stored document and sends it through the web service or through NFE.NegNFE. When the
' reply is accepted, it updates the fiscal record, the document, the financial entries and the
' NFCE status, in that order. It then reloads the till's change entry into the class-level
' objCaixa and dblTroco and can print the cancelled note. fnCancelarDocumento cancels locally
' without contacting SEFAZ. The print overloads that take a logo path load that file or the
' embedded Logotipo and dispose it after delegating.
Imports sa_log_AtendimentoCliente.negEncerrar
Imports sa_log_Documento
Imports BancoDados.TiposDados
Imports sa_glo_Componentes
Imports calnoTec.NFCEService
Imports sa_glo_FuncoesGlobais
Imports System.Xml.Linq
Imports sa_pdv_Recebimento
Imports Newtonsoft.Json
Imports Configuracao
Imports <xmlns:nfe="http://www.portalfiscal.inf.br/nfe">

Partial Public Class negNFCE

#Region "Declarações"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Pass-through to the repository. The bare Throw passes any repository error up unchanged,
    ''' with its original stack trace.
    ''' </summary>
    Friend Function fnBuscaCPFPedido(ByVal p_intNumped As Integer) As String
        Try
            Return objRepositorio.fnBuscaCPFPedido(p_intNumped)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Runs three steps in a fixed order: local document cancel, numbering inutilization, then
    ''' financial reversal. Returns True only when all three succeed. A failure in either of the
    ''' first two only clears the result, and the later steps still run. A financial failure is
    ''' caught by the outer handler, logged and turned into False, so callers get no exception from
    ''' here.
    ''' </summary>
    Public Function fnCancelarDocumento(ByVal p_intSeq As Integer, ByVal p_strNumNFCE As String, ByVal p_strSerieNFCE As String) As Boolean
        Dim objDocumento As basDocumentoExtendido
        Try
            ' Starting at True means each failing step only has to set False.
            fnCancelarDocumento = True
            Try
                objNegocioDocumento.fnCancelarDoc(p_intSeq)
            Catch ex As Exception
                fnCancelarDocumento = False
            End Try
            ' Runs even when the local cancel above failed.
            Try
                fnInutilizarNumeracao(p_intSeq, p_strNumNFCE, p_strSerieNFCE)
            Catch ex As Exception
                fnCancelarDocumento = False
            End Try
            Try
                Using objNegFinanceiro As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                    ' The document is read after the two earlier steps, so the financial reversal
                    ' gets the state they wrote.
                    objDocumento = objNegocioDocumento.fnConsultaDocumentoCompleto(Config.Empresa, p_intSeq)
                    objNegFinanceiro.sbCancelarFinanceiro(objDocumento)
                End Using
            Catch ex As Exception
                ' This wrapped exception does not leave the method. The outer Catch logs it with
                ' ex.ToString, which includes the inner error, and returns False.
                Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
            End Try
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "Erro no cancelamento de documento", ex.ToString, "NFCE", "fnCancelarDocumento", True, 0)
            fnCancelarDocumento = False
        End Try
    End Function

    ''' <summary>
    ''' p_strAuxImagem must not be Nothing, because Trim runs on it first. A blank path or a missing
    ''' file falls back to the embedded logo. The Finally disposes whichever image was used once the
    ''' Image overload returns, even if printing throws.
    ''' </summary>
    Public Sub sbImprimeComprovantes(ByVal p_objImpressoes As List(Of basNFCEImpressoes), ByVal p_intNumPDV As Integer, ByVal p_strAuxImagem As String, p_blnReimpressao As Boolean, p_objNFCE As basNFCEExtendida)
        Try
            Dim imgImagem As System.Drawing.Image
            If p_strAuxImagem.Trim <> "" AndAlso System.IO.File.Exists(p_strAuxImagem) Then
                imgImagem = New System.Drawing.Bitmap(p_strAuxImagem)
            Else
                imgImagem = My.Resources.Logotipo
            End If

            Try
                sbImprimeComprovantes(p_objImpressoes, p_intNumPDV, imgImagem, p_blnReimpressao, p_objNFCE)
            Finally
                imgImagem.Dispose()
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new negImpNFCE for each call and hands everything to it. The image is not disposed
    ''' here, so whoever created it still owns it.
    ''' </summary>
    Public Sub sbImprimeComprovantes(ByVal p_objImpressoes As List(Of basNFCEImpressoes), ByVal p_intNumPDV As Integer, ByVal p_imgAuxImagem As System.Drawing.Image, p_blnReimpressao As Boolean, p_objNFCE As basNFCEExtendida)
        Try
            Dim objNegImp As New negImpNFCE
            objNegImp.sbImprimeComprovantes(p_objImpressoes, p_intNumPDV, p_imgAuxImagem, p_blnReimpressao, p_objNFCE)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when SEFAZ accepts the cancellation and every local update succeeds.
    ''' Returns False, after logging, when the transport reply or the event status is not handled.
    ''' Throws when the service is offline, on event status 501, on malformed reply XML, and when
    ''' the financial reversal fails after the note and document are already saved as cancelled.
    ''' </summary>
    Public Function fnCancelarNFCESefaz(ByVal p_objNFCE As basNFCEExtendida, ByVal p_strMotivoCanc As String, ByVal p_imgLogotipo As System.Drawing.Image, ByVal p_blnImprimir As Boolean) As Boolean
        Try
            Dim blnRet As Boolean = False
            Dim objNegDoc As New negDocumento(Config.Empresa, Config.Usuario)
            ' The document is looked up by the NFCE's own Empresa and Seqdoc. Every request field
            ' below comes from it, apart from the CNPJ, user and environment.
            Dim objDoc As basDocumentoExtendido = objNegDoc.fnConsultaDocumentoCompleto(p_objNFCE.Empresa, p_objNFCE.Seqdoc)
            Dim objXML As XDocument
            Dim xmlRet As XDocument
            Dim objNFE As NFE.NegNFE
            Dim strStatus As String
            Dim strMotivo As String
            Dim dtDataCancelamento As Date
            Dim strDataCancelamento As String
            Dim objNegVend As New sa_cad_Vendedor.negVendedor(Config.Empresa, Config.Usuario)
            Dim objVend As New List(Of sa_cad_Vendedor.basVendedor)
            Dim strVendedor As String
            ' A blank or whitespace justification is replaced by default text. Nothing would throw
            ' at Trim.
            If p_strMotivoCanc.Trim = "" Then p_strMotivoCanc = "Cancelamento de NFCE"
            ' DADOS carries the event itself. The event type is fixed and the sequence is always
            ' 1, so a repeated request for the same note repeats the same event. AUXILIAR carries
            ' routing data: the UF code, the environment from Config.IN_AmbienteNFCE as an
            ' integer, and the document Seq reused as the lot id.
            objXML = New XDocument(
                        New XElement("ENTRADA",
                            New XElement("DADOS",
                                New XElement("REG",
                                    New XElement("NFE",
                                        New XElement("CHNFE", objDoc.NotaFiscalEletronica.Numnfe),
                                        New XElement("NPROTOCOLO", objDoc.NotaFiscalEletronica.Numprook),
                                        New XElement("ORGAO", fnCodigoUF(objDoc.Uf)),
                                        New XElement("CNPJ", objEmpresa.Cgc),
                                        New XElement("NUMNF", objDoc.Numnf),
                                        New XElement("NUMDOC", objDoc.Seq),
                                        New XElement("DATAEMISSAO", objDoc.Dtemdoc),
                                        New XElement("TPEVENTO", "110111"),
                                        New XElement("SEQEVENTO", "1"),
                                        New XElement("JUSTIFICATIVA", p_strMotivoCanc),
                                        New XElement("TPAMBIENTE", CType(Config.IN_AmbienteNFCE, Integer))))),
                            New XElement("AUXILIAR",
                                New XElement("REG",
                                    New XElement("CODUF", fnCodigoUF(objDoc.Uf)),
                                    New XElement("OPERADOR", Config.Usuario),
                                    New XElement("TPAMBIENTE", CType(Config.IN_AmbienteNFCE, Integer)),
                                    New XElement("TPEMIS", "1"),
                                    New XElement("WEBSERVICE", objDoc.Uf),
                                    New XElement("INTEGRADO", "Verdadeiro"),
                                    New XElement("IDLOTE", objDoc.Seq),
                                    New XElement("VERSAO", "1.00"),
                                    New XElement("CONTINGENCIA", "NAO")))))

            ' When fnVerificaServico is false, nothing is sent and the caller gets a "Serviço
            ' offline." exception.
            If fnVerificaServico() Then
                If Config.IN_UtilizaWebServiceNFCE Then
                    objWebService = fnConetarWebService()
                    ' GetAwaiter.GetResult blocks the calling thread until fnCancelar finishes. It
                    ' rethrows the task's own exception rather than an AggregateException.
                    xmlRet = XDocument.Parse(Task.Run(Function() objWebService.fnCancelar(objXML.ToString)).GetAwaiter.GetResult)
                Else
                    ' Only a trimmed Nfemiss of "65" passes True as the third NegNFE argument; any
                    ' other value passes False.
                    If objDoc.TipoMovimento.Nfemiss.Trim = "65" Then
                        objNFE = New NFE.NegNFE(Config.Empresa, Config.Usuario, True)
                    Else
                        objNFE = New NFE.NegNFE(Config.Empresa, Config.Usuario, False)
                    End If
                    xmlRet = objNFE.fnExecutarNfe(objXML, NFE.NegGeral.enm_MetodoNfe.Cancelamento)
                End If
                ' RETORNOSEFAZ is read only when SITUACAO is "00". Otherwise the MENSAGEM text is
                ' logged and False is returned.
                If xmlRet.<RETORNO>.<SITUACAO>.Value = "00" Then
                    ' These reads expect the nfe-namespaced retEnvEvento inside the first
                    ' RETORNOSEFAZ. If an element is absent, the chained Element calls raise
                    ' NullReferenceException, which reaches the caller.
                    strStatus = xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "cStat").Value
                    strMotivo = xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "xMotivo").Value

                    ' The status read above is only the outer one. When it is 128, the per-event
                    ' cStat and xMotivo from retEvento/infEvento replace it and decide the branch
                    ' below.
                    If strStatus = "128" Then
                        strStatus = xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "retEvento").Element(GetXmlNamespace(nfe) + "infEvento").Element(GetXmlNamespace(nfe) + "cStat").Value
                        strMotivo = xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "retEvento").Element(GetXmlNamespace(nfe) + "infEvento").Element(GetXmlNamespace(nfe) + "xMotivo").Value
                        If strStatus = "135" Then
                            ' On status 135, the event protocol nProt is kept as the cancellation
                            ' protocol, and the integer status and the Cancelada state are stored
                            ' with it.
                            objDoc.NotaFiscalEletronica.Nprocaninu = xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "retEvento").Element(GetXmlNamespace(nfe) + "infEvento").Element(GetXmlNamespace(nfe) + "nProt").Value
                            objDoc.NotaFiscalEletronica.Sttrcaninu = CType(strStatus, Integer)
                            objDoc.NotaFiscalEletronica.Sttrnfe = enm_RespostaSefaz.Cancelada
                            ' dhRegEvento is parsed with CDate under the current culture.
                            ' strDataCancelamento is rebuilt from the converted Datanfe/Horanfe,
                            ' so the printed time matches what is persisted.
                            dtDataCancelamento = CDate(xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Element(GetXmlNamespace(nfe) + "retEnvEvento").Element(GetXmlNamespace(nfe) + "retEvento").Element(GetXmlNamespace(nfe) + "infEvento").Element(GetXmlNamespace(nfe) + "dhRegEvento").Value)
                            objDoc.NotaFiscalEletronica.Datanfe = fnConverterData(dtDataCancelamento)
                            objDoc.NotaFiscalEletronica.Horanfe = fnConverterHora(dtDataCancelamento)
                            strDataCancelamento = fnFormatarData(objDoc.NotaFiscalEletronica.Datanfe) & " " & fnFormatarHora(objDoc.NotaFiscalEletronica.Horanfe)
                            ' Fixed text, whatever strMotivo says.
                            objDoc.NotaFiscalEletronica.Msgerro = "Código:101 Cancelamento de NF-e homologado"
                            ' Order matters: fiscal record, then document cancel, then financial
                            ' reversal. If the financial step throws, the first two are already
                            ' saved and p_objNFCE is not yet marked Cancelado.
                            Dim objNegNfeDoc As New negNotaFiscalEletronicaDocumento(Config.Empresa, Config.Usuario)
                            objNegNfeDoc.sbPersistir(objDoc.NotaFiscalEletronica)
                            objNegDoc.fnCancelarDoc(objDoc.Seq)
                            Try
                                Using objNegFinanceiro As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                                    objNegFinanceiro.sbCancelarFinanceiro(objDoc)
                                End Using
                            Catch ex As Exception
                                Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
                            End Try
                            ' The NFCE is marked and saved as cancelled only after the financial
                            ' reversal has succeeded.
                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                            fnPersistir(p_objNFCE)
                            ' Reloads this till's records for the NFCE's cash id and PDV and keeps
                            ' only the Troco entries, each copied through fnToXml. dblTroco takes
                            ' the first entry's value, or 0 when there is none.
                            objCaixa = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)
                            objCaixa = (From caixa In objCaixa
                                        Where caixa.Tipotransacao = enmTipoTransacao.Troco).Select(Function(caixa) New basCaixa(caixa.fnToXml())).ToList
                            If objCaixa.Count > 0 Then
                                dblTroco = objCaixa.First.Valortransacao
                            Else
                                dblTroco = 0
                            End If
                            ' The first matching seller's name goes to the receipt. An unknown
                            ' seller prints as an empty string.
                            objVend = objNegVend.fnConsulta01(Config.Empresa, p_objNFCE.Vendedor)
                            If objVend.Count > 0 Then
                                strVendedor = objVend.First.Nome
                            Else
                                strVendedor = ""
                            End If
                            If p_blnImprimir Then
                                ' Nfemiss "65" prints the cancelled receipt with its protocol,
                                ' date, logo and seller. Any other value prints through
                                ' sbImprimirNFE with the stored XML and Seq.
                                If objDoc.TipoMovimento.Nfemiss.Trim = "65" Then
                                    sbImprimir(objDoc.XmlNFE.Xmlnfe, True, False, True, objDoc.NotaFiscalEletronica.Nprocaninu, "", strDataCancelamento, p_imgLogotipo, strVendedor)
                                Else
                                    sbImprimirNFE(objDoc.XmlNFE.Xmlnfe, Nothing, objDoc.Seq)
                                End If
                            End If
                            blnRet = True
                        ElseIf strStatus = "573" Then
                            objDoc.NotaFiscalEletronica.Nprocaninu = ""
                            objDoc.NotaFiscalEletronica.Sttrcaninu = CType(strStatus, Integer)
                            objDoc.NotaFiscalEletronica.Sttrnfe = enm_RespostaSefaz.Cancelada
                            ' Now() is read once for the date and once for the time.
                            objDoc.NotaFiscalEletronica.Datanfe = fnConverterData(Now())
                            objDoc.NotaFiscalEletronica.Horanfe = fnConverterHora(Now())
                            strDataCancelamento = fnFormatarData(objDoc.NotaFiscalEletronica.Datanfe) & " " & fnFormatarHora(objDoc.NotaFiscalEletronica.Horanfe)
                            Dim objNegNfeDoc As New negNotaFiscalEletronicaDocumento(Config.Empresa, Config.Usuario)
                            objNegNfeDoc.sbPersistir(objDoc.NotaFiscalEletronica)
                            objNegDoc.fnCancelarDoc(objDoc.Seq)
                            Try
                                Using objNegFinanceiro As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                                    objNegFinanceiro.sbCancelarFinanceiro(objDoc)
                                End Using
                            Catch ex As Exception
                                Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
                            End Try
                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                            fnPersistir(p_objNFCE)
                            ' Only this branch deletes the cash records for this cash id and PDV.
                            ' The reload below then sees only what remains, so dblTroco is 0 when
                            ' no Troco entry is left.
                            objNegCaixa.sbDeletar(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)
                            objCaixa = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv)
                            objCaixa = (From caixa In objCaixa
                                        Where caixa.Tipotransacao = enmTipoTransacao.Troco).Select(Function(caixa) New basCaixa(caixa.fnToXml())).ToList
                            If objCaixa.Count > 0 Then
                                dblTroco = objCaixa.First.Valortransacao
                            Else
                                dblTroco = 0
                            End If
                            objVend = objNegVend.fnConsulta01(Config.Empresa, p_objNFCE.Vendedor)
                            If objVend.Count > 0 Then
                                strVendedor = objVend.First.Nome
                            Else
                                strVendedor = ""
                            End If
                            ' This branch prints only when p_blnImprimir is set.
                            If p_blnImprimir Then
                                If objDoc.TipoMovimento.Nfemiss.Trim = "65" Then
                                    sbImprimir(objDoc.XmlNFE.Xmlnfe, True, False, True, objDoc.NotaFiscalEletronica.Nprocaninu, "", strDataCancelamento, p_imgLogotipo, strVendedor)
                                Else
                                    sbImprimirNFE(objDoc.XmlNFE.Xmlnfe, Nothing, objDoc.Seq)
                                End If
                            End If
                            blnRet = True
                        ElseIf strStatus = "501" Then
                            ' Not logged here. The outer Catch rethrows it to the caller, and the
                            ' status and reason are in the message.
                            Throw New Exception("Erro no cancelamento de NFCE " & strStatus & " - " & strMotivo)
                        Else
                            ' Any other event status is logged with its code and reason, nothing
                            ' is changed, and the method returns False.
                            NegLog.sbGravaLog(Config.Usuario, "Erro no cancelamento de NFCE", strStatus & " - " & strMotivo, "NFCE", "fnCancelarNFCESefaz", True, 0)
                            blnRet = False
                        End If
                    Else
                        ' Here strStatus and strMotivo still hold the outer status, because the
                        ' 128 check failed.
                        NegLog.sbGravaLog(Config.Usuario, "Erro no cancelamento de NFCE", strStatus & " - " & strMotivo, "NFCE", "fnCancelarNFCESefaz", True, 0)
                        blnRet = False
                    End If
                Else
                    ' The log text is the MENSAGEM element of the wrapper reply, not a SEFAZ
                    ' status.
                    NegLog.sbGravaLog(Config.Usuario, "Erro no cancelamento de NFCE", xmlRet.<RETORNO>.<MENSAGEM>.Value, "NFCE", "fnCancelarNFCESefaz", True, 0)
                    blnRet = False
                End If
            Else
                Throw New Exception("Serviço offline.")
            End If
            ' Reached only through the logged-failure branches (False) or the two accepted
            ' branches (True).
            Return blnRet

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same logo handling as sbImprimeComprovantes: a non-blank existing path is loaded,
    ''' otherwise the embedded Logotipo is used. The image is disposed in Finally after the overload
    ''' that takes an Image returns, and every other argument is passed through unchanged.
    ''' </summary>
    Public Sub sbImprimir(ByVal p_intSEQ As Integer,
                            ByVal p_strNumNF As String,
                            ByVal p_blnCompleta As Boolean,
                            ByVal p_blnReimpressao As Boolean,
                            ByVal p_blnCancelada As Boolean,
                            ByVal p_strProtocoloCancelamento As String,
                            ByVal p_strMensagem As String,
                            ByVal p_DataHoraCancelamento As String,
                            ByVal p_strImagemLogo As String,
                            ByVal p_strVendedor As String)
        Try
            Dim imgImagem As System.Drawing.Image
            If p_strImagemLogo.Trim <> "" AndAlso System.IO.File.Exists(p_strImagemLogo) Then
                imgImagem = New System.Drawing.Bitmap(p_strImagemLogo)
            Else
                imgImagem = My.Resources.Logotipo
            End If

            Try
                sbImprimir(p_intSEQ, p_strNumNF, p_blnCompleta, p_blnReimpressao, p_blnCancelada, p_strProtocoloCancelamento, p_strMensagem, p_DataHoraCancelamento, imgImagem, p_strVendedor)
            Finally
                imgImagem.Dispose()
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
