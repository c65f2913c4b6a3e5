' Declares the contract each layout block meets: field and data dictionaries, vertical position
' and height tracking, a page output, filling from an input XML document, and image assignment.
Imports sa_glo_FuncoesGlobais

Friend Interface IBlocoDanfe
  Property Campos As clsDicionario
  Property Dados As clsDicionarioList
  Property PosicaoY As Double
  ''' <summary>
  ''' Read-only, unlike PosicaoY, so each implementer derives this value itself instead of having
  ''' callers set it.
  ''' </summary>
  ReadOnly Property ProximaPosicaoY As Double
  Property AlturaAtual As Double
  ReadOnly Property QuantidadeMaximaDados As Integer
  ReadOnly Property SaidaBloco As Impressao.basDadoPagina
  Sub sbAtualizaValores()
  ReadOnly Property Nome As String
  ReadOnly Property AlturaVariavel As Boolean 'define bloco que se comporta como variavel no layout
  Sub sbAtualizaAltura()
  Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
  Sub sbDefineImagem(p_imgImagem As Drawing.Image)
End Interface
