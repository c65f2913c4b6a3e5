' Builds and submits a request to void a range of NF-e numbers. Fields are read from the
' ENTRADA/DADOS/REG/NFE path of the incoming document and assembled into an inutNFe element whose
' infInut Id is composed from them. The request is signed on infInut and passed to
' fnExecutarWebService. The signed request and the service reply are then wrapped together in a
' RETORNO document for the caller. The version attribute comes from the class field strVersao, and
' any exception is logged with the configured user and rethrown, so no RETORNO is produced on
' failure.
Imports System.Xml    
Imports System.Security
Imports sa_log_Documento
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports System.Xml.XPath
Imports sa_glo_Componentes
Imports BancoDados
Imports System.Xml.Serialization
Imports System
Imports System.IO.File
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports Configuracao.Config
Imports Configuracao.Criptografador

Partial Public Class NegNFE
    Private Function fnNFeInutilizacao(ByVal pEntradaXml As System.Xml.Linq.XDocument, ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim strEnvelope As XDocument
        Dim strNFInicial As String
        Dim strNFFinal As String
        Dim strCodUF As String

        Dim strJustificativa As String
        Dim strANO As String
        Dim strAmbiente As String
        Dim strSerie As String
        Dim strModelo As String
        Dim strCNF As String
        Dim strCNPJ As String
        Dim strIdLote As String
        Dim xmlRet As XDocument

        Dim assinar As New NegAssinar

        Try
            strIdLote = ""

            '*****************************************
            '* CARREGA OS DADOS DE CABEÇALHO DO LOTE *
            '*****************************************

            strNFInicial = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NFINICIAL>.Value
            ' Each .Value is Nothing when its element is absent, so the .Trim calls below throw
            ' and the error goes to the Catch.
            strNFFinal = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<NFFINAL>.Value
            strCNPJ = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CNPJ>.Value
            strCNF = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CNF>.Value
            strCodUF = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CODUF>.Value
            strModelo = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<MODELO>.Value
            strSerie = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<SERIE>.Value
            strANO = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<ANO>.Value
            strJustificativa = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<JUSTIFICATIVA>.Value
            strAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<TPAMBIENTE>.Value


            ' The Id is cUF + two-digit year + 14-digit CNPJ + model + three-digit series +
            ' nine-digit start and end numbers; cUF 35, ANO 24, CNPJ 12345678000199, model 55,
            ' series 1 and range 10 to 12 give 35241234567800019955001000000010000000012, 41
            ' characters.
            strIdLote = strCodUF.Trim

            ' Format pads but never truncates, so a four-digit ANO such as 2024 stays four digits
            ' and lengthens the Id.
            strIdLote = strIdLote & Format(Val(strANO), "00")

            ' Val reads only leading digits, so a punctuated CNPJ like 12.345... becomes 12 before
            ' padding; the input should hold digits only.
            strIdLote = strIdLote & Format(Val(strCNPJ.Trim()), "00000000000000")


            strIdLote = strIdLote & strModelo.Trim()

            strIdLote = strIdLote & Format(Val(strSerie), "000") ' series

            strIdLote = strIdLote & Format(Val(strNFInicial), "000000000")
            strIdLote = strIdLote & Format(Val(strNFFinal), "000000000")


            Dim xmlConsLote As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
                                             Nothing)
            With xmlConsLote

                ' Only CNPJ is zero-padded here; series and range numbers go out as trimmed text,
                ' unlike their padded forms in the Id, and tpAmb is the input TPAMBIENTE text.
                .Add(New XElement("{http://www.portalfiscal.inf.br/nfe}inutNFe", New XAttribute("xmlns", "http://www.portalfiscal.inf.br/nfe"),
                         New XAttribute("versao", strVersao.Trim),
                         New XElement("{http://www.portalfiscal.inf.br/nfe}infInut", New XAttribute("Id", "ID" & strIdLote.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}tpAmb", strAmbiente.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}xServ", "INUTILIZAR"),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}cUF", strCodUF.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}ano", strANO.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}CNPJ", Format(Val(strCNPJ), "00000000000000")),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}mod", strModelo.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}serie", strSerie.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}nNFIni", strNFInicial.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}nNFFin", strNFFinal.Trim),
                                      New XElement("{http://www.portalfiscal.inf.br/nfe}xJust", strJustificativa.Trim))))
            End With

            ' The signer takes XML text plus the name of the element to sign, and its string
            ' result is parsed back into a document.
            strEnvelope = New XDocument(xmlConsLote)


            'Aqui realiza a assinatura do XML
            strEnvelope = XDocument.Parse(assinar.fnAssinarXML(strEnvelope.ToString, "infInut"))


            'Executa o WS *** NOTA 2.0
            xmlRet = fnExecutarWebService(strEnvelope, NegGeral.enm_MetodoNfe.NfeInutilizacao)

            '*****************************************
            '* Gera o retorno da classe para o VB6   *
            '*****************************************

            Dim arrXmlRet() As Object = {
                          New XElement("RETORNO",
                                      New XElement("XMLENVIO", ""),
                           New XElement("RETORNOSEFAZ", ""),
                           New XElement("SITUACAO", "00"),
                           New XElement("MENSAGEM", "Operacao concluida com sucesso."))
            }

            Dim xmlResp As New XDocument(arrXmlRet)

            ' The request root already has a parent, so adding it puts a copy under XMLENVIO; the
            ' reply root is likewise placed under RETORNOSEFAZ.
            xmlResp.Elements("RETORNO").First.Elements("XMLENVIO").First.Add(strEnvelope.Elements)


            xmlResp.Elements("RETORNO").First.Elements("RETORNOSEFAZ").First.Add(xmlRet.Elements)

            ' SITUACAO is always 00 on this path; failures reach the caller only as exceptions.
            Return xmlResp
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function
End Class
