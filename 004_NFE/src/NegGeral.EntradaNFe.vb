' Part of NegGeral with the entry check for NF-e and NFC-e operations. The chosen enm_MetodoNfe
' picks a list of field names, and the first NFE element under ENTRADA/DADOS/REG must hold, for
' each of them, a non-blank value or child elements. The first field that fails stops the check
' with an exception naming it.
Partial Public Class NegGeral

    ''' <summary>
    ''' Checks the ENTRADA document of an NF-e/NFC-e operation before anything is built: the DADOS/REG/NFE
    ''' fields the operation reads must be there. An operation NegNFE does not send throws, as the MDF-e
    ''' counterpart does.
    ''' </summary>
    Public Shared Sub sbValidarXmlEntradaNFE(ByVal p_xmlEntrada As XDocument, ByVal p_enmMetodo As enm_MetodoNfe)
        Try
            Dim strCampos() As String

            Select Case p_enmMetodo
                Case enm_MetodoNfe.NfeStatusServico
                    strCampos = {"CODUF", "TPAMBIENTE"}
                Case enm_MetodoNfe.NfeConsultaProtocolo
                    strCampos = {"CHNFE", "TPAMBIENTE"}
                Case enm_MetodoNfe.ConsultaNotaEnviada
                    strCampos = {"CNPJ", "MODELO", "SERIE", "NUMNF"}
                Case enm_MetodoNfe.NfeRetRecepcao, enm_MetodoNfe.NFeRetAutorizacao
                    strCampos = {"NRECIBO", "TPAMBIENTE"}
                Case enm_MetodoNfe.NfeInutilizacao
                    strCampos = {"CODUF", "ANO", "CNPJ", "MODELO", "SERIE", "NFINICIAL", "NFFINAL", "JUSTIFICATIVA", "TPAMBIENTE"}
                Case enm_MetodoNfe.Cancelamento
                    strCampos = {"CHNFE", "CNPJ", "NPROTOCOLO", "JUSTIFICATIVA", "TPAMBIENTE"}
                Case enm_MetodoNfe.NFeCartaCorrecao
                    strCampos = {"CHNFE", "CNPJ", "JUSTIFICATIVA", "TPAMBIENTE"}
                Case enm_MetodoNfe.NFeAutorizacao, enm_MetodoNfe.NfeRecepcao
                    strCampos = {"NUMNF", "CNPJ", "CODUF", "CNF", "MODELO", "SERIE", "DTEMISSAO", "TPAMBIENTE", "EMITENTE", "ITEM"}
                ' RecepcaoEvento, NfeConsultaCadastro, NfeConsultaDest and NfeDownloadNF (values
                ' 1, 4, 5 and 6) have no field list, so they land here.
                Case Else
                    Throw New Exception("Metodo não encontrado.")
            End Select

            ' Only the first NFE element is checked and any further NFE elements are ignored; a
            ' root not named ENTRADA also yields Nothing here.
            Dim xmlNFE As XElement = p_xmlEntrada.Elements("ENTRADA").Elements("DADOS").Elements("REG").Elements("NFE").FirstOrDefault

            If xmlNFE Is Nothing Then
                Throw New Exception("Entrada sem ENTRADA/DADOS/REG/NFE.")
            End If

            For Each strCampo As String In strCampos
                ' And binds tighter than OrElse, so a field fails when it is absent, or when its
                ' trimmed text is empty and it has no children. A group such as EMITENTE therefore
                ' passes by its children, while a CNPJ holding only spaces fails.
                If xmlNFE.Element(strCampo) Is Nothing OrElse xmlNFE.Element(strCampo).Value.Trim = "" And Not xmlNFE.Element(strCampo).HasElements Then
                    Throw New Exception("Campo " & strCampo & " não informado em ENTRADA/DADOS/REG/NFE.")
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
