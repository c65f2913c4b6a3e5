' Provides the shared base for DANFE layout blocks: it holds a block's named field values, its
' vertical position and its height, and exposes them through IBlocoDanfe. Subclasses fill their
' fields from the NF-e XML in fnPreencherCampos and redraw in sbAtualizaValores. That redraw runs
' on every read of SaidaBloco, so position and values must be set before that read.
' ProximaPosicaoY lets a caller stack blocks by feeding one block's result into the next block's
' PosicaoY.
Imports System.Drawing

Friend MustInherit Class absBlocoDanfe
    Implements IBlocoDanfe

    Protected objCampos As New sa_glo_FuncoesGlobais.clsDicionario
    Protected objDados As New sa_glo_FuncoesGlobais.clsDicionarioList
    Protected dblPosicaoY As Double = 0
    Protected dblAlturaBase As Double = 0
    Protected objSaidaBloco As New Impressao.basDadoPagina
    Protected dblAlturaAtual As Double = 0
    Protected intQuantidadeMaximaDados As Integer
    Protected strNome As String
    Protected blnAlturaVariavel As Boolean = False

    ''' <summary>
    ''' Empty hook that SaidaBloco calls before returning objSaidaBloco, so a subclass that does not
    ''' override it hands back whatever objSaidaBloco already holds.
    ''' </summary>
    Public Overridable Sub sbAtualizaValores() Implements IBlocoDanfe.sbAtualizaValores

    End Sub

    ''' <summary>
    ''' Empty hook that the AlturaAtual setter calls after it stores a new height.
    ''' </summary>
    Public Overridable Sub sbAtualizaAltura() Implements IBlocoDanfe.sbAtualizaAltura

    End Sub

    Public Overridable Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument Implements IBlocoDanfe.fnPreencherCampos
        Try
            Return p_xmlEntrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overridable Sub sbDefineImagem(p_imgIamgem As Image) Implements IBlocoDanfe.sbDefineImagem

    End Sub

    ''' <summary>
    ''' Number of leading characters of p_texto that fit a column p_dblLargura wide, at least one.
    ''' </summary>
    Protected Shared Function fnQtdeCaracteresNaColuna(ByVal p_gr As Graphics, ByVal p_ft As Font, ByVal p_texto As String, ByVal p_dblLargura As Double) As Integer
        ' Starts at one and tries the prefix one character longer on each pass. For "ABCD", where
        ' "ABC" fits the width but "ABCD" does not, qtde goes 1, 2, 3 and stops at 3. An empty
        ' string also returns 1, and a Nothing text throws on Length.
        Dim qtde As Integer = 1
        While qtde < p_texto.Length AndAlso p_gr.MeasureString(p_texto.Substring(0, qtde + 1), p_ft).Width <= p_dblLargura
            qtde += 1
        End While
        Return qtde
    End Function

    Public Property Campos() As sa_glo_FuncoesGlobais.clsDicionario Implements IBlocoDanfe.Campos
        Get
            Return objCampos
        End Get
        Set(value As sa_glo_FuncoesGlobais.clsDicionario)
            objCampos = value
        End Set
    End Property

    Public Property Dados() As sa_glo_FuncoesGlobais.clsDicionarioList Implements IBlocoDanfe.Dados
        Get
            Return objDados
        End Get
        Set(value As sa_glo_FuncoesGlobais.clsDicionarioList)
            objDados = value
        End Set
    End Property

    Public Property PosicaoY() As Double Implements IBlocoDanfe.PosicaoY
        Get
            Return dblPosicaoY
        End Get
        Set(value As Double)
            dblPosicaoY = value
        End Set
    End Property

    Public ReadOnly Property ProximaPosicaoY() As Double Implements IBlocoDanfe.ProximaPosicaoY
        Get
            ' Uses the larger of the current and base heights, so a block never reserves less than
            ' dblAlturaBase. With PosicaoY 10, base 23 and current 23, the next block starts at
            ' 33.
            If dblAlturaAtual >= dblAlturaBase Then
                Return dblAlturaAtual + dblPosicaoY
            Else
                Return dblAlturaBase + dblPosicaoY
            End If
        End Get
    End Property

    Public Property AlturaAtual() As Double Implements IBlocoDanfe.AlturaAtual
        Get
            Return dblAlturaAtual
        End Get
        Set(value As Double)
            ' Writes are ignored unless blnAlturaVariavel is True, and neither recibo block sets
            ' it. When writes are allowed, values below the base are raised to it, e.g. base 23
            ' and value 10 stores 23.
            If blnAlturaVariavel = True Then
                If value >= dblAlturaBase Then
                    dblAlturaAtual = value
                Else
                    dblAlturaAtual = dblAlturaBase
                End If
                sbAtualizaAltura()
            End If
        End Set
    End Property

    Public ReadOnly Property SaidaBloco() As Impressao.basDadoPagina Implements IBlocoDanfe.SaidaBloco
        Get
            ' Rebuilt on each read so the output reflects the current PosicaoY and Campos.
            sbAtualizaValores()
            Return objSaidaBloco
        End Get
    End Property

    Public ReadOnly Property QuantidadeMaximaDados() As Integer Implements IBlocoDanfe.QuantidadeMaximaDados
        Get
            Return intQuantidadeMaximaDados
        End Get
    End Property

    Public ReadOnly Property Nome() As String Implements IBlocoDanfe.Nome
        Get
            Return strNome
        End Get
    End Property

    Public ReadOnly Property AlturaVariavel() As Boolean Implements IBlocoDanfe.AlturaVariavel
        Get
            Return blnAlturaVariavel
        End Get
    End Property
End Class
