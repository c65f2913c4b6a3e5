Public Class Exportar
    Public Function g(ByVal p_strEmpresa As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strNotaInicial As String, ByVal p_strNotaFinal As String) As String
        Try
            Dim xExportar As New negExportar

            ' The date and note range strings are passed on unchanged. The success message is
            ' returned only if the export finishes without throwing.
            xExportar.sbExportarXML(p_strEmpresa, p_strDataInicial, p_strDataFinal, p_strNotaInicial, p_strNotaFinal)

            g = "<RETORNO>"
            g &= "<SITUACAO>00</SITUACAO>"
            g &= "<MENSAGEM>Exportação realizada com sucesso.</MENSAGEM>"
            g &= "</RETORNO>"

        Catch ex As Exception
            g = "<RETORNO>"
            g &= "<SITUACAO>99</SITUACAO>"
            g &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            g &= "</RETORNO>"

        End Try
    End Function
End Class
