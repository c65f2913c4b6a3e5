Imports sa_glo_Componentes
Imports sa_log_Documento

Partial Public Class negNFCE

    ''' <summary>
    ''' Sends the document as an NFC-e to SEFAZ: the ENTRADA of the NFC-e is built and sent by the same routine that
    ''' 001 (Danfe.negDanfe.fnEnviaEmissao) keeps for it, through 004. The observation given goes into the note's
    ''' additional information. Gives back RETORNO with the authorised nfeProc in DADOS/XMLNFE, the service's answer in
    ''' DADOS/RETORNOSEFAZ, SITUACAO and MENSAGEM. A note in contingency (p_blnContingencia) is kept to be sent later
    ''' (SITUACAO "11"), as the pending notes are resent from frmContingencia (fnEnviaContingencia).
    ''' </summary>
    Private Function fnEnviaEmissao(ByVal p_objDocumento As basDocumentoExtendido,
                                    ByVal p_blnContingencia As Boolean,
                                    ByVal p_intTipoEmissao As Integer,
                                    ByVal p_objNFCE As basNFCEExtendida,
                                    ByVal p_strObservacao As String) As XDocument
        Try
            If p_blnContingencia Then
                Return New XDocument(<RETORNO>
                                         <DADOS>
                                             <XMLNFE></XMLNFE>
                                             <RETORNOSEFAZ></RETORNOSEFAZ>
                                         </DADOS>
                                         <SITUACAO>11</SITUACAO>
                                         <MENSAGEM>NFC-e em contingência (tpEmis <%= p_intTipoEmissao %>): será enviada quando o serviço voltar.</MENSAGEM>
                                     </RETORNO>)
            End If

            If p_strObservacao IsNot Nothing AndAlso p_strObservacao.Trim <> "" Then
                p_objDocumento.Obs = (If(p_objDocumento.Obs, "").Trim & " " & p_strObservacao.Trim).Trim
            End If

            Dim xmlRetorno As XDocument = New Danfe.negDanfe(Config.Empresa, Config.Usuario).fnEnviaEmissao(p_objDocumento, objEmpresa)

            ' The routine keeps the service's XMLENVIO (the nfeProc) inside XMLNFE; the callers read the nfeProc there.
            Dim xmlNFE As XElement = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First
            Dim xmlEnvio As XElement = xmlNFE.Element("XMLENVIO")
            If xmlEnvio IsNot Nothing Then
                xmlEnvio.Remove()
                xmlNFE.Add(xmlEnvio.Elements)
            End If
            If xmlRetorno.<RETORNO>.<DADOS>.<RETORNOSEFAZ>.FirstOrDefault Is Nothing Then
                xmlRetorno.<RETORNO>.<DADOS>.First.Add(New XElement("RETORNOSEFAZ", xmlNFE.Elements.Select(Function(Elemento) New XElement(Elemento))))
            End If
            Return xmlRetorno
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "Rotina: fnEnviaEmissao", ex)
            Throw ex
        End Try
    End Function

End Class
