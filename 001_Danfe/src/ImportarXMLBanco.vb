''' <summary>
''' Passes the company and user strings to negImportarXmlBanco.sbAbreTelaImportaXmlBanco and reports
''' the result as a RETORNO XML string, so no exception escapes. The reply has the same shape as
''' ExportarXMLNFSE: SITUACAO and MENSAGEM only, with no STATUS element and no log call. The
''' exception message is escaped for XML.
''' </summary>
Public Class ImportarXMLBanco
    Public Function frmTelaImportaXmlBanco(ByVal p_strEmpresa As String, ByVal p_strUsuario As String) As String
        Try
            ' The reply is 00 once sbAbreTelaImportaXmlBanco returns. Any exception it raises
            ' becomes 99 carrying its message.
            negImportarXmlBanco.sbAbreTelaImportaXmlBanco(p_strEmpresa, p_strUsuario)

            frmTelaImportaXmlBanco = "<RETORNO>"
            frmTelaImportaXmlBanco &= "<SITUACAO>00</SITUACAO>"
            frmTelaImportaXmlBanco &= "<MENSAGEM></MENSAGEM>"
            frmTelaImportaXmlBanco &= "</RETORNO>"

        Catch ex As Exception
            frmTelaImportaXmlBanco = "<RETORNO>"
            frmTelaImportaXmlBanco &= "<SITUACAO>99</SITUACAO>"
            frmTelaImportaXmlBanco &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            frmTelaImportaXmlBanco &= "</RETORNO>"

        End Try

    End Function
End Class
