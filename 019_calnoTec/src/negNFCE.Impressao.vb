Imports System.IO
Imports System.ServiceModel.Channels
Imports sa_fin_Financeiro
Imports Configuracao.OtimizacaoConsultas
Imports Newtonsoft.Json
Imports sa_pdv_PDV
Imports sa_glo_Componentes

Imports System.Windows.Forms
Partial Public Class negNFCE

#Region " Impressão "

    ''' <summary>
    ''' Comando para envio dos criterios de Impressão da NFC-e
    ''' </summary>
    ''' <param name="p_xmlNFCE">XmL</param>
    ''' <param name="p_blnCompleta">Impressão Completa ou Simplificada da NFC-e</param>
    ''' <param name="p_blnReimpressao">Indica se eh um reimpressao ou não</param>
    ''' <param name="p_blnCancelada">Indica se eh um nota cancelada</param>
    ''' <param name="p_strProtocoloCancelamento">Protocolo de cancelamento</param>
    Public Sub sbImprimir(p_xmlNFCE As XDocument, p_blnCompleta As Boolean, p_blnReimpressao As Boolean, p_blnCancelada As Boolean, p_strProtocoloCancelamento As String,
                          p_strMensagem As String, p_DataHoraCancelamento As String, p_strImagemLogo As String, p_strVendedor As String)

        Try
            Dim p_bmpImagemLogo As Drawing.Image

            ' A blank path or a file that does not exist falls back to the built-in logo, so
            ' printing never stops for lack of a logo.
            If p_strImagemLogo.Trim() <> "" AndAlso File.Exists(p_strImagemLogo) Then
                p_bmpImagemLogo = New Bitmap(p_strImagemLogo)
            Else
                p_bmpImagemLogo = My.Resources.Logotipo
            End If

            ' Hands off to the XDocument overload, which logs any failure before rethrowing.
            Try
                Call sbImprimir(p_xmlNFCE, p_blnCompleta, p_blnReimpressao, p_blnCancelada, p_strProtocoloCancelamento, p_strMensagem, p_DataHoraCancelamento, p_bmpImagemLogo, p_strVendedor)
            Finally
                p_bmpImagemLogo.Dispose()
            End Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Comando para envio dos criterios de Impressão da NFC-e
    ''' </summary>
    ''' <param name="p_intSEQ">SEQ da NF</param> 
    ''' <param name="p_strNumNF">Numero da NF</param> 
    ''' <param name="p_blnCompleta">Impressão Completa ou Simplificada da NFC-e</param>
    ''' <param name="p_blnReimpressao">Indica se eh um reimpressao ou não</param>
    ''' <param name="p_blnCancelada">Indica se eh um nota cancelada</param>
    ''' <param name="p_strProtocoloCancelamento">Protocolo de cancelamento</param> 
    Public Sub sbImprimir(p_intSEQ As Integer, p_strNumNF As String, p_blnCompleta As Boolean, p_blnReimpressao As Boolean, p_blnCancelada As Boolean, p_strProtocoloCancelamento As String,
                          p_strMensagem As String, p_DataHoraCancelamento As String, p_imgImagemLogo As Drawing.Image, p_strVendedor As String)

        Try

            Dim objXmlNFCE As List(Of sa_log_Documento.basXmlNFE)
            ' The stored XML is looked up by the configured company, sequence and invoice number.
            objXmlNFCE = objNegocioDocumento.NegXmlNFE.fnConsulta01(Configuracao.Config.Empresa, p_intSEQ, p_strNumNF)

            ' When no stored XML matches, nothing is printed and no error is raised.
            If objXmlNFCE.Count > 0 Then
                ' Only the first matching record is printed.
                Call sbImprimir(objXmlNFCE.First.Xmlnfe, p_blnCompleta, p_blnReimpressao, p_blnCancelada, p_strProtocoloCancelamento, p_strMensagem, p_DataHoraCancelamento, p_imgImagemLogo, p_strVendedor)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Comando para envio dos criterios de Impressão da NFC-e
    ''' </summary>
    ''' <param name="p_xmlNFCE">XmL</param>
    ''' <param name="p_blnCompleta">Impressão Completa ou Simplificada da NFC-e</param>
    Public Sub sbImprimir(p_xmlNFCE As XDocument, p_blnCompleta As Boolean, p_blnReimpressao As Boolean, p_blnCancelada As Boolean, p_strProtocoloCancelamento As String,
                          p_strMensagem As String, p_DataHoraCancelamento As String, p_imgImagemLogo As Drawing.Image, p_strVendedor As String)

        Try
            Dim objImpressao As New negImpNFCE

            Dim objDadosExtras As New clsDadosExtrasImpNFCE
            objDadosExtras.CSC = objEmpresa.CSCNFCE
            ' Both tax authority addresses depend on the company's state and the configured
            ' environment, so they must match the environment the invoice was issued in.
            objDadosExtras.EnderecoSEFAZCons = fnBuscaEnderecoConsultaWeb(objEmpresa.Uf, Configuracao.Config.IN_AmbienteNFCE)
            objDadosExtras.EnderecoSEFAZqrcode = fnBuscaEnderecoConsultaQRCode(objEmpresa.Uf, Configuracao.Config.IN_AmbienteNFCE)
            objDadosExtras.Mensagem = p_strMensagem
            objDadosExtras.Reimpressao = p_blnReimpressao
            objDadosExtras.Cancelada = p_blnCancelada
            objDadosExtras.ProtocoloCancelamento = p_strProtocoloCancelamento
            objDadosExtras.DataHoraCancelamento = p_DataHoraCancelamento
            objDadosExtras.Vendedor = p_strVendedor


            ' The logo is passed only to standard printing; thermal printing receives no image.
            If Not negImpNFCE.fnVerificaTermica() Then
                objImpressao.sbImprimir(p_xmlNFCE, p_blnCompleta, objDadosExtras, p_imgImagemLogo)
            Else
                objImpressao.sbImprimirTermica(p_xmlNFCE, p_blnCompleta, objDadosExtras)

            End If


            objImpressao = Nothing

        Catch ex As Exception
            ' The error is logged before rethrowing so the cause is recorded even if the caller
            ' only shows a message.
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Prints the full invoice rather than the receipt layout, and logs any failure before
    ''' rethrowing.
    ''' </summary>
    Public Sub sbImprimirNFE(p_xmlNFCE As XDocument, p_imgImagemLogo As Drawing.Image, p_intSeq As Integer)

        Try

            Dim objImprimirDanfe As Danfe.negDanfe = New Danfe.negDanfe(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            objImprimirDanfe.sbImprimir(p_xmlNFCE, True, p_imgImagemLogo, p_intSeq)

        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try

    End Sub

#End Region

End Class
