' Lays out an ordered list of blocks down one page and merges their drawing output into one page
' object. fnGerarPagina first calls SbAtualizaPosicoes, which stretches the variable-height blocks
' to fill AlturaTotal and then stacks every block below the previous one. Only then does it copy
' each block's SaidaBloco lists into the result. The block list, the spacing and AlturaTotal are
' state shared by both steps.
Imports Impressao

Friend Class clsDanfe
    Private objBlocos As List(Of IBlocoDanfe)
    Private dblEspacamentoEntreBlocos As Double
    Private dblAlturaTotal As Double

    Public Sub New()
        Try
            objBlocos = New List(Of IBlocoDanfe)
            ' The default gap between blocks is 2. AlturaTotal starts at 0, so no stretching
            ' happens for non-negative heights until it is set.
            Me.EspacamentoEntreBlocos = 2
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Property Blocos As List(Of IBlocoDanfe)
        Get
            Return objBlocos
        End Get
        Set(ByVal value As List(Of IBlocoDanfe))
            objBlocos = value
        End Set
    End Property

    Public Property Blocos(p_strNomeBloco As String) As IBlocoDanfe
        Get
            Return fnLocalizaBloco(p_strNomeBloco)
        End Get
        Set(ByVal value As IBlocoDanfe)
            sbAtualizaBloco(p_strNomeBloco, value)
        End Set
    End Property

    Public Function fnGerarPagina() As basDadoPagina
        Try
            Dim objRetorno As basDadoPagina
            objRetorno = New basDadoPagina
            Call SbAtualizaPosicoes()
            ' Each block's output is appended after the output of earlier blocks, so the block
            ' list order is the order of elements in each output list.
            For Each objBloco As IBlocoDanfe In objBlocos
                objRetorno.Retangulos.AddRange(objBloco.SaidaBloco.Retangulos)
                objRetorno.Linhas.AddRange(objBloco.SaidaBloco.Linhas)
                objRetorno.Textos.AddRange(objBloco.SaidaBloco.Textos)
                objRetorno.Icones.AddRange(objBloco.SaidaBloco.Icones)
                objRetorno.Imagens.AddRange(objBloco.SaidaBloco.Imagens)
                objRetorno.CodigosDeBarras.AddRange(objBloco.SaidaBloco.CodigosDeBarras)
                objRetorno.Colunas.AddRange(objBloco.SaidaBloco.Colunas)
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub SbAtualizaPosicoes()
        Try
            ' Each block counts its height plus one spacing gap, the last block included.
            Dim dblAlturaAtual As Double = 0
            For Each objBloco As IBlocoDanfe In objBlocos
                dblAlturaAtual = dblAlturaAtual + objBloco.AlturaAtual + dblEspacamentoEntreBlocos
            Next
            Dim dblAlturaExtra As Double = 6
            ' Stretching starts only when the gap exceeds the 6-unit margin, but then the whole
            ' gap is shared out. For example, with AlturaTotal 100, spacing 2 and variable blocks
            ' of 30 and 40, the sum is 74, below 94. The 26 left over is split 13 each, giving 43
            ' and 53 and a new sum of 100.
            If dblAlturaAtual < dblAlturaTotal - dblAlturaExtra Then
                Dim objBlocosComAlturaVariavel As List(Of IBlocoDanfe) = objBlocos.FindAll(Function(Bloco As IBlocoDanfe) Bloco.AlturaVariavel)
                If objBlocosComAlturaVariavel.Count > 0 Then
                    Dim dblAlturaDisponivel As Double = dblAlturaTotal - dblAlturaAtual
                    Dim dblAlturaExtraPorBloco As Double = dblAlturaDisponivel / objBlocosComAlturaVariavel.Count
                    For I As Integer = 0 To objBlocosComAlturaVariavel.Count - 1
                        If I <> objBlocosComAlturaVariavel.Count - 1 Then
                            ' The added height stays in AlturaAtual, so a later call starts from
                            ' the stretched heights.
                            objBlocosComAlturaVariavel(I).AlturaAtual = objBlocosComAlturaVariavel(I).AlturaAtual + dblAlturaExtraPorBloco
                            dblAlturaDisponivel = dblAlturaDisponivel - dblAlturaExtraPorBloco
                        Else
                            ' The last block takes whatever remains, so rounding in the division
                            ' cannot leave part of the gap unused.
                            objBlocosComAlturaVariavel(I).AlturaAtual = objBlocosComAlturaVariavel(I).AlturaAtual + dblAlturaDisponivel
                        End If
                    Next
                End If
            End If
            dblAlturaAtual = 0
            ' Each block's top is the previous block's ProximaPosicaoY plus the spacing, and the
            ' first block starts at 0.
            For I As Integer = 0 To objBlocos.Count - 1
                If I > 0 Then
                    objBlocos(I).PosicaoY = objBlocos(I - 1).ProximaPosicaoY + dblEspacamentoEntreBlocos
                Else
                    objBlocos(I).PosicaoY = 0
                End If
                dblAlturaAtual += objBlocos(I).AlturaAtual
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Matching ignores case and surrounding spaces. With duplicate names, the first block in the
    ''' list wins. A missing name throws rather than returning Nothing.
    ''' </summary>
    Private Function fnLocalizaBloco(ByVal p_strNome As String) As IBlocoDanfe
        Try
            Dim objRetorno As IBlocoDanfe = objBlocos.Find(Function(Bloco As IBlocoDanfe) Bloco.Nome.Trim.ToUpper = p_strNome.Trim.ToUpper)
            If objRetorno Is Nothing Then Throw New Exception("Bloco não encontrado: " + p_strNome)
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Backs the Blocos(name) setter and throws when no block has the given name.
    ''' </summary>
    Private Sub sbAtualizaBloco(ByVal p_strNome As String, ByVal p_objBloco As IBlocoDanfe)
        Try
            Dim objBloco As IBlocoDanfe = objBlocos.Find(Function(Bloco As IBlocoDanfe) Bloco.Nome.Trim.ToUpper = p_strNome.Trim.ToUpper)
            If objBloco Is Nothing Then Throw New Exception("Bloco não encontrado: " + p_strNome)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Property EspacamentoEntreBlocos As Double
        Get
            Return dblEspacamentoEntreBlocos
        End Get
        Set(ByVal value As Double)
            dblEspacamentoEntreBlocos = value
        End Set
    End Property
    Public Property AlturaTotal As Double
        Get
            Return dblAlturaTotal
        End Get
        Set(ByVal value As Double)
            dblAlturaTotal = value
        End Set
    End Property
End Class
