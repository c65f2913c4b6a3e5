' Turns an XML request into a call to an electronic invoice web service and returns the XML reply.
' The constructor resets the configuration for a company and user and loads the endpoint addresses
' for either NFCe or NFe. fnExecutarNfe logs and validates the input, then reads environment,
' state, version and contingency flags into instance fields. It must set these fields before
' sbInicializaEndPoint and the chosen handler run, because both work from the same environment and
' field state.
Imports System.ServiceModel
Imports sa_glo_FuncoesGlobais
Imports BancoDados
Imports Configuracao
Imports NFE.wsNfeRecepcao

Partial Public Class NegNFE

    ''' <summary>
    ''' These fields hold per-request settings. fnExecutarNfe overwrites them on each call, but
    ''' strUF and strVersao are only assigned when their tags are present, so otherwise they keep
    ''' the previous call's values on the same instance.
    ''' </summary>
    Private strUF As String
    Private strVersao As String
    Private strContingencia As String

    Private enmAuxTipoAmbiente As NegGeral.enm_AmbienteNfe
    Private objEnderecos As clsEnderecosNFE

    ''' <summary>
    ''' Web-service client fields, one per service, with separate fields for the version 4 services.
    ''' </summary>
    Private objRecepcaoEvento As wsRecepcaoEvento.RecepcaoEvento
    Private objNfeRecepcao As wsNfeRecepcao.NfeRecepcao2
    Private objNfeRetRecepcao As wsNfeRetRecepcao.NfeRetRecepcao2
    Private objNfeConsultaCadastro As wsNfeConsultaCadastro.CadConsultaCadastro2
    Private objNfeConsultaDest As wsNfeConsultaDest.NfeConsultaDest
    Private objNfeDownloadNF As wsNfeDownloadNF.NfeDownloadNF
    Private objNfeInutilizacao As wsNfeInutilizacao.NfeInutilizacao2
    Private objNfeConsultaProtocolo As wsNfeConsultaProtocolo.NfeConsulta2
    Private objNfeStatusServico As wsNfeStatusServico.NfeStatusServico2
    Private objNFeAutorizacao As wsNFeAutorizacao.NFeAutorizacao
    Private objNFeRetAutorizacao As wsNFeRetAutorizacao.NfeRetAutorizacao
    Private objNfeStatusServico4 As NfeStatusServico4.NFeStatusServico4
    Private objNfeAutorizacao4 As NFeAutorizacao4.NFeAutorizacao4
    Private objNfeRetAutorizacao4 As NFeRetAutorizacao4.NFeRetAutorizacao4
    Private objNfeConsultaProtocolo4 As NfeConsulta4.NFeConsultaProtocolo4
    Private objNfeInutilizacao4 As nfeinutilizacao4.NFeInutilizacao4
    Private objNfeRecepcaoEvento4 As RecepcaoEvento4.NFeRecepcaoEvento4

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_blnNFCE As Boolean)
        Try

            ' An active lock is forced off before the configuration is cleared, so the reset for
            ' this company and user is not blocked by a lock still held.
            If Config.LockAtivo Then
                Config.sbForcarDesativarLock()
            End If

            Config.sbLimparConfig(p_intEmpresa, p_strUsuario)

            ' IIf returns Object and evaluates both branches, so the chosen enum value is
            ' converted through CInt and back to enm_TipoEnderecos.
            objEnderecos = NegGeral.fnCarregaEnderecos(CType(CInt(IIf(p_blnNFCE, NegGeral.enm_TipoEnderecos.NFCe, NegGeral.enm_TipoEnderecos.NFe)), NegGeral.enm_TipoEnderecos))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnExecutarNfe(p_xmlEntradaXml As XDocument,
                                  p_enmMetodo As NegGeral.enm_MetodoNfe) As XDocument
        Try

            Dim xmlRetorno As XDocument = Nothing

            ' The raw input is logged before validation, so even rejected requests leave a log
            ' entry.
            NegGeral.Grava_Log("Entrada: " + p_xmlEntradaXml.ToString, "NFE", p_enmMetodo.ToString, False)
            NegGeral.sbValidarXmlEntradaNFE(p_xmlEntradaXml, p_enmMetodo)

            ' A missing TPAMBIENTE defaults to Homologacao. A present but non-numeric value makes
            ' CInt throw, which aborts the call.
            If p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value IsNot Nothing Then
                enmAuxTipoAmbiente = CType(CInt(p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value), NegGeral.enm_AmbienteNfe)
            Else
                enmAuxTipoAmbiente = NegGeral.enm_AmbienteNfe.Homologacao
            End If

            ' The state code under AUXILIAR takes priority. The one under DADOS/REG/NFE is used
            ' only when the first is absent, and the number is then mapped to a state through
            ' Globais.fnCodigoUF.
            If p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value IsNot Nothing Then
                strUF = Globais.fnCodigoUF(CInt(p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value))
            ElseIf p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CODUF>.Value IsNot Nothing Then
                strUF = Globais.fnCodigoUF(CInt(p_xmlEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.<CODUF>.Value))
            End If

            If p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<VERSAO>.Value IsNot Nothing Then
                strVersao = p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<VERSAO>.Value
            End If

            ' A missing CONTINGENCIA tag becomes "NAO", so strContingencia is never Nothing after
            ' this point.
            If p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CONTINGENCIA>.Value IsNot Nothing Then
                strContingencia = p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CONTINGENCIA>.Value
            Else
                strContingencia = "NAO"
            End If

            Dim strNfeContingenciaNFCe As String

            If p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CONTINGENCIANFCE>.Value IsNot Nothing Then
                strNfeContingenciaNFCe = p_xmlEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CONTINGENCIANFCE>.Value
            Else
                strNfeContingenciaNFCe = "NAO"
            End If

            NegGeral.Grava_Log("Config: UF: " + strUF + " Versão: " + strVersao + " Contigencia: " + strContingencia + " Contingencia NFCE: " + strNfeContingenciaNFCe, "NFE", p_enmMetodo.ToString, False)

            ' Endpoints are set up for the requested method and environment before the dispatch
            ' below, so each handler talks to the matching address.
            sbInicializaEndPoint(p_enmMetodo, enmAuxTipoAmbiente)

            Select Case p_enmMetodo
                Case NegGeral.enm_MetodoNfe.NfeRecepcao
                    xmlRetorno = fnNfeRecepcao(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NfeRetRecepcao
                    xmlRetorno = fnNFeRetRecepcaoLote(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NfeInutilizacao
                    xmlRetorno = fnNFeInutilizacao(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NfeConsultaProtocolo
                    xmlRetorno = fnNFeConsultaNF(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.ConsultaNotaEnviada
                    xmlRetorno = fnNFeConsultaNotaEnviada(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NfeStatusServico
                    xmlRetorno = fnNFeStatusServico(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NFeAutorizacao
                    ' Only "NAO" after trimming and upper-casing means no NFCe contingency. For
                    ' example, " nao " passes False, while "SIM" or any other text passes True.
                    If strNfeContingenciaNFCe.Trim.ToUpper = "NAO" Then
                        xmlRetorno = fnNfeAutorizacao(p_xmlEntradaXml, enmAuxTipoAmbiente, False)
                    Else
                        xmlRetorno = fnNfeAutorizacao(p_xmlEntradaXml, enmAuxTipoAmbiente, True)
                    End If

                Case NegGeral.enm_MetodoNfe.NFeRetAutorizacao
                    xmlRetorno = fnNFeRetAutorizacao(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.Cancelamento
                    xmlRetorno = fnNFeCancelamento(p_xmlEntradaXml, enmAuxTipoAmbiente)

                Case NegGeral.enm_MetodoNfe.NFeCartaCorrecao
                    xmlRetorno = fnNFeCartaCorrecao(p_xmlEntradaXml, enmAuxTipoAmbiente)

                ' An enm_MetodoNfe value with no case here is rejected instead of returning
                ' Nothing.
                Case Else
                    Throw New Exception("Metodo não encontrado.")
            End Select

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
