''' <summary>
''' Four navigation directions, and a no/yes pair stored as 0 and 1.
''' </summary>
Public Enum enm_gloDirecaoNavegacao
    Inicio
    Retornar
    Avancar
    Final
End Enum

Public Enum enmSimNao
    Nao = 0
    Sim = 1
End Enum
