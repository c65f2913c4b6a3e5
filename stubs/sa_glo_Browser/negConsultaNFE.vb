''' <summary>
''' Stand-in for the download of an NF-e by its access key from the national portal, which this machine can't
''' reach. It answers in the lookup's own shape, RETORNO with SITUACAO and MENSAGEM: 99 for a key that doesn't
''' have 44 digits, otherwise 99 saying that the download is not available.
''' </summary>
Public Class negConsultaNFE

    Public Function fnConsultaNFESincrono(ByVal p_strChave As String, ByVal p_blnEvento As Boolean) As XDocument
        Dim strDigitos As String = New String(p_strChave.Where(Function(c) Char.IsDigit(c)).ToArray)
        Dim strMensagem As String
        If strDigitos.Length <> 44 Then
            strMensagem = "Chave de NF-e inválida: " & p_strChave
        Else
            strMensagem = "Consulta da NF-e " & strDigitos & " no portal indisponível."
        End If
        Return New XDocument(<RETORNO>
                                 <SITUACAO>99</SITUACAO>
                                 <MENSAGEM><%= strMensagem %></MENSAGEM>
                             </RETORNO>)
    End Function

End Class
