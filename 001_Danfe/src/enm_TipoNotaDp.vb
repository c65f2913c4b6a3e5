''' <summary>
''' Codes for the DP note documents, numbered 1 to 14 with one value per member; no member has the
''' value zero.
''' </summary>
Public Enum enm_TipoNotaDp

#Region "Documento nota DP"
  DIARIO_DE_DALRARIA = 1
  TV_QUAVALIA = 2
  ASSOCIACAO_RECREATIVA = 3
  DPPAR = 4
  RADIO_QUAVALIA = 5
  RADIO_CLUBE = 6
  TV_CLUBE = 7
  RADIO_GLOBO = 8
  TV_CLUBE_PARAIBA = 9
  RADIO_CLUBE_PB = 10
  RADIO_GLOBO_CLUBE = 11
  ZENDARIA = 12
  RADIO_BRIVIDOR = 13
  RADIO_BRIVIDOR_CLUBE = 14
#End Region
End Enum
