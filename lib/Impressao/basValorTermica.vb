''' <summary>
''' Uma entrada do cupom: uma linha de texto ou um QR Code, com o seu formato, ou um comando (avançar
''' o papel, cortar, abrir a gaveta).
''' </summary>
Public Class basValorTermica

    Public Property Tipo As enm_TipoValorTermica = enm_TipoValorTermica.Texto
    Public Property Valor As String
    Public Property Negrito As Boolean
    Public Property Condensado As Boolean
    Public Property AlinhamentoHorizontal As basAlinhamento.enmAlinHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda
    ''' <summary>Deixa uma linha em branco depois desta.</summary>
    Public Property PularLinha As Boolean
    ''' <summary>Avança o papel até passar da guilhotina.</summary>
    Public Property Avancar As Boolean
    Public Property Guilhotina As Boolean
    Public Property Gaveta As Boolean
    ''' <summary>Multiplicador do tamanho do caractere (1 a 8); 0 é o normal.</summary>
    Public Property Tamanho As Integer

End Class
