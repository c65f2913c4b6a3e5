''' <summary>
''' Passes the company, date range and note-number range unchanged to negExportar.sbExportarXML and
''' wraps the result in the same RETORNO reply used elsewhere. The reply carries SITUACAO 00 with a
''' fixed success message when the call returns, or 99 with the XML-escaped exception message when
''' anything throws.
''' </summary>
Public Class Exportar
    Public Function fnExportarXML(ByVal p_strEmpresa As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strNotaInicial As String, ByVal p_strNotaFinal As String) As String
        Try
            Dim xExportar As New negExportar

            xExportar.sbExportarXML(p_strEmpresa, p_strDataInicial, p_strDataFinal, p_strNotaInicial, p_strNotaFinal)

            fnExportarXML = "<RETORNO>"
            fnExportarXML &= "<SITUACAO>00</SITUACAO>"
            fnExportarXML &= "<MENSAGEM>Exportação realizada com sucesso.</MENSAGEM>"
            fnExportarXML &= "</RETORNO>"

        Catch ex As Exception
            fnExportarXML = "<RETORNO>"
            fnExportarXML &= "<SITUACAO>99</SITUACAO>"
            fnExportarXML &= "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnExportarXML &= "</RETORNO>"

        End Try
    End Function
End Class
