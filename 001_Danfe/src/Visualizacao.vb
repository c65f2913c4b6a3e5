''' <summary>
''' Parses the input XML string, hands the document to a new negVisualizacao for preview, and
''' returns a RETORNO envelope with SITUACAO 00, or 99 with the escaped exception message if parsing
''' or preview throws.
''' </summary>
Public Class Visualizacao
    Public Function fnVisualizar(ByVal p_strEntrada As String) As String

        Try

            Dim _xmlEntrada As XDocument = XDocument.Parse(p_strEntrada)
            Dim _negVisualizacao As New negVisualizacao

            _negVisualizacao.sbVisualizar(_xmlEntrada)

            fnVisualizar = "<RETORNO>"
            fnVisualizar += "<SITUACAO>00</SITUACAO>"
            fnVisualizar += "<MENSAGEM>Visualização realizada com sucesso.</MENSAGEM>"
            fnVisualizar += "</RETORNO>"

        Catch ex As Exception
            fnVisualizar = "<RETORNO>"
            fnVisualizar += "<SITUACAO>99</SITUACAO>"
            fnVisualizar += "<MENSAGEM>" & System.Security.SecurityElement.Escape(ex.Message) & "</MENSAGEM>"
            fnVisualizar += "</RETORNO>"
        End Try

    End Function
End Class
