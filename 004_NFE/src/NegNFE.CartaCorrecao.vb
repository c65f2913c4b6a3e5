' Builds, signs and sends a correction-letter event for an electronic invoice, then packages the
' outcome. The input document's ENTRADA/DADOS/REG/NFE and ENTRADA/AUXILIAR/REG nodes supply the
' fields. Those fields fill an envEvento XML literal, which is signed over infEvento, saved to a
' file and passed to fnExecutarWebService. The signed event and the service response are copied
' both into a new RETORNO document, which is returned, and under the caller's NFE node. Any
' exception is logged with the configured user and rethrown.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.Services.Protocols
Imports System.Xml
Imports BancoDados.TiposBanco

Imports sa_glo_Componentes
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports Configuracao

Imports sa_log_Documento.clsArquivo
Imports System.Linq
Imports System.Xml.Linq

Partial Public Class NegNFE

#Region "Enviar Carta de Correção"
    '=====================================
    ' Envia Carta de Correção
    '-------------------------------------
    Private Function fnNFeCartaCorrecao(ByVal pEntradaXml As XDocument, ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim oXmlNfeProc, oXmlNFe, oXmlRetorno As XDocument
        Dim xEventoNS As XNamespace = "http://www.portalfiscal.inf.br/nfe"

        Dim strChaveNfe, strIdLote, strTagAssinatura, strModelo, strCNPJ, strAmbiente, strOrgao, strCodUf, strNumNota, strNumDoc As String
        Dim strDataEmissao As String
        Dim strIdEvento, strTipoEvento, strJustificativa, strSeqEvento As String
        ' strDataHoraEvento holds the local time with its UTC offset, so a call at 14:05:09 in a
        ' UTC-3 zone yields a value such as 2024-…T14:05:09-03:00.
        Dim strIdXmlEventoNfe, strXmlEventoNfe, strDataHoraEvento As String
        Dim oAssinar As New NegAssinar

        Try
            ' Value returns the first matching element's text, or Nothing when the path is absent.
            ' A missing CNPJ, ORGAO, TPEVENTO or SEQEVENTO therefore fails on Trim and lands in
            ' the Catch.
            strChaveNfe = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("CHNFE").Value()
            strAmbiente = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TPAMBIENTE").Value()
            strCNPJ = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("CNPJ").Value().Trim
            strOrgao = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("ORGAO").Value().Trim()
            strNumNota = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NUMNF").Value()
            strNumDoc = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("NUMDOC").Value()
            strDataEmissao = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("DATAEMISSAO").Value()
            strTipoEvento = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("TPEVENTO").Value().Trim
            strSeqEvento = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("SEQEVENTO").Value().Trim
            strJustificativa = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("JUSTIFICATIVA").Value()
            strIdLote = pEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("IDLOTE").Value()
            strCodUf = pEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("CODUF").Value()

            'Formata Data e Hora do Evento
            strDataHoraEvento = Now.ToString("yyyy-MM-ddTHH:mm:sszzz")

            'Gera o código ID do Evento
            strIdEvento = "ID" + strTipoEvento.Trim + strChaveNfe.Trim + strSeqEvento.Trim.PadLeft(2, CChar("0"))

            ' In .NET regex \37 is octal 31, so this strips every run of characters 0 through 31,
            ' including tab, CR and LF, from the correction text.
            strJustificativa = System.Text.RegularExpressions.Regex.Replace(strJustificativa, "[\0-\37]+", "")

            ' Child elements inherit the default namespace of envEvento. The Id is "ID" plus the
            ' event type, the key and the sequence padded to two digits, e.g. "ID110110" + key +
            ' "01" for sequence 1. nSeqEvento goes through CInt, so "01" becomes 1 and a
            ' non-numeric value throws. idLote and CNPJ are left-padded with zeros to 15 and 14
            ' characters, e.g. lote "37" becomes "000000000000037".
            Dim oEventoXml As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
           <envEvento xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= strVersao.Trim %>>
               <idLote><%= strIdLote.PadLeft(15, CChar("0")) %></idLote>
               <evento xmlns="http://www.portalfiscal.inf.br/nfe" versao="1.00">
                   <infEvento Id=<%= strIdEvento.Trim %>>
                       <cOrgao><%= strOrgao.Trim %></cOrgao>
                       <tpAmb><%= strAmbiente.Trim %></tpAmb>
                       <CNPJ><%= strCNPJ.PadLeft(14, CChar("0")) %></CNPJ>
                       <chNFe><%= strChaveNfe.Trim %></chNFe>
                       <dhEvento><%= strDataHoraEvento.Trim %></dhEvento>
                       <tpEvento>110110</tpEvento>
                       <nSeqEvento><%= CInt(strSeqEvento) %></nSeqEvento>
                       <verEvento>1.00</verEvento>
                       <detEvento versao="1.00">
                           <descEvento>Carta de Correcao</descEvento>
                           <xCorrecao><%= strJustificativa %></xCorrecao>
                           <xCondUso>A Carta de Correcao e disciplinada pelo paragrafo 1o-A do art. 7o do Convenio S/N, de 15 de dezembro de 1970 e pode ser utilizada para regularizacao de erro ocorrido na emissao de documento fiscal, desde que o erro nao esteja relacionado com: I - as variaveis que determinam o valor do imposto tais como: base de calculo, aliquota, diferenca de preco, quantidade, valor da operacao ou da prestacao; II - a correcao de dados cadastrais que implique mudanca do remetente ou do destinatario; III - a data de emissao ou de saida.</xCondUso>
                       </detEvento>
                   </infEvento>
               </evento>
           </envEvento>)

            'Efetuando a assinatura digital do XML
            oXmlNFe = New XDocument(oEventoXml)

            ' The document goes to the signer as text along with the name of the element to sign.
            ' The returned string is reparsed, so later steps work on the signed form.
            oXmlNFe = XDocument.Parse(oAssinar.fnAssinarXML(oXmlNFe.ToString, "infEvento"))

            'Gravação do XML Antes do Envio
            NegGeral.sbGravaArquivoXML("CCe_D" + strNumDoc.Trim + "_E" + strDataEmissao.Trim + "_N" + strNumNota.Trim, oXmlNFe.ToString, False)

            ' The signed event goes out through the correction-letter method, and the response
            ' document is kept for both the return value and the caller's input.
            oXmlNfeProc = fnExecutarWebService(oXmlNFe, NegGeral.enm_MetodoNfe.NFeCartaCorrecao)

            ' RETORNO is built with the fixed SITUACAO 00 and a success message. Its XMLENVIO and
            ' RETORNOSEFAZ nodes are filled just below.
            Dim Lista1 = New Object(0) {}
            Lista1(0) = <RETORNO>
                            <XMLENVIO></XMLENVIO>
                            <RETORNOSEFAZ></RETORNOSEFAZ>
                            <SITUACAO>00</SITUACAO>
                            <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                        </RETORNO>
            Dim oRetorno As New XDocument(Lista1)
            ' First() throws if the wrapper lacks the node, so these names must match the literal
            ' above.
            oRetorno.Elements("RETORNO").Elements("XMLENVIO").First().Add(oXmlNFe.Elements)
            oRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First().Add(oXmlNfeProc.Elements)

            'Gravando o retorno da Sefaz no REG de Entrada e no REG da NFe
            pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First().Add(<XMLENVIO>
                                                                                                             <%= oXmlNFe.Elements %>
                                                                                                         </XMLENVIO>)
            ' These Add calls change the caller's own document, because pEntradaXml refers to the
            ' same object until it is reassigned below.
            pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").First().Add(<RETORNOSEFAZ>
                                                                                                             <%= oXmlNfeProc.Elements %>
                                                                                                         </RETORNOSEFAZ>)

            ' The namespace declarations are blanked out as text and the result is reparsed,
            ' leaving the response elements without a namespace. The unqualified names on the next
            ' line rely on this to match. Reassigning here affects only the local copy and not the
            ' caller's document.
            pEntradaXml = XDocument.Parse(pEntradaXml.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ").
                                                                  Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").
                                                                  Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").
                                                                  Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").
                                                                  Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

            ' cStat is read from the first infEvento under retEnvEvento/retEvento. If the response
            ' lacks that path, Value gives Nothing and Trim throws.
            Dim strSituacao As String = pEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").Elements("RETORNOSEFAZ").Elements("retEnvEvento").Elements("retEvento").Elements("infEvento").Elements("cStat").Value().Trim

            If strSituacao = 135 Then
            Else

            End If

            ' The wrapper built above is returned, not the reparsed input. The caller sees the
            ' response only through RETORNO and the nodes added to its own document.
            oXmlRetorno = oRetorno

        Catch ex As Exception
            ' The error is logged with the configured user before the exception is rethrown, so
            ' the Return below is reached only on success.
            NegLog.sbGravaLog(Config.Usuario, ex)
            Throw ex
        End Try

        Return oXmlRetorno

    End Function
#End Region

End Class
