' Prints a separation slip for either a stored document or an order, and returns a status string
' made of a code and a message joined by a backslash. A non-blank sequence loads the full
' document. Otherwise the order is loaded and rebuilt as a document with seq 0 and its items
' copied over. That document is then handed to the print routine.
Imports sa_log_Documento
Imports sa_log_AtendimentoCliente


Public Class ImpressaoNFCE
    Public Function fnImprimirSeparacao(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSeq As String, ByVal p_strNumPed As String) As String
        Try
            Dim strRetorno As String = "00" & "\" & "Ok"
            Dim clsImpress As New negImpNFCE
            Dim objDoc As basDocumentoExtendido = Nothing

            If p_strSeq.Trim <> "" Then 'Documento
                Dim clsDocumento As New negDocumento(p_strEmpresa, p_strUsuario)
                objDoc = clsDocumento.fnConsultaDocumentoCompleto(p_strEmpresa, p_strSeq)
            Else 'Pedido
                Dim clsPed As New negAtendimentoCliente(p_strEmpresa, p_strUsuario)
                Dim objPedido As basAtendimentoClienteExtendido
                objPedido = clsPed.fnConsultaExtendidoUnico(p_strEmpresa, p_strNumPed)
                ' An order that is missing or has no items leaves objDoc as Nothing, so the caller
                ' gets code 23 just as for an unknown document.
                If Not objPedido Is Nothing Then
                    If objPedido.Item.Count > 0 Then
                        objDoc = New basDocumentoExtendido With {.Empresa = p_strEmpresa, .Numped = objPedido.Numped, .Codfc = objPedido.Codcli, .Tipofc = 1, .Seq = 0, .Vendedor = objPedido.Codvendedor, .Valtotnota = objPedido.Valped}
                        For Each itm In objPedido.Item
                            objDoc.Itens.Add(New basItemDocumento With {.Empresa = p_strEmpresa, .Codmat = itm.Codmat, .Codmat2 = itm.Codmat2, .Valtotal = itm.Valtotal, .Valunit = itm.Valunit, .Qtdmat = itm.Qtdmat, .Dscmat = itm.Dscmat})
                        Next
                    End If
                End If
            End If

            ' Code 00 is returned only after the print call finishes without throwing.
            If Not objDoc Is Nothing Then
                clsImpress.sbImprimirSeparacao(objDoc, 0)
            Else
                strRetorno = "23" & "\" & "Documento/Pedido não encontrado."
            End If

            Return strRetorno
        Catch ex As Exception
            ' Any failure in lookup or printing, including a Nothing sequence argument failing on
            ' Trim, is turned into code 99 with the exception message instead of being raised.
            Return "99" & "\" & ex.Message
        End Try
    End Function
End Class
