' Turns an input ENTRADA envelope into an NF-e cancellation event request (envEvento), passes it
' to NegAssinar.fnAssinarXML and then to fnExecutarWebService, and returns a RETORNO document
' holding the sent XML, the web service reply and the augmented input. It relies on other members
' of the partial class NegNFE, such as strVersao, fnExecutarWebService and Usuario. Option Strict
' Off matters here because the cStat check compares a string with a number.
Option Strict Off
Option Explicit On

Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.NegGeral
Imports sa_glo_Componentes
Imports System.ServiceModel
Imports System.Xml.Schema
Imports Configuracao.Config

Imports System.Xml.XPath
Imports System.Xml.Serialization

Partial Public Class NegNFE

#Region " Metodos"

    ''' <summary>
    ''' Builds, sends and packages one cancellation event per call; the caller gets either the
    ''' RETORNO document or the exception after it has been logged.
    ''' </summary>
    Private Function fnNFeCancelamento(ByVal pEntradaXml As XDocument, ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim strChavenfe As String
        Dim strAmbiente As String
        Dim strProtocolo As String
        Dim strCnpjAuto As String
        Dim strOrgao As String
        Dim strNumNf As String
        Dim strNumDocumento As String
        Dim strDataEmissao As String
        Dim strTipoEvento As String
        Dim strSeqEvento As String
        Dim strJustificativa As String
        Dim strLoteCancelamento As String
        Dim strCodUF As String
        Dim strData As String

        Dim xmlResposta As XDocument

        Dim objNegAsn As New NegAssinar

        Try
            ' Each Value gives the first match's text, or Nothing when the path is absent; CNPJ
            ' and ORGAO are trimmed at once, so their absence throws here, while other fields used
            ' in the request fail later, where they are trimmed or padded.
            strChavenfe = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("CHNFE").Value
            strAmbiente = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TPAMBIENTE").Value
            strProtocolo = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NPROTOCOLO").Value
            strCnpjAuto = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("CNPJ").Value.Trim
            strOrgao = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ORGAO").Value.Trim
            strNumNf = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NUMNF").Value
            strNumDocumento = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NUMDOC").Value
            strDataEmissao = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DATAEMISSAO").Value
            strTipoEvento = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TPEVENTO").Value
            strSeqEvento = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("SEQEVENTO").Value
            strJustificativa = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("JUSTIFICATIVA").Value
            strLoteCancelamento = pEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("IDLOTE").Value
            strCodUF = pEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("CODUF").Value

            ' The dhEvento value is local time with its UTC offset, for example ending in -03:00;
            ' the T is copied literally.
            strData = Now.ToString("yyyy-MM-ddTHH:mm:sszzz")

            ' The Id joins TPEVENTO, the trimmed key and SEQEVENTO left-padded with zeros to two
            ' characters: 110111, key K and 1 give ID110111K01.
            Dim strIDevento As String = "ID" & strTipoEvento.Trim & strChavenfe.Trim & strSeqEvento.PadLeft(2, "0")


            Dim doc = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            With doc
                ' The lote is padded to 15 digits (123 becomes 000000000000123) and CNPJ to 14;
                ' tpEvento, nSeqEvento and descEvento are literals, while the Id above uses input
                ' values.
                .Add(<envEvento xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= strVersao.Trim %>>
                         <idLote><%= strLoteCancelamento.PadLeft(15, "0") %></idLote>
                         <evento xmlns="http://www.portalfiscal.inf.br/nfe" versao="1.00">
                             <infEvento Id=<%= strIDevento.Trim %>>
                                 <cOrgao><%= strOrgao.Trim %></cOrgao>
                                 <tpAmb><%= strAmbiente.Trim %></tpAmb>
                                 <CNPJ><%= strCnpjAuto.PadLeft(14, "0") %></CNPJ>
                                 <chNFe><%= strChavenfe.Trim %></chNFe>
                                 <dhEvento><%= strData.Trim %></dhEvento>
                                 <tpEvento>110111</tpEvento>
                                 <nSeqEvento>1</nSeqEvento>
                                 <verEvento>1.00</verEvento>
                                 <detEvento versao="1.00">
                                     <descEvento>Cancelamento</descEvento>
                                     <nProt><%= strProtocolo.Trim %></nProt>
                                     <xJust><%= strJustificativa.Trim %></xJust>
                                 </detEvento>
                             </infEvento>
                         </evento>
                     </envEvento>)
            End With


            xmlResposta = New XDocument(doc)
            ' fnAssinarXML receives the serialized request plus the element name infEvento and
            ' returns a string, which is parsed back; that parsed document, not doc, is what gets
            ' sent and echoed.
            xmlResposta = XDocument.Parse(objNegAsn.fnAssinarXML(xmlResposta.ToString, "infEvento"))

            Dim Envio As XDocument

            Envio = xmlResposta
            ' Envio keeps the request, while xmlResposta now holds the Cancelamento reply.
            xmlResposta = fnExecutarWebService(Envio, NegGeral.enm_MetodoNfe.Cancelamento)

            ' SITUACAO and MENSAGEM are literals that nothing below changes, so the caller sees 00
            ' whatever cStat the reply carries.
            Dim ObjRetorno = New Object() {<RETORNO>
                                               <XMLENVIO></XMLENVIO>
                                               <RETORNOSEFAZ></RETORNOSEFAZ>
                                               <XMLENTRADA></XMLENTRADA>
                                               <SITUACAO>00</SITUACAO>
                                               <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                                           </RETORNO>}

            Dim xmldocRetorno = New XDocument(ObjRetorno)


            'somente para enviar de volta
            xmldocRetorno.Elements("RETORNO").Elements("XMLENVIO").First.Add(Envio.Elements)
            ' Adding elements that already have a parent copies them, so the request and the reply
            ' can appear in several places.
            xmldocRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Add(xmlResposta.Elements)
            ' These Adds change the caller's own XDocument, and XMLENTRADA below includes them.
            pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(<XMLENVIO><%= Envio.Elements %></XMLENVIO>)
            pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First.Add(<RETORNOSEFAZ><%= xmlResposta.Elements %></RETORNOSEFAZ>)

            'devolvendo a mesma entrada com o retorno 
            xmldocRetorno.Elements("RETORNO").Elements("XMLENTRADA").First.Add(pEntradaXml.Elements)

            'Para apagar algumas TAGs, principalemnte o xmlns="http://www.portalfiscal.inf.br/nfe"
            pEntradaXml = XDocument.Parse(pEntradaXml.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))
            'Para se tratar o retorno do WebService
            'codigo da situaçao
            Dim SS = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("cStat").Value.Trim
            ' Under Option Strict Off, SS is converted to a number here, and a non-numeric cStat
            ' throws. The unqualified cStat path matches only because the text replacements
            ' stripped the namespace declarations before re-parsing.
            If SS <> 135 Then
                'todas as outras situações são ERROS. Acertos não correspondem código 135
                'SITUAÇÃO: numero da situacao
                Dim dblSituacao As Double = CDbl(SS)
            End If

            Return xmldocRetorno
        Catch ex As Exception
            ' Every failure, including a missing element or a failed conversion, is logged with
            ' Usuario and then rethrown.
            Call NegLog.sbGravaLog(Usuario, ex)
            Throw ex
        End Try
    End Function

#End Region

End Class
