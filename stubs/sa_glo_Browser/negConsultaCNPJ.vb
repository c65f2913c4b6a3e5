''' <summary>
''' Stand-in for the CNPJ lookup on the Receita site, which this machine can't reach. It answers
''' in the lookup's own shape, RETORNO with SITUACAO and MENSAGEM: 99 for a CNPJ that doesn't have
''' 14 digits, otherwise 99 saying that the lookup is not available, so the screens fill nothing
''' and show the message.
''' </summary>
Public Class negConsultaCNPJ

    Public Function fnConsultaCNPJSincrono(ByVal p_strCNPJ As String) As XDocument
        Dim strDigitos As String = New String(p_strCNPJ.Where(Function(c) Char.IsDigit(c)).ToArray)
        Dim strMensagem As String
        If strDigitos.Length <> 14 Then
            strMensagem = "CNPJ inválido: " & p_strCNPJ
        Else
            strMensagem = "Consulta do CNPJ " & strDigitos & " na Receita indisponível."
        End If
        Return New XDocument(<RETORNO>
                                 <SITUACAO>99</SITUACAO>
                                 <DADOS></DADOS>
                                 <MENSAGEM><%= strMensagem %></MENSAGEM>
                             </RETORNO>)
    End Function

End Class
