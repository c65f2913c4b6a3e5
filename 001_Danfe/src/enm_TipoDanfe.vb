''' <summary>
''' Two document directions with explicit values 1 and 2, so zero matches neither member.
''' </summary>
Public Enum enm_TipoDanfe
  Saida = 1
  Entrada = 2
End Enum
