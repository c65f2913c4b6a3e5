Imports Impressao
Imports Configuracao

Partial Public Class negImpNFCE

    ''' <summary>Height of an item line of the page receipt, as the report of the same layout uses (negRelatorioNFCERelatorio).</summary>
    Private Const CONST_AlturaLinhaItem As Single = 4.55!
    ''' <summary>Characters a line of the receipt's message holds.</summary>
    Private Const CONST_LarguraMensagem As Integer = 48
    ''' <summary>
    ''' Characters of an item's description on the thermal receipt: the condensed row is 55 columns, of which the item
    ''' number takes 15.
    ''' </summary>
    Private Const CONST_TamDescItemTermica As Integer = 40

    ''' <summary>
    ''' Prints the NFC-e receipt (DANFE NFC-e) of the XML on the page printer, with the logo. The builders read the
    ''' nfeProc by unqualified names, so the NF-e namespace is taken off first, as 001 does for its DANFE.
    ''' </summary>
    Public Sub sbImprimir(ByVal p_xmlNFCE As XDocument, ByVal p_blnCompleta As Boolean, ByVal p_objDadosExtras As clsDadosExtrasImpNFCE, ByVal p_imgImagemLogo As Image)
        Try
            objDadosExtras = p_objDadosExtras
            Dim objNegImpressao As New NegImprimir
            objNegImpressao.sbImprimir(fnMontaImpressao(fnSemNamespace(p_xmlNFCE), p_blnCompleta, p_imgImagemLogo))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The nfeProc without the NF-e namespace declaration, so that its elements answer to unqualified names.</summary>
    Private Shared Function fnSemNamespace(ByVal p_xmlNFCE As XDocument) As XDocument
        Return XDocument.Parse(p_xmlNFCE.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", ""))
    End Function

    ''' <summary>Prints the NFC-e receipt of the XML on the thermal printer of the settings (port, speed, model).</summary>
    Public Sub sbImprimirTermica(ByVal p_xmlNFCE As XDocument, ByVal p_blnCompleta As Boolean, ByVal p_objDadosExtras As clsDadosExtrasImpNFCE)
        Try
            objDadosExtras = p_objDadosExtras
            Dim objPrint As New basImpressaoTermica
            objPrint.EspacamentoPadrao = 5
            objPrint.Valores = fnMontaValoresTermica(fnSemNamespace(p_xmlNFCE), p_blnCompleta)
            ' As for the cash slips: any model but the three named ones goes to the bematech driver.
            If Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpCentro Then
                objPrint.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.centro)
            ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpControlID Then
                objPrint.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.control_id)
            ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.ImpSmallTrast Then
                objPrint.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Slimtrast)
            Else
                objPrint.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.bematech)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
