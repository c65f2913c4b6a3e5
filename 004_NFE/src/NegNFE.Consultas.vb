' Builds NF-e query requests for SEFAZ from an input XDocument, sends them through
' fnExecutarWebService, and wraps each request and its reply in a RETORNO envelope. Input fields
' are read from ENTRADA/DADOS/REG/NFE, or from ENTRADA/AUXILIAR/REG for some fields. The version
' attribute comes from the shared strVersao. fnNFeConsultaNotaEnviada rebuilds the access key from
' the note's own fields, rewrites a copy of the input into the shape fnNFeConsultaNF reads, and
' delegates to it. Every function logs an exception with NegLog.sbGravaLog and then rethrows it.
Option Strict Off
Option Explicit On

Imports NFE.NegGeral
Imports Configuracao.Config
Imports sa_glo_Componentes
Imports System.Xml.Linq
Imports System.Security.Cryptography
Imports Danfe
Imports System.Xml

Partial Public Class NegNFE

#Region " Funções Privadas "

    ''' <summary>
    ''' Queries the processing result of a batch by its receipt number (NRECIBO) and environment
    ''' (TPAMBIENTE) using the NfeRetRecepcao method.
    ''' </summary>
    Private Function fnNFeRetRecepcaoLote(pEntradaXml As XDocument, pAmbiente As enm_AmbienteNfe) As XDocument

        Try

            Dim strNRecibo As String
            Dim strUF As String
            Dim strAmbiente As String

            Dim xmlRetorno As XDocument
            Dim xDocSaidaXml As XDocument

            ' If an element is absent, Value yields Nothing, so the later Trim call throws; the
            ' Catch block then logs that exception and rethrows it.
            strNRecibo = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NRECIBO>.Value
            strUF = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value
            strAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPAMBIENTE>.Value

            ' The request is built with an explicit UTF-8 XML declaration; the XDocument copy
            ' below carries that declaration into what is sent.
            Dim xmlNfeCfg As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            With xmlNfeCfg
                .Add(<consReciNFe xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= strVersao.Trim %>>
                         <tpAmb><%= strAmbiente.Trim %></tpAmb>
                         <nRec><%= strNRecibo.Trim %></nRec>
                     </consReciNFe>)
            End With

            Dim xDocEnvioSefaz As XDocument = New XDocument(xmlNfeCfg)
            xmlRetorno = fnExecutarWebService(xDocEnvioSefaz, enm_MetodoNfe.NfeRetRecepcao)

            ' A one-element Object array lets the XDocument constructor take RETORNO as its root.
            ' SITUACAO 00 and the success message are fixed text, so the real SEFAZ outcome has to
            ' be read from RETORNOSEFAZ.
            Dim enums_RetornoEnvioNfCupom() As Object = {
                            <RETORNO>
                                <XMLENVIO></XMLENVIO>
                                <RETORNOSEFAZ></RETORNOSEFAZ>
                                <SITUACAO>00</SITUACAO>
                                <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                            </RETORNO>
                        }

            Dim xmlRetornoIncrementado As XDocument = New XDocument(enums_RetornoEnvioNfCupom)

            ' Adding an element that already belongs to another document stores a clone, so
            ' xDocEnvioSefaz and xmlRetorno remain unchanged.
            xmlRetornoIncrementado.<RETORNO>.<XMLENVIO>.First.Add(xDocEnvioSefaz.Elements())
            xmlRetornoIncrementado.<RETORNO>.<RETORNOSEFAZ>.First.Add(xmlRetorno.Elements)

            Return xmlRetornoIncrementado


        Catch ex As Exception

            ' The exception is logged at this level before it is rethrown to the caller.
            NegLog.sbGravaLog(Usuario, ex)

            Throw ex

        End Try

    End Function

    'Verificar se NF ou CF foi enviada e retornar o seu protocolo
    Private Function fnNFeConsultaNF(pEntradaXml As XDocument, pAmbiente As enm_AmbienteNfe) As XDocument

        Dim xmlAssinar As New NegAssinar
        Try

            Dim strChaveAcesso As String
            Dim strUF As String
            Dim strAmbiente As String

            Dim xmlRetorno As XDocument
            Dim xDocSaidaXml As XDocument

            strChaveAcesso = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CHNFE>.Value
            strAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPAMBIENTE>.Value
            strUF = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value

            ' Unlike the receipt and status requests, this document is built without an XML
            ' declaration.
            Dim xDocEnvioSefaz As XDocument = New XDocument(
                                            <consSitNFe xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= strVersao.Trim %>>
                                                <tpAmb><%= strAmbiente.Trim %></tpAmb>
                                                <xServ>CONSULTAR</xServ>
                                                <chNFe><%= strChaveAcesso.Trim %></chNFe>
                                            </consSitNFe>
                                        )

            xmlRetorno = fnExecutarWebService(xDocEnvioSefaz, enm_MetodoNfe.NfeConsultaProtocolo)

            Dim enums_RetornoConsultaNF() As Object = {
                            <RETORNO>
                                <XMLENVIO></XMLENVIO>
                                <RETORNOSEFAZ></RETORNOSEFAZ>
                                <SITUACAO>00</SITUACAO>
                                <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                            </RETORNO>
                        }

            Dim xmlRetornoIncrementado As XDocument = New XDocument(enums_RetornoConsultaNF)

            xmlRetornoIncrementado.<RETORNO>.<XMLENVIO>.First.Add(xDocEnvioSefaz.Elements())
            xmlRetornoIncrementado.<RETORNO>.<RETORNOSEFAZ>.First.Add(xmlRetorno.Elements)

            Return xmlRetornoIncrementado


        Catch ex As Exception

            NegLog.sbGravaLog(Usuario, ex)

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Used when the caller has the note's fields but not its key: the 44-position key is rebuilt
    ''' from UF, emission date, CNPJ, model, series, number, emission type and numeric code.
    ''' </summary>
    Private Function fnNFeConsultaNotaEnviada(pEntradaXml As XDocument, pAmbiente As enm_AmbienteNfe) As XDocument

        Try
            Dim strStatus As String
            Dim FilialCodUF As String = ""
            Dim xmlNfCabecalhoDV As XDocument
            Dim strAmbiente As String
            Dim strIdLote As String
            Dim strData As String
            Dim strCNPJ As String
            Dim strModelo As String
            Dim strSerie As String
            Dim strNota As String
            Dim strTipoEmissao As String
            Dim strCodigoNumerico As String
            Dim DigitoVerificador As String = ""

            ' TPAMBIENTE and IDLOTE are read from AUXILIAR here, while the other functions read
            ' TPAMBIENTE from DADOS/NFE.
            strAmbiente = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value
            strIdLote = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<IDLOTE>.Value
            FilialCodUF = (Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CODUF>.Value))

            strData = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<DTEMISSAO>.Value)
            ' Any "II" text is removed from the CNPJ value before trimming, so only the remaining
            ' characters enter the key.
            strCNPJ = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CNPJ>.Value.Replace("II", ""))
            strModelo = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<MODELO>.Value)
            strSerie = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<SERIE>.Value)
            strNota = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NUMNF>.Value)

            strTipoEmissao = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPEMIS>.Value)
            strCodigoNumerico = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CNF>.Value)

            ' The result is the whole access key, not just the check digit, because it is placed
            ' as-is into CHNFE below.
            DigitoVerificador = fnCalculaDigitoChaveNFE(FilialCodUF, strData, strCNPJ, strModelo, strSerie, strNota, strTipoEmissao, strCodigoNumerico)

            strStatus = DigitoVerificador.Last()

            ' Working on a copy keeps the caller's pEntradaXml untouched; the AUXILIAR section is
            ' carried over unchanged.
            xmlNfCabecalhoDV = New XDocument(pEntradaXml)

            'Limpa o conteúdo do elemento REG na nova estrutura XML
            xmlNfCabecalhoDV.<ENTRADA>.<DADOS>.<REG>.Elements().Remove()

            ' Only CHNFE and TPAMBIENTE are written, which are the two DADOS fields
            ' fnNFeConsultaNF reads. For example, AUXILIAR TPAMBIENTE 2 becomes NFE/TPAMBIENTE 2
            ' and ends up as tpAmb 2 in the request.
            xmlNfCabecalhoDV.<ENTRADA>.<DADOS>.<REG>.First.Add(
                                                    <NFE>
                                                        <CHNFE><%= DigitoVerificador %></CHNFE>
                                                        <TPAMBIENTE><%= strAmbiente %></TPAMBIENTE>
                                                    </NFE>)

            Return fnNFeConsultaNF(xmlNfCabecalhoDV, pAmbiente)

        Catch ex As Exception
            ' A failure inside fnNFeConsultaNF is logged there first and then logged again here
            ' when it propagates.
            NegLog.sbGravaLog(Usuario, ex)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Asks SEFAZ whether the service is operating by sending consStatServ with xServ STATUS for
    ''' the given environment and UF.
    ''' </summary>
    Private Function fnNFeStatusServico(pEntradaXml As XDocument, pAmbiente As enm_AmbienteNfe) As XDocument

        Try

            Dim strUF As String
            Dim strAmbiente As String

            Dim xmlRetorno As XDocument
            Dim xDocSaidaXml As XDocument

            ' CODUF is taken from DADOS/NFE, and this is the only request here that sends cUF.
            strUF = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CODUF>.Value
            strAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPAMBIENTE>.Value

            Dim xmlNfeCfg As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            With xmlNfeCfg
                .Add(<consStatServ xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= strVersao.Trim %>>
                         <tpAmb><%= strAmbiente.Trim %></tpAmb>
                         <cUF><%= strUF.Trim %></cUF>
                         <xServ>STATUS</xServ>
                     </consStatServ>)
            End With

            Dim xDocEnvioSefaz As XDocument = New XDocument(xmlNfeCfg)
            ' The UF is passed only inside the request body. Which endpoint is called is decided
            ' by fnExecutarWebService from the NfeStatusServico method value.
            xmlRetorno = fnExecutarWebService(xDocEnvioSefaz, enm_MetodoNfe.NfeStatusServico)

            Dim enums_RetornoEnvioNfCupom() As Object = {
                            <RETORNO>
                                <XMLENVIO></XMLENVIO>
                                <RETORNOSEFAZ></RETORNOSEFAZ>
                                <SITUACAO>00</SITUACAO>
                                <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                            </RETORNO>
                        }

            ' The envelope has the same layout as the other queries, so callers can handle all
            ' three replies the same way.
            Dim xmlRetornoIncrementado As XDocument = New XDocument(enums_RetornoEnvioNfCupom)

            xmlRetornoIncrementado.<RETORNO>.<XMLENVIO>.First.Add(xDocEnvioSefaz.Elements())
            xmlRetornoIncrementado.<RETORNO>.<RETORNOSEFAZ>.First.Add(xmlRetorno.Elements)

            Return xmlRetornoIncrementado


        Catch ex As Exception

            NegLog.sbGravaLog(Usuario, ex)

            Throw ex

        End Try

    End Function

#End Region

End Class
