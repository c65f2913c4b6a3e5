' Builds an authorized NF-e document (nfeProc) from an incoming enviNFe batch by wrapping its NFe
' element with a protNFe block filled from protocol data stored for the same access key, then
' saves that document against the matching logistics record. The flow reads the version and
' emission time from the input, derives the access key, loads the protocol row, assembles protNFe,
' and wraps it with the NFe. It then looks the record up by the row's seq and persists the XML.
' The shared strVersao field is written here and read later in the same call. A separate shared
' helper opens the client capture screen.
Imports Impressao
Imports System.Drawing.Printing
Imports System.Data.SqlTypes
Imports System.Xml
Imports System.Xml.XPath
Imports System.Linq
Imports NFE
Imports System.Windows.Forms
Imports sa_cad_Empresa

Partial Public Class negDanfe

    'Objetos

#Region "PRIVATE"
    ''' <summary>
    ''' Sets Me.strVersao as a side effect, so callers reading that field afterwards see the version
    ''' of the last processed batch.
    ''' </summary>
    Private Function fnAdicionaProtNFE(p_xmlentrada As XDocument) As XDocument
        Try
            Dim sdiNew As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Dim strCHVNFE As String
            Dim ds As DataSet

            Dim docNFe As XDocument
            Dim Resultado As XDocument

            Dim lclxmlNFE As sa_log_Documento.basXmlNFE

            Dim negDocumento As sa_log_Documento.negDocumento

            ' The root is tried in the NF-e namespace first; the catch retries with an unqualified
            ' enviNFe root, so both input forms are accepted.
            Try
                'PEGANDO A VERSAO DO XML
                Me.strVersao = p_xmlentrada.Element(sdiNew + "enviNFe").Attribute("versao").Value.ToString.Trim 'INCLUSAO NOVA VERSAO 4
            Catch ex As Exception
                Me.strVersao = p_xmlentrada.Element("enviNFe").Attribute("versao").Value.ToString.Trim 'INCLUSAO NOVA VERSAO 4
            End Try

            Dim strDHEMI As String
            ' The first attempt matches an unqualified enviNFe holding namespaced children, and
            ' the catch covers a fully namespaced tree. The emission date and time found here is
            ' later written as the receipt time.
            Try
                strDHEMI = p_xmlentrada.Element("enviNFe").Element(sdiNew + "NFe").Element(sdiNew + "infNFe").Element(sdiNew + "ide").Element(sdiNew + "dhEmi")
            Catch ex As Exception
                strDHEMI = p_xmlentrada.Element(sdiNew + "enviNFe").Element(sdiNew + "NFe").Element(sdiNew + "infNFe").Element(sdiNew + "ide").Element(sdiNew + "dhEmi")
            End Try


            ' This copy is used only to read the Id attribute. Removing the namespace declarations
            ' as text lets plain element names match without XNamespace. Only these exact
            ' attribute strings are removed, so any other declaration stays.
            Dim xdocPROT As XDocument = XDocument.Parse(p_xmlentrada.ToString().Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ") _
                                                                               .Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                                               .Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                                               .Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ") _
                                                                               .Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

            strCHVNFE = xdocPROT.Elements("enviNFe").Elements("NFe").Elements("infNFe").First.Attributes("Id").First.Value
            ' Every "NFE" is removed after upper-casing, so an Id of "NFe123" becomes "NFE123" and
            ' then "123".
            strCHVNFE = strCHVNFE.Trim.ToUpper.Replace("NFE", "")

            ' Only the first row is read below, so an empty result ends in the catch, which passes
            ' the error to the caller.
            ds = objRepositorio.fnBuscaDadosProtocolo(Configuracao.Config.Empresa, strCHVNFE)


            ' Only chNFe, dhRecbto, nProt, digVal and cStat vary. The last three come from the
            ' NumProOK, CodVerif and SttrOK columns of the first protocol row.
            docNFe = New XDocument(
                                  <protNFe xmlns="http://www.portalfiscal.inf.br/nfe" versao=<%= Me.strVersao %>>
                                      <infProt>
                                          <tpAmb>1</tpAmb>
                                          <verAplic>SVRS201703011348</verAplic>
                                          <chNFe><%= strCHVNFE %></chNFe>
                                          <dhRecbto><%= strDHEMI %></dhRecbto>
                                          <nProt><%= ds.Tables(0).Rows(0)("NumProOK").ToString %></nProt>
                                          <digVal><%= ds.Tables(0).Rows(0)("CodVerif").ToString %></digVal>
                                          <cStat><%= ds.Tables(0).Rows(0)("SttrOK") %></cStat>
                                          <xMotivo>Autorizado o uso da NF-e</xMotivo>
                                      </infProt>
                                  </protNFe>
                              )

            Dim intSeq As Integer
            ' This seq is the key used below to find the document record that the XML is saved
            ' against.
            intSeq = CInt(ds.Tables(0).Rows(0)("seq"))


            Try
                Resultado = New XDocument(
                                  <nfeProc xmlns="http://www.portalfiscal.inf.br/nfe" versao="4.00">
                                      <%= p_xmlentrada.Element("enviNFe").Element(sdiNew + "NFe") %>
                                  </nfeProc>
                              )

                ' The literal version in nfeProc is replaced with the version read from the batch.
                Resultado.Elements.First.Attribute("versao").Value = strVersao
            Catch ex As Exception
                Resultado = New XDocument(
                                  <nfeProc xmlns="http://www.portalfiscal.inf.br/nfe" versao="4.00">
                                      <%= p_xmlentrada.Element(sdiNew + "enviNFe").Element(sdiNew + "NFe") %>
                                  </nfeProc>
                              )
                Resultado.Elements.First.Attribute("versao").Value = strVersao
            End Try
            'Acrescentando a parte do protocolo...
            Resultado.Element(sdiNew + "nfeProc").Add(docNFe.Elements)

            negDocumento = New sa_log_Documento.negDocumento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Dim lstDocumentos As List(Of sa_log_Documento.basDocumento)
            ' The XML is saved only when a record is found for this company and seq. Its fields
            ' come from the first match, with Status set to Nao and the inclusion date and time
            ' taken from Now.
            lstDocumentos = negDocumento.fnConsulta01(Configuracao.Config.Empresa, CInt(intSeq))
            If lstDocumentos.Count > 0 Then
                lclxmlNFE = New sa_log_Documento.basXmlNFE
                lclxmlNFE.Empresa = Configuracao.Config.Empresa
                lclxmlNFE.Chvnfe = strCHVNFE
                lclxmlNFE.Numped = lstDocumentos.First.Numped
                lclxmlNFE.Seq = lstDocumentos.First.Seq
                lclxmlNFE.Numnf = lstDocumentos.First.Numnf
                lclxmlNFE.Serienf = lstDocumentos.First.Serienf
                lclxmlNFE.Xmlnfe = Resultado
                lclxmlNFE.Status = sa_glo_FuncoesGlobais.enmSimNao.Nao
                lclxmlNFE.Tpmov = lstDocumentos.First.Tpmov
                lclxmlNFE.Tipofc = lstDocumentos.First.Tipofc
                lclxmlNFE.Codfc = lstDocumentos.First.Codfc
                lclxmlNFE.Datainclusao = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
                lclxmlNFE.Horainclusao = sa_glo_FuncoesGlobais.Globais.fnConverterHora(Now)
                lclxmlNFE.Usuario = Configuracao.Config.Usuario
                negDocumento.NegXmlNFE.sbPersistir(lclxmlNFE)
            End If
            negDocumento = Nothing


            ' The built document is returned whether or not a record was found to save it.
            Return Resultado
        Catch ex As Exception
            ' Any failure, including missing protocol rows or a missing element, is passed to
            ' the caller.
            Throw
        End Try


    End Function
#End Region

    ''' <summary>
    ''' Rotina que chama a tela de pesquisa de Cliente
    ''' </summary>
    Public Shared Function fnCapturarCliente() As sa_cad_Cliente.basCliente
        Try
            Dim objCliente As New sa_cad_Cliente.basCliente
            ' Returns whatever the capture screen returns, and any error is rethrown unchanged.
            Return sa_cad_Cliente.negCliente.fnChamarTelaCaptura()
        Catch exO As Exception
            Throw
        End Try
    End Function

End Class
