''' <summary>
''' Swaps each non-empty key for its value, in list order, so a later key can also match text
''' inserted by an earlier value.
''' </summary>
<Serializable>
Public Class basPadroesDeSubstituicao

    Public Property Padrao As New List(Of basPadrao)

    ''' <summary>
    ''' O texto com cada chave trocada pelo seu valor.
    ''' </summary>
    Public Function fnSubstitui(p_strTexto As String) As String
        Try
            For Each objPadrao In Padrao
                If Not String.IsNullOrEmpty(objPadrao.Chave) Then
                    ' A Nothing value removes the key.
                    p_strTexto = p_strTexto.Replace(objPadrao.Chave, If(objPadrao.Valor, ""))
                End If
            Next
            Return p_strTexto
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
