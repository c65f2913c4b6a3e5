''' <summary>
''' Escolhe a classe de layout (boleto, remessa e retorno) pelo código do banco da conta.
''' </summary>
Public Class facBancos
    ''' <summary>
    ''' Being private, this constructor means the class cannot be instantiated; callers use the
    ''' shared fnCriar.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each call returns a new instance.
    ''' </summary>
    Public Shared Function fnCriar(ByVal p_strCodigoBanco As String) As IBanco
        Try
            ' Trim removes only spaces, so "1" or "01" does not match "001" and falls through to
            ' the exception.
            Select Case p_strCodigoBanco.Trim
                Case "237"
                    Return New clsBancoBradesco
                Case "104"
                    Return New clsBancoCaixa
                Case "001"
                    Return New clsBancoDoBrasil
                Case "341"
                    Return New clsBancoItau
                Case "004"
                    Return New clsBancoNordeste
                Case "422"
                    Return New clsBancoSafra
                Case "033"
                    Return New clsBancoSantander
                Case Else
                    ' The message carries the untrimmed code.
                    Throw New Exception("Banco não implementado: " + p_strCodigoBanco)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
