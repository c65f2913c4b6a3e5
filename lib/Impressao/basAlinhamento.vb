''' <summary>
''' Alinhamentos de um texto em relação ao seu ponto: horizontal (o X é a esquerda, o centro ou a
''' direita do texto) e vertical (o Y é o topo, o centro ou a base do texto).
''' </summary>
Public Class basAlinhamento

    Public Enum enmAlinHorizontal
        Centro = 0
        Esquerda = 1
        Direita = 2
    End Enum

    Public Enum enmAlinVertical
        Centro = 0
        Superior = 1
        Baixo = 2
    End Enum

End Class
