''' <summary>
''' Um cupom da impressora térmica: as entradas, na ordem, e o espaçamento entre linhas.
''' </summary>
Public Class basImpressaoTermica

    Public Property Valores As New List(Of basValorTermica)
    ''' <summary>Pontos somados à altura da linha (0 deixa o da impressora).</summary>
    Public Property EspacamentoPadrao As Integer

    ''' <summary>
    ''' Imprime o cupom na impressora da porta p_strPorta, à velocidade dada.
    ''' </summary>
    Public Sub sbImprimir(p_strPorta As String, p_intVelocidade As Integer, p_enmTipo As negTermica.enm_TipoTermica)
        Try
            Dim objNegTermica As New negTermica
            objNegTermica.sbEnvia(p_strPorta, p_intVelocidade, objNegTermica.fnComandos(Valores, EspacamentoPadrao))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
