' Turns an electronic invoice (NF-e) XML into a printable page layout and hands it to a print, PDF
' or preview routine. Each public output method stores the logo in a field, calls
' fnMontaImpressao, then passes the resulting basImpressao either to NegImprimir or to a preview
' form. fnMontaImpressao first makes sure the XML carries a usage-authorisation protocol,
' recovering one when it is missing. It then validates the XML unless its emission type is 5, and
' strips namespace declarations so unqualified LINQ axis queries work. When the input already had
' a protocol, fnVerificaTBXMLNFE saves that XML against the matching document if the stored copy
' lacks one.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Impressao
Imports System.Xml
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports System.Xml.Linq
Imports sa_cad_Empresa
Imports sa_cad_Cliente
Imports Configuracao
Imports <xmlns:nfe="http://www.portalfiscal.inf.br/nfe">

Partial Public Class negDanfe

    ''' <summary>
    ''' Repository used by fnVerificaTBXMLNFE to look up the document sequence and invoice number
    ''' for an access key.
    ''' </summary>
    Private objRepositorio As repDanfe
    Private objImpressao As basImpressao
    ''' <summary>
    ''' Each public output method creates this fresh and sets it back to Nothing afterwards, so it
    ''' holds a value only during one call.
    ''' </summary>
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Left and top margins applied to every layout built by fnMontaImpressao.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 1
    Private Const CONST_BordaSuperior As Single = 1

    'Quantidades de tentativas de uma nova buscar de autorização de uso na sefaz
    Private Const CONST_TENTATIVASBUSCA As Integer = 5

    ''' <summary>
    ''' Each public output method assigns this before building the layout, so it always holds the
    ''' logo passed to the current call.
    ''' </summary>
    Private imgLogotipo As Image

    ''' <summary>
    ''' Holds the value returned by Config.fnAtivarLock; it stays empty when a lock was already
    ''' active at construction.
    ''' </summary>
    Private strLockConfig As String

    ''' <summary>
    ''' Passed to NegValidarXmlNfe.sbValidarXmlEntrada on each validation.
    ''' </summary>
    Private strVersao As String = ""
    Private objNegCliente As negCliente
    Sub New(p_intEmpresa As Integer,
            p_strUsuario As String)
        Try
            objRepositorio = New repDanfe
            strLockConfig = ""
            ' The configuration for this company and user is reset and locked only when no lock is
            ' active yet; otherwise the existing configuration is reused as is.
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Function fnAbreTelaSelecaoDataEntradaSaida(p_dtEmissao As Date, p_dtEntradaSaida As Date) As Date
        Try
            ' The issue date and the current entry/exit date seed the form, and the result is
            ' whatever the form exposes in EntradaSaida after the modal dialog closes.
            Dim objSelecionarData As New frmSelecionarData(p_dtEmissao, p_dtEntradaSaida)
            objSelecionarData.ShowDialog()

            fnAbreTelaSelecaoDataEntradaSaida = objSelecionarData.EntradaSaida
            objSelecionarData.Dispose()
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub sbImprimir(p_xmlEntrada As XDocument, p_blnVisualizar As Boolean, p_imgLogotipo As Image, p_intSeq As Integer)
        Try
            imgLogotipo = p_imgLogotipo
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_xmlEntrada, p_blnVisualizar, p_intSeq)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbGerarPDF(p_xmlEntrada As XDocument, p_strCaminho As String, p_imgLogotipo As Image, p_intSeq As Integer)
        Try
            imgLogotipo = p_imgLogotipo
            objNegImpressao = New NegImprimir
            ' PDF output always builds the layout with preview turned off.
            objImpressao = fnMontaImpressao(p_xmlEntrada, False, p_intSeq)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbVisualizarImpressao(p_xmlEntrada As XDocument, p_imgLogotipo As Image, p_intSeq As Integer)
        Try
            imgLogotipo = p_imgLogotipo
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_xmlEntrada, False, p_intSeq)
            ' The built layout goes straight to a modal preview form, which is disposed once it
            ' closes.
            Dim objImpressoes As New frmVisualizar(objImpressao)
            objImpressoes.ShowDialog()
            objImpressoes.Dispose()
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnMontaImpressao(p_xmlEntrada As XDocument, p_blnVisualizar As Boolean, p_intSeq As Integer) As basImpressao
        Try
            Dim blnXmlComProtocoloNFE As Boolean = False
            ' The protocol counts as present only when nfeProc/protNFe/infProt/nProt exists and is
            ' non-blank; any missing step or a whitespace-only number sends the XML through the
            ' recovery paths below.
            If p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc") Is Nothing OrElse
               p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe") Is Nothing OrElse
               p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt") Is Nothing OrElse
               p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt").Element(GetXmlNamespace(nfe) + "nProt") Is Nothing OrElse
               p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt").Element(GetXmlNamespace(nfe) + "nProt").Value.Trim = "" Then
                Try
                    'Tentar adicionar o protocolo de forma genérica no xml da nota
                    p_xmlEntrada = fnAdicionaProtNFE(p_xmlEntrada)
                Catch ex As Exception
                    ' Used when the protocol cannot be added. With a nonzero sequence, the full
                    ' document is read and its protocol is queried, and only a reply whose
                    ' SITUACAO is 0 is accepted. Any other reply, a zero sequence, or any error
                    ' inside this block ends with the same exception message.
                    Try
                        If p_intSeq <> 0 Then
                            Dim objDocumentoCompleto As sa_log_Documento.basDocumentoExtendido
                            objDocumentoCompleto = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario).fnConsultaDocumentoCompleto(Config.Empresa, p_intSeq)
                            p_xmlEntrada = fnConsultaProtocoloNCFe(objDocumentoCompleto)
                            If p_xmlEntrada.<SITUACAO>.Value = 0 Then ' Autorizada
                                ' Only the content of the XMLNFE element of the lookup reply becomes the invoice
                                ' document, and it still goes through the validation below.
                                p_xmlEntrada = New XDocument(p_xmlEntrada.<RETORNO>.<DADOS>.<XMLNFE>.Elements().First())
                            Else
                                Throw New Exception("Xml sem protocolo de de autorização de uso da Sefaz.")
                            End If
                        Else
                            Throw New Exception("Xml sem protocolo de de autorização de uso da Sefaz.")
                        End If
                    Catch
                        Throw New Exception("Xml sem protocolo de de autorização de uso da Sefaz.")
                    End Try
                End Try
            Else
                ' Only XML that arrived with its protocol is later registered by
                ' fnVerificaTBXMLNFE; XML recovered above skips that step.
                blnXmlComProtocoloNFE = True
            End If

            ' Holds a re-parsed copy in which each listed namespace declaration is replaced by a
            ' space, so a root like <nfeProc xmlns="..."> becomes <nfeProc  > and unqualified
            ' queries such as <nfeProc> match; p_xmlEntrada keeps its namespaces.
            Dim myXDoc As XDocument
            Dim intTipoEmi As Integer
            Try
                ' If any element along this path is missing, the exception is caught and the
                ' emission type becomes 0, so such XML still goes through validation.
                intTipoEmi = p_xmlEntrada.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "NFe").Element(GetXmlNamespace(nfe) + "infNFe").Element(GetXmlNamespace(nfe) + "ide").Element(GetXmlNamespace(nfe) + "tpEmis")
            Catch ex As Exception
                intTipoEmi = 0
            End Try

            'Inicializando trecho de verificação se o Xml é da nota pode ser impressa.
            If intTipoEmi <> 5 Then
                ' Validation is skipped only for emission type 5; every other value, including the
                ' 0 fallback, is validated.
                NegValidarXmlNfe.sbValidarXmlEntrada(p_xmlEntrada, strVersao)
            End If

            'Verificando se o xml veio com o protocolo. Base para guardar na tabela TBXMLNFE.
            If blnXmlComProtocoloNFE Then
                ' Errors in this registration are swallowed inside the method, so they never stop
                ' the layout from being built.
                fnVerificaTBXMLNFE(p_xmlEntrada)
            End If

            'Removendo referencia do elmento raiz xmln. Parametro utiliza para que extensão linq possa consultar os elementos da nota.
            myXDoc = XDocument.Parse(p_xmlEntrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

            Dim objImpressao As New basImpressao
            objImpressao.Configuracao.Preview = p_blnVisualizar
            ' The print dialog is always requested, whether or not preview is on.
            objImpressao.Configuracao.ExibeDialogo = True

            'Sub-Rotina que monta o modelo da impressao
            objImpressao.Dados.AddRange(fnMontaModeloBasico(myXDoc))

            'Configurando página
            objImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            ' 297 high by 210 wide, the A4 portrait proportions.
            objImpressao.Configuracao.Tamanho.Altura = 297
            objImpressao.Configuracao.Tamanho.Largura = 210

            objImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            objImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior

            fnMontaImpressao = objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves the protocol-bearing XML as an authorised record when the copy stored for the same
    ''' document lacks a protocol. Any exception, such as a missing key or no matching rows, is
    ''' caught and ignored.
    ''' </summary>
    Private Sub fnVerificaTBXMLNFE(p_xmlEntrada As XDocument)
        Try
            Dim strChvNFE As String
            'Removendo referencia do elmento raiz xmln. Parametro utiliza para que extensão linq possa consultar os elementos da nota.
            strChvNFE = XDocument.Parse(p_xmlEntrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " ")).<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value

            ' The key is read from a stripped copy that additionally removes a default xmldsig
            ' namespace. The first row of the company/key lookup supplies seq and numNf, so an
            ' empty result throws into the silent catch.
            Dim dtProtocoloNotas As DataSet = objRepositorio.fnBuscaDadosProtocolo(Config.Empresa, strChvNFE)
            Dim intSeq As Integer = dtProtocoloNotas.Tables(0).Rows(0).Item("seq")
            Dim strNumNf As String = dtProtocoloNotas.Tables(0).Rows(0).Item("numNf")
            Dim objNegDoc As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim lstDocs As List(Of sa_log_Documento.basDocumento) = objNegDoc.fnConsulta01(Config.Empresa, intSeq)

            ' Nothing is written unless a document exists for the sequence and at least one stored
            ' XML record exists for that sequence and invoice number. Only the first stored record
            ' is checked for a protocol.
            If lstDocs.Count > 0 Then
                Dim lstXMLNFE As List(Of sa_log_Documento.basXmlNFE) = objNegDoc.NegXmlNFE.fnConsulta01(Config.Empresa, intSeq, strNumNf)
                If lstXMLNFE.Count > 0 Then
                    If lstXMLNFE.First.Xmlnfe.Element(GetXmlNamespace(nfe) + "nfeProc") Is Nothing OrElse lstXMLNFE.First.Xmlnfe.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe") Is Nothing OrElse
                        lstXMLNFE.First.Xmlnfe.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt") Is Nothing OrElse
                        lstXMLNFE.First.Xmlnfe.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt").Element(GetXmlNamespace(nfe) + "nProt") Is Nothing OrElse
                        lstXMLNFE.First.Xmlnfe.Element(GetXmlNamespace(nfe) + "nfeProc").Element(GetXmlNamespace(nfe) + "protNFe").Element(GetXmlNamespace(nfe) + "infProt").Element(GetXmlNamespace(nfe) + "nProt").Value.Trim = "" Then

                        ' The new record copies its identifiers from the first document, takes the
                        ' incoming XML with its namespaces intact, is marked Autorizada and is
                        ' stamped with the current date, time and configured user.
                        Dim objXmlNFE As New sa_log_Documento.basXmlNFE
                        objXmlNFE.Empresa = Config.Empresa
                        objXmlNFE.Chvnfe = strChvNFE
                        objXmlNFE.Numped = lstDocs.First.Numped
                        objXmlNFE.Seq = lstDocs.First.Seq
                        objXmlNFE.Numnf = lstDocs.First.Numnf
                        objXmlNFE.Serienf = lstDocs.First.Serienf
                        objXmlNFE.Xmlnfe = p_xmlEntrada
                        objXmlNFE.Status = sa_log_Documento.enmStatusXMLNFE.Autorizada
                        objXmlNFE.Tpmov = lstDocs.First.Tpmov
                        objXmlNFE.Tipofc = lstDocs.First.Tipofc
                        objXmlNFE.Codfc = lstDocs.First.Codfc
                        objXmlNFE.Datainclusao = fnConverterData(Now)
                        objXmlNFE.Horainclusao = fnConverterHora(Now)
                        objXmlNFE.Usuario = Config.Usuario
                        objNegDoc.NegXmlNFE.sbPersistir(objXmlNFE)
                    End If
                End If
            End If

            objNegDoc = Nothing

        Catch ex As Exception
            'Não gerar erro na importação da nota caso ocorra problema
        End Try
    End Sub

End Class
