''' <summary>
''' Um cupom da impressora térmica: as entradas, na ordem, e o espaçamento entre linhas.
''' </summary>
Public Class basImpressaoTermica

    Public Property Valores As New List(Of basValorTermica)
    ''' <summary>Pontos somados à altura da linha (0 deixa o da impressora).</summary>
    Public Property EspacamentoPadrao As Integer

    ''' <summary>
    ''' Imprime o cupom na impressora da porta p_strPorta, à velocidade dada (a das configurações, em
    ''' texto; vazia ou inválida, 9600).
    ''' </summary>
    Public Sub sbImprimir(p_strPorta As String, p_strVelocidade As String, p_enmTipo As negTermica.enm_TipoTermica)
        Try
            Dim intVelocidade As Integer
            If Not Integer.TryParse(p_strVelocidade, intVelocidade) Then intVelocidade = 9600
            Dim objNegTermica As New negTermica
            objNegTermica.sbEnvia(p_strPorta, intVelocidade, objNegTermica.fnComandos(Valores, EspacamentoPadrao))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
