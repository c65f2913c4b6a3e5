' Saves the NFe XML for a document identified by company and sequence number. Each method loads
' the document's record through RepNFE, decides which XML to keep, stamps the current date and
' time, and passes the record back to RepNFE to persist. Suppose a stored XML already exists and
' the incoming document's root is protNFe. Then the stored NFe element and the incoming protNFe
' are wrapped together under an nfeProc root with versao 4.00. In every other case the incoming
' document replaces the stored text. Both methods take the same steps, and fnGravaXmlNFE also
' returns the document it saved.
Imports System.Xml.Schema
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Security.Cryptography.X509Certificates
Imports sa_glo_Componentes
Imports System.ServiceModel.Channels
Imports System.Security.Cryptography.Pkcs
Imports System.IO.Compression

Partial Public Class NegNFE

    ''' <summary>
    ''' The record is persisted only when every step succeeds. A missing record, malformed stored
    ''' XML or stored XML without an NFe all end in the handler at the bottom, which logs the error
    ''' and rethrows it.
    ''' </summary>
    Public Sub sbGravaXmlNFE(p_intEmpresa As Integer, p_intSeq As Integer, p_xmlEntrada As XDocument)
        Try
            Dim v_objRepNFE As New RepNFE(p_intEmpresa)

            ' A Nothing result means no document exists for this company and sequence.
            Dim v_dicDadosDocNFE As sa_glo_FuncoesGlobais.clsDicionario = v_objRepNFE.fnBuscaDadosDocumentoNFE(p_intEmpresa, p_intSeq)
            If Not v_dicDadosDocNFE Is Nothing Then
                Dim xmlAtualizacao, xmlResult As XDocument
                ' If the stored XML is empty or only whitespace, there is nothing to merge with,
                ' so the incoming document is saved as it is.
                If v_dicDadosDocNFE.Valor("XmlNFE").Trim <> "" Then
                    ' On an XDocument, Element looks only at the root. So this holds when the
                    ' incoming root is protNFe in the NFe namespace, and a protNFe nested deeper
                    ' does not count.
                    If Not p_xmlEntrada.Element(XName.Get("protNFe", "http://www.portalfiscal.inf.br/nfe")) Is Nothing Then
                        ' Parse throws on malformed stored text, which sends control to the outer
                        ' handler before anything is saved.
                        xmlAtualizacao = XDocument.Parse(v_dicDadosDocNFE.Valor("XmlNFE").Trim)
                        xmlResult = New XDocument(New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"), New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"), New XAttribute(XName.Get("versao"), "4.00"), ""))
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(xmlAtualizacao.Elements)
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(p_xmlEntrada.Elements)
                        Try
                            ' XDocument.Elements yields only the root, so the stored XML must have
                            ' enviNFe as its root. This first tries an enviNFe root with no
                            ' namespace, and the fallback below takes NFe from anywhere in the stored XML.
                            xmlResult = New XDocument(
                                New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("versao"), "4.00"),
                                             xmlAtualizacao.Elements(XName.Get("enviNFe", "")).First.Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe"))
                                            )
                                    )
                        Catch ex2 As Exception
                            ' This takes the NFe element wherever it sits in the stored XML, so an
                            ' enviNFe, an nfeProc from an earlier call or a bare NFe all work. If
                            ' there is no NFe, this throws; the outer handler then logs and
                            ' rethrows the error, and nothing is saved.
                            xmlResult = New XDocument(
                                New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("versao"), "4.00"),
                                             xmlAtualizacao.Descendants(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe")).First
                                            )
                                    )
                        End Try
                        ' Add clones protNFe because it already belongs to the incoming document,
                        ' so the caller's document is left intact. Example: a stored enviNFe in
                        ' the NFe namespace makes the first lookup's First throw. The fallback
                        ' then finds its NFe, and the result is nfeProc holding NFe followed by
                        ' protNFe.
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(p_xmlEntrada.Elements)
                    Else
                        ' The incoming root is something other than protNFe, such as a new NFe or
                        ' enviNFe, so it replaces the stored XML.
                        xmlResult = p_xmlEntrada
                    End If
                Else
                    ' With no stored XML, whatever arrives becomes the stored XML, protNFe
                    ' included.
                    xmlResult = p_xmlEntrada
                End If

                ' ToString writes the tree without an XML declaration. The date and time fields
                ' record when this version of the XML was written.
                v_dicDadosDocNFE.Valor("XmlNFE") = xmlResult.ToString
                v_dicDadosDocNFE.Valor("DataInclusao") = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
                v_dicDadosDocNFE.Valor("HoraInclusao") = sa_glo_FuncoesGlobais.Globais.fnConverterHora(Now)

                ' This runs only after the XML and both time fields are set, so the stored record
                ' is never half-updated by this method.
                v_objRepNFE.sbPersistirXmlNFE(v_dicDadosDocNFE)
            Else
                ' This is raised inside the Try, so the handler below logs it before it reaches
                ' the caller.
                Throw New Exception("Documento nao encontrado: " & p_intSeq)
            End If

        Catch ExcGeral As Exception
            ' Only the exception message is logged, and the exception then continues to the
            ' caller.
            Call NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ", ExcGeral.Message, "NFE", "RepNFEvb.sbGravaXmlNFE", True, 0)
            Throw ExcGeral
        End Try
    End Sub

    ''' <summary>
    ''' Takes the same steps as sbGravaXmlNFE but returns the document that was saved, so callers
    ''' can use the merged nfeProc without reading it back from storage.
    ''' </summary>
    Public Function fnGravaXmlNFE(p_intEmpresa As Integer, p_intSeq As Integer, p_xmlEntrada As XDocument) As XDocument
        Try
            Dim v_objRepNFE As New RepNFE(p_intEmpresa)
            Dim xmlAtualizacao, xmlResult As XDocument

            Dim v_dicDadosDocNFE As sa_glo_FuncoesGlobais.clsDicionario = v_objRepNFE.fnBuscaDadosDocumentoNFE(p_intEmpresa, p_intSeq)
            If Not v_dicDadosDocNFE Is Nothing Then
                If v_dicDadosDocNFE.Valor("XmlNFE").Trim <> "" Then
                    If Not p_xmlEntrada.Element(XName.Get("protNFe", "http://www.portalfiscal.inf.br/nfe")) Is Nothing Then
                        xmlAtualizacao = XDocument.Parse(v_dicDadosDocNFE.Valor("XmlNFE").Trim)
                        xmlResult = New XDocument(New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"), New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"), New XAttribute(XName.Get("versao"), "4.00"), ""))
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(xmlAtualizacao.Elements)
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(p_xmlEntrada.Elements)
                        ' Uses the same lookup as sbGravaXmlNFE: first an enviNFe root with no
                        ' namespace, then any NFe anywhere in the stored XML.
                        Try
                            xmlResult = New XDocument(
                                New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("versao"), "4.00"),
                                             xmlAtualizacao.Elements(XName.Get("enviNFe", "")).First.Element(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe"))
                                            )
                                    )
                        Catch ex As Exception
                            ' If the stored XML holds no NFe, First throws here and nothing is
                            ' saved or returned.
                            xmlResult = New XDocument(
                                New XElement(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/nfe"),
                                             New XAttribute(XName.Get("versao"), "4.00"),
                                             xmlAtualizacao.Descendants(XName.Get("NFe", "http://www.portalfiscal.inf.br/nfe")).First
                                            )
                                    )
                        End Try
                        ' Appends a clone of the incoming protNFe after the NFe, leaving the
                        ' caller's document unchanged.
                        xmlResult.Element(XName.Get("nfeProc", "http://www.portalfiscal.inf.br/nfe")).Add(p_xmlEntrada.Elements)
                    Else
                        xmlResult = p_xmlEntrada
                    End If
                Else
                    xmlResult = p_xmlEntrada
                End If

                v_dicDadosDocNFE.Valor("XmlNFE") = xmlResult.ToString
                v_dicDadosDocNFE.Valor("DataInclusao") = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
                v_dicDadosDocNFE.Valor("HoraInclusao") = sa_glo_FuncoesGlobais.Globais.fnConverterHora(Now)

                v_objRepNFE.sbPersistirXmlNFE(v_dicDadosDocNFE)
            Else
                Throw New Exception("Documento nao encontrado: " & p_intSeq)
            End If

            ' On this path xmlResult always holds either the merged nfeProc or the incoming
            ' document itself.
            Return xmlResult

        Catch ExcGeral As Exception
            ' On failure nothing is returned. The error is logged and rethrown to the caller.
            Call NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ", ExcGeral.Message, "NFE", "RepNFEvb.sbGravaXmlNFE", True, 0)
            Throw ExcGeral
        End Try
    End Function

End Class
