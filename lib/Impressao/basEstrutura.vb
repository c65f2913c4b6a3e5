''' <summary>
''' O que se repete em todas as páginas (moldura, títulos, logotipo). basDadoPagina herda daqui
''' os mesmos elementos para o que é só de uma página. Medidas em milímetros, a partir das bordas
''' da configuração.
''' </summary>
<Serializable>
<Runtime.Serialization.KnownType(GetType(basDadoPagina))>
Public Class basEstrutura

#Region "Elementos"

    Public Property ImagemFundo As basImagem
    Public Property Textos As New List(Of basTexto)
    Public Property Linhas As New List(Of basLinha)
    Public Property Retangulos As New List(Of basRetangulo)
    Public Property Imagens As New List(Of basImagem)
    Public Property CodigosDeBarras As New List(Of basCodigoDeBarra)
    Public Property Icones As New List(Of basIcone)

#End Region

#Region "Textos"

    ''' <summary>
    ''' Um texto cujos valores vêm depois, por Textos.Last.sbAdicionaValor. Os alinhamentos são
    ''' valores de basAlinhamento.enmAlinVertical e enmAlinHorizontal (há chamadas com os números).
    ''' Os parâmetros depois do estilo são Double nas duas formas, para que a forma com o valor só seja
    ''' escolhida quando o sexto argumento não é um FontStyle.
    ''' </summary>
    Public Sub sbAdicionaTexto(ForeColor As Color, Font As String, FontSize As Double, Left As Double, Top As Double,
                               Optional FontStyle As FontStyle = FontStyle.Regular, Optional Rotacao As Double = 0, Optional Height As Double = 0,
                               Optional enm_AlinVertical As Double = basAlinhamento.enmAlinVertical.Superior,
                               Optional enm_AlinHorizontal As Double = basAlinhamento.enmAlinHorizontal.Esquerda,
                               Optional LargurePapel As Double = 0, Optional blnSublinhado As Boolean = False,
                               Optional sngAlturaMaxima As Double = 0, Optional sngMargemSuperior As Double = 0)
        Try
            Dim objTexto As New basTexto
            objTexto.Cor = ForeColor
            objTexto.Fonte = Font
            objTexto.Tamanho = FontSize
            objTexto.Posicao.X = Left
            objTexto.Posicao.Y = Top
            objTexto.Estilo = If(blnSublinhado, FontStyle Or FontStyle.Underline, FontStyle)
            objTexto.Rotacao = Rotacao
            objTexto.Espacamento = Height
            objTexto.AlinhamentoVertical = enm_AlinVertical
            objTexto.AlinhamentoHorizontal = enm_AlinHorizontal
            objTexto.LarguraMaxima = LargurePapel
            objTexto.AlturaMaxima = sngAlturaMaxima
            objTexto.MargemSuperior = sngMargemSuperior
            Textos.Add(objTexto)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Um texto já com o seu valor (um texto, ou um número como o da página).
    ''' </summary>
    Public Sub sbAdicionaTexto(ForeColor As Color, Font As String, FontSize As Double, Left As Double, Top As Double, Valor As Object,
                               Optional FontStyle As Double = FontStyle.Regular, Optional Rotacao As Double = 0, Optional Height As Double = 0,
                               Optional enm_AlinVertical As Double = basAlinhamento.enmAlinVertical.Superior,
                               Optional enm_AlinHorizontal As Double = basAlinhamento.enmAlinHorizontal.Esquerda,
                               Optional intLarguraMaxima As Double = 0, Optional blnSublinhado As Boolean = False,
                               Optional sngAlturaMaxima As Double = 0, Optional sngMargemSuperior As Double = 0)
        Try
            sbAdicionaTexto(ForeColor, Font, FontSize, Left, Top, CType(CInt(FontStyle), Drawing.FontStyle), Rotacao, Height, enm_AlinVertical, enm_AlinHorizontal,
                            intLarguraMaxima, blnSublinhado, sngAlturaMaxima, sngMargemSuperior)
            Textos.Last.sbAdicionaValor(If(Valor Is Nothing, "", Valor.ToString))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Formas"

    ''' <summary>
    ''' Uma linha de (X1, Y1) a (X2, Y2) com a espessura dada.
    ''' </summary>
    Public Sub sbAdicionaLinha(p_objCor As Color, p_dblEspessura As Double, p_dblX1 As Double, p_dblY1 As Double, p_dblX2 As Double, p_dblY2 As Double)
        Try
            Dim objLinha As New basLinha
            objLinha.Traco.Cor = p_objCor
            objLinha.Traco.Espessura = p_dblEspessura
            objLinha.PontoA.X = p_dblX1
            objLinha.PontoA.Y = p_dblY1
            objLinha.PontoB.X = p_dblX2
            objLinha.PontoB.Y = p_dblY2
            Linhas.Add(objLinha)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Um retângulo de altura por largura com o canto superior esquerdo em (X, Y), preenchido com
    ''' p_objCorFundo quando ela é dada.
    ''' </summary>
    Public Sub sbAdicionaRetangulo(p_objCor As Color, p_dblEspessura As Double, p_dblAltura As Double, p_dblLargura As Double, p_dblX As Double, p_dblY As Double,
                                   Optional p_objCorFundo As Color = Nothing)
        Try
            Retangulos.Add(fnRetangulo(p_objCor, p_dblEspessura, p_dblAltura, p_dblLargura, p_dblX, p_dblY))
            Retangulos.Last.CorFundo = p_objCorFundo
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A elipse inscrita no retângulo de altura por largura com o canto em (X, Y).
    ''' </summary>
    Public Sub sbAdicionaCirculo(p_objCor As Color, p_dblEspessura As Double, p_dblAltura As Double, p_dblLargura As Double, p_dblX As Double, p_dblY As Double)
        Try
            Retangulos.Add(fnRetangulo(p_objCor, p_dblEspessura, p_dblAltura, p_dblLargura, p_dblX, p_dblY))
            Retangulos.Last.Circulo = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnRetangulo(p_objCor As Color, p_dblEspessura As Double, p_dblAltura As Double, p_dblLargura As Double, p_dblX As Double, p_dblY As Double) As basRetangulo
        fnRetangulo = New basRetangulo
        fnRetangulo.Traco.Cor = p_objCor
        fnRetangulo.Traco.Espessura = p_dblEspessura
        fnRetangulo.Tamanho.Altura = p_dblAltura
        fnRetangulo.Tamanho.Largura = p_dblLargura
        fnRetangulo.Posicao.X = p_dblX
        fnRetangulo.Posicao.Y = p_dblY
    End Function

#End Region

#Region "Imagens, códigos de barras e ícones"

    ''' <summary>
    ''' Uma imagem (Image, ou o caminho do arquivo) de altura por largura com o canto em (X, Y).
    ''' </summary>
    Public Sub sbAdicionaImagem(p_objImagem As Object, p_dblAltura As Double, p_dblLargura As Double, p_dblX As Double, p_dblY As Double,
                                Optional p_dblOpacidade As Double = 100, Optional p_blnTonsDeCinza As Boolean = False)
        Try
            Dim objImagem As New basImagem
            If TypeOf p_objImagem Is Image Then
                objImagem.Imagem = DirectCast(p_objImagem, Image)
            ElseIf p_objImagem IsNot Nothing Then
                objImagem.Caminho = p_objImagem.ToString
            End If
            objImagem.Tamanho.Altura = p_dblAltura
            objImagem.Tamanho.Largura = p_dblLargura
            objImagem.Posicao.X = p_dblX
            objImagem.Posicao.Y = p_dblY
            objImagem.Opacidade = p_dblOpacidade
            objImagem.TonsDeCinza = p_blnTonsDeCinza
            Imagens.Add(objImagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' O código de barras do valor, de altura por largura com o canto em (X, Y); p_blnExibeTexto
    ''' escreve o valor embaixo das barras.
    ''' </summary>
    Public Sub sbAdicionaCodigoDeBarra(p_enmTipo As basCodigoDeBarra.enmTipoCodigo, p_strValor As String, p_dblAltura As Double, p_dblLargura As Double,
                                       p_dblX As Double, p_dblY As Double, Optional p_blnExibeTexto As Boolean = False)
        Try
            Dim objCodigo As New basCodigoDeBarra
            objCodigo.Tipo = p_enmTipo
            objCodigo.Valor = p_strValor
            objCodigo.Tamanho.Altura = p_dblAltura
            objCodigo.Tamanho.Largura = p_dblLargura
            objCodigo.Posicao.X = p_dblX
            objCodigo.Posicao.Y = p_dblY
            objCodigo.ExibeTexto = p_blnExibeTexto
            CodigosDeBarras.Add(objCodigo)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbAdicionaIcone(p_enmIcone As basIcone.enmIcones, p_dblAltura As Double, p_dblLargura As Double, p_dblX As Double, p_dblY As Double,
                               Optional p_dblRotacao As Double = 0)
        Try
            Dim objIcone As New basIcone
            objIcone.Icone = p_enmIcone
            objIcone.Tamanho.Altura = p_dblAltura
            objIcone.Tamanho.Largura = p_dblLargura
            objIcone.Posicao.X = p_dblX
            objIcone.Posicao.Y = p_dblY
            objIcone.Rotacao = p_dblRotacao
            Icones.Add(objIcone)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    Public Function Clone() As basEstrutura
        Return modSerializacao.fnClona(Me)
    End Function

End Class
