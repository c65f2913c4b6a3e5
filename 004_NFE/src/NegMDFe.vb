' Entry point for MDFe operations. The constructor prepares shared configuration, loads the MDFe
' endpoint set and opens a repository for the company. fnExecutarMDFe logs and validates the
' incoming XML, then reads the environment, UF and version from it into instance fields. It
' initializes the endpoints for the requested method and hands the XML to that method's handler.
' The handler's XDocument is returned unchanged, so each call depends on the constructor having
' run first and on the fields set earlier in the same call.
Imports System.Data.SqlClient
Imports System.Xml
Imports Danfe
Imports System.Xml.Linq
Imports NFE.cls_WsEnderecosNfe

Partial Public Class NegMDFe

#Region "DECLARAÇÕES DE OBJETOS"

    Private strUF As String
    Private strVersao As String
    Private strContingencia As String

    ''' <summary>
    ''' Environment used for the current call; set on every call to fnExecutarMDFe and passed to
    ''' sbInicializaEndPoint and to the chosen handler.
    ''' </summary>
    Private enmAuxTipoAmbiente As NegGeral.enm_AmbienteNfe

    Private objEnderecos As clsEnderecosNFE

    Private objRepositorio As RepMDFE

    ''' <summary>
    ''' Fields typed as the service proxies for each MDFe operation; none is assigned in the code
    ''' shown here.
    ''' </summary>
    Private objMDFeRecepcaoEvento As wsMDFeRecepcaoEvento.MDFeRecepcaoEvento
    Private objMDFeRecepcao As wsMDFeRecepcao.MDFeRecepcao
    Private objMDFeRetRecepcao As wsMDFeRetRecepcao.MDFeRetRecepcao
    Private objMDFeConsulta As wsMDFeConsulta.MDFeConsulta
    Private objMDFeConsultaNaoEnc As wsMDFeConsultaNaoEnc.MDFeConsNaoEnc
    Private objMDFeStatusServico As wsMDFeStatusServico.MDFeStatusServico


#End Region

#Region "NEGÓCIO"

    ''' <summary>
    ''' Clears any active configuration lock before resetting the configuration for the given
    ''' company and user, so a lock left behind by an earlier run does not block the reset.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String) ' Tratativa de erro de lock

        Try

            If Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbForcarDesativarLock()
            End If

            Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)

            objEnderecos = NegGeral.fnCarregaEnderecos(NegGeral.enm_TipoEnderecos.MDFe)

            objRepositorio = New RepMDFE(p_intEmpresa)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Routes one request: log, validate, read the settings from the XML, set up the endpoints,
    ''' then dispatch to the handler for p_enmMetodo.
    ''' </summary>
    Public Function fnExecutarMDFe(p_xmlEntradaXml As XDocument, p_enmMetodo As NegGeral.enm_MetodoMDFe) As XDocument
        '=====================================================================================================
        '
        ' DESCRIÇÃO.: Função Principal de execução Mdfe
        '
        '=====================================================================================================
        Try
            Dim xmlRetorno As XDocument = Nothing


            'Grava o log
            NegGeral.Grava_Log("Entrada: " + p_xmlEntradaXml.ToString, "MDFe", p_enmMetodo.ToString)

            'Valida os dados de entrada XML
            NegGeral.sbValidarXmlEntradaMDFe(p_xmlEntradaXml, p_enmMetodo)


            ' A missing or empty TPAMBIENTE compares equal to Nothing in VB string comparison, so
            ' either case falls back to Homologacao.
            If p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("TPAMBIENTE").Value <> Nothing Then
                ' The element text is converted implicitly to the enum, so it must be numeric; for
                ' example, "1" becomes the member whose value is 1.
                enmAuxTipoAmbiente = p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("TPAMBIENTE").Value
            Else
                enmAuxTipoAmbiente = NegGeral.enm_AmbienteNfe.Homologacao
            End If

            'TRATANDO UF A PARTIR DO XML DE ENTRADA
            '==========================================================
            If p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("CODUF").Value <> Nothing Then
                strUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(CInt(p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("CODUF").Value))

            ElseIf p_xmlEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("MDFE").Elements("CODUF").Value <> Nothing Then
                strUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(CInt(p_xmlEntradaXml.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("MDFE").Elements("CODUF").Value))
            End If

            ' As with UF, strVersao is only overwritten when VERSAO is given, so an absent value
            ' keeps the version from an earlier call.
            If p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("VERSAO").Value <> Nothing Then
                strVersao = p_xmlEntradaXml.Elements("ENTRADA").Elements("AUXILIAR").Elements("REG").Elements("VERSAO").Value
            End If
            NegGeral.Grava_Log("Config: " + "UF: " + strUF + " Versão: " + strVersao, "MDFe", p_enmMetodo.ToString)

            'Inicializo os EndPoint's para o envio do XML
            sbInicializaEndPoint(p_enmMetodo, enmAuxTipoAmbiente)

            'Trata qual método a ser executado dentro deste namespace
            '==========================================================
            Select Case p_enmMetodo
                Case NegGeral.enm_MetodoMDFe.MDFeRecepcao
                    xmlRetorno = fnMDFeRecepcao(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.MDFeRetRecepcao
                    xmlRetorno = fnMDFeRetRecepcaoLote(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.MDFeConsulta
                    xmlRetorno = fnMDFeConsultaDF(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.MDFeConsNaoEnc
                    xmlRetorno = fnMDFeConsultaDFNaoEnc(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.Cancelamento
                    xmlRetorno = fnMDFeCancelamento(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.Encerramento
                    xmlRetorno = fnMDFeEncerramento(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.InclusaoCondutor
                    xmlRetorno = fnMDFeInclusaoCondutor(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoMDFe.MDFeStatusServico
                    xmlRetorno = fnMDFeStatusServico(p_xmlEntradaXml, enmAuxTipoAmbiente)

                ' Any method value without a handler is rejected rather than returning Nothing.
                Case Else
                    Throw New Exception("Metodo não encontrado.")

            End Select

            Return xmlRetorno

        Catch ex As Exception
            Throw ex

        End Try
    End Function

#End Region


End Class
