''' <summary>
''' Calls negXmlServico.sbAbreTelaXmlServico with the company and user strings and turns the outcome
''' into a RETORNO XML string. The caller gets a status code rather than an exception. Unlike Email,
''' nothing is logged and there is no STATUS element. The message is escaped so the reply stays
''' valid XML.
''' </summary>
Public Class ExportarXMLNFSE
    Public Function fnTelaDanfeXmlNfse(ByVal p_strEmpresa As String, ByVal p_strUsuario As String) As String
        Try
            ' The reply is 00 as soon as sbAbreTelaXmlServico returns. Any exception from it
            ' becomes 99 carrying its message.
            negXmlServico.sbAbreTelaXmlServico(p_strEmpresa, p_strUsuario)

            fnTelaDanfeXmlNfse = "<RETORNO>"
            fnTelaDanfeXmlNfse &= "<SITUACAO>00</SITUACAO>"
            fnTelaDanfeXmlNfse &= "<MENSAGEM></MENSAGEM>"
            fnTelaDanfeXmlNfse &= "</RETORNO>"

        Catch ex As Exception
            fnTelaDanfeXmlNfse = "<RETORNO>"
            fnTelaDanfeXmlNfse &= "<SITUACAO>99</SITUACAO>"
            fnTelaDanfeXmlNfse &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnTelaDanfeXmlNfse &= "</RETORNO>"

        End Try


    End Function
End Class
