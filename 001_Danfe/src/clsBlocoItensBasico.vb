' Lays out the products/services items table of a DANFE as one variable-height block. The block
' has a bold title, a row of twelve boxed column headings, twelve column boxes beneath them that
' run to the block's bottom, and one text column per box, each filled from its own string list.
' Construction fixes the block's name and its 57.5 starting height, works out through
' sbAtualizaAltura how many data rows fit, and creates objDados with one list per item field.
' sbAtualizaValores then rebuilds objSaidaBloco from nothing, so its output reflects whatever
' objDados, PosicaoY and dblAlturaAtual hold when it runs. Every position is an offset from
' PosicaoY, and the boxes tile x from 0 to 200.
Partial Friend Class clsBlocoItensBasico
    Inherits absBlocoDanfe

    Private Const CONS_TAMANHOMAXIMODESCRICAO As Integer = 53
    ''' <summary>
    ''' One font serves the section title, the column headings and the data cells.
    ''' </summary>
    Private Const CONS_FONTEITENS As String = "TIMES NEW ROMAN"
    ''' <summary>
    ''' CONS_TAMANHOFONTE and CONS_ESPACAMENTO are passed to every data column, and the row pitch in
    ''' sbAtualizaValores and sbAtualizaAltura is font height plus CONS_ESPACAMENTO. Changing either
    ''' value changes both the separator positions and the row capacity.
    ''' </summary>
    Private Const CONS_TAMANHOFONTE As Double = 8
    Private Const CONS_ESPACAMENTO As Double = 0.5

    ''' <summary>
    ''' The block is complete once the constructor returns: it has its name, heights, row capacity
    ''' and an empty objDados, and callers fill objDados before sbAtualizaValores runs.
    ''' </summary>
    Public Sub New()
        Try

            sbMontaBloco()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets the base-class fields that size the block, derives the row capacity from them, and then
    ''' creates the keyed lists that sbAtualizaValores reads.
    ''' </summary>
    Private Sub sbMontaBloco()
        Try
            '--------------------------montando o bloco itens do sistema------------------------------------------------------------------
            MyBase.strNome = "BlocoItensBasico"
            ' Marks the block's height as able to change, and dblAlturaAtual is the value the body
            ' boxes and sbAtualizaAltura read.
            MyBase.blnAlturaVariavel = True
            ' Both heights start equal, and dblAlturaAtual has to be set before sbAtualizaAltura
            ' runs, because that method divides it into rows.
            MyBase.dblAlturaBase = 57.5
            MyBase.dblAlturaAtual = 57.5

            '--------------------------------------------
            sbAtualizaAltura()

            '----------------------------
            'Coloca os dados da nota 
            '----------------------------
            'Danfe-1
            Dim arListaValoresColuna As New List(Of String)
            ' These key strings must match exactly the ones sbAtualizaValores passes to
            ' objDados.Valor, or the lookups there will not find these lists.
            arListaValoresColuna.Add("strCodigo")
            arListaValoresColuna.Add("strDescricao")
            arListaValoresColuna.Add("strNCM")
            arListaValoresColuna.Add("strCSTCSOSN")
            arListaValoresColuna.Add("strCFOP")
            arListaValoresColuna.Add("strUNID")
            arListaValoresColuna.Add("strQuantidade")
            arListaValoresColuna.Add("strValorUnitarioItem")
            arListaValoresColuna.Add("strValorTotalItem")
            arListaValoresColuna.Add("strValorBaseICMSItem")
            arListaValoresColuna.Add("strValorValorICMSItem")
            arListaValoresColuna.Add("strValorIPIItem")
            arListaValoresColuna.Add("strAliquotaICMSItem")
            arListaValoresColuna.Add("strAliquotaIPIItem")

            'Danfe-1
            objDados = New sa_glo_FuncoesGlobais.clsDicionarioList(arListaValoresColuna)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the page output for the block in four steps: header boxes, body boxes, heading texts
    ''' and data columns, and then the item values read from objDados. The only piece that depends
    ''' on the data is the grey separator line between items.
    ''' </summary>
    Public Overrides Sub sbAtualizaValores()
        Try
            ' A new basDadoPagina is made on every call, so calling this again replaces the
            ' earlier shapes and does not stack new ones on top of them.
            objSaidaBloco = New Impressao.basDadoPagina

            '-------------------------------------------------
            'Esta coordenada Y é a coordenada do bloco no geral. E todas PosY são a partir dela
            'Danfe-1
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 22, 0, PosicaoY + 1.5)
            ' The header cells are 6 high and run from PosicaoY + 1.5 to PosicaoY + 7.5. Each
            ' cell's x is the previous x plus the previous width, for example 0 + 22 = 22 and 22 +
            ' 55 = 77, so the twelve cells end at 190 + 10 = 200.
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 55, 22, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 13, 77, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 7, 90, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 8, 97, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 6, 105, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 16, 111, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 18, 127, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 15, 145, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 15, 160, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 15, 175, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, 6, 10, 190, PosicaoY + 1.5)

            ' The body boxes use the same x positions and widths as the header cells and start
            ' where the header cells end. Their height is dblAlturaAtual - 7.5, so they end at
            ' PosicaoY + dblAlturaAtual; at the starting height of 57.5 each box is 50 high.
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 22, 0, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 55, 22, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 13, 77, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 7, 90, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 8, 97, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 6, 105, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 16, 111, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 18, 127, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 15, 145, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 15, 160, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 15, 175, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black,
                                              0, dblAlturaAtual - 7.5, 10, 190, PosicaoY + 7.5)

            ' The section title sits at the very top of the block, above the header cells, at size
            ' 7 and aligned left.
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 7, 1, PosicaoY + 0, "DADOS DO PRODUTOS/SERVIÇOS", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

            ' Each single-line heading is centred on its cell, for example 11 = 22 / 2 for the
            ' code cell and 152.5 = (145 + 160) / 2 for the total-value cell.
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 11, PosicaoY + 4.5, "CÓDIGO", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 46, PosicaoY + 4.5, "DESCRIÇÃO", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 83.75, PosicaoY + 4.5, "NCM/SH", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' Headings that take two lines sit at +3 and +5.5 and not at +4.5, so both lines fit
            ' inside the 6-high cell; CSOSN uses size 5 so that it fits the 7-wide cell.
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 93.5, PosicaoY + 3, "CST", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 5, 93.5, PosicaoY + 5.5, "CSOSN", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 101, PosicaoY + 4.5, "CFOP", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 108, PosicaoY + 4.5, "UN", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 119, PosicaoY + 4.5, "QTD", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 136.5, PosicaoY + 4.5, "VLR UNIT.", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 152.5, PosicaoY + 4.5, "VLR TOTAL", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 167.5, PosicaoY + 4.5, "BC ICMS", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 182.5, PosicaoY + 4.5, "VLR ICMS", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 195.5, PosicaoY + 3, "ALIQ.", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, CONS_FONTEITENS, 6, 195.5, PosicaoY + 5.5, "ICMS", FontStyle.Bold, 0, 0, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)

            '----------------------------------------------------------------------------------------------------------
            'Cria colunas
            objSaidaBloco.sbAdicionaColuna("CODIGO",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           11, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)

            ' The description is aligned left and anchored at 22, the left edge of its 55-wide
            ' box, so long text runs right across the box rather than spreading both ways.
            objSaidaBloco.sbAdicionaColuna("DESCRICAO",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           22, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

            ' Centred columns use the same x as their headings, so each value lines up under its
            ' label.
            objSaidaBloco.sbAdicionaColuna("NCM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           83.75, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)

            objSaidaBloco.sbAdicionaColuna("CSTCSOSN",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           93.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaColuna("CFOP",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           101, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaColuna("UNID",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           108, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' Numeric columns are aligned right and anchored at the right edge of their box, for
            ' example 127 = 111 + 16 for the quantity, so the digits line up on the right.
            objSaidaBloco.sbAdicionaColuna("QUANTIDADE",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           127, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objSaidaBloco.sbAdicionaColuna("VALORUNITARIOITEM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           145, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objSaidaBloco.sbAdicionaColuna("VALORTOTALITEM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           160, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objSaidaBloco.sbAdicionaColuna("VALORBASEICMSITEM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           175, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objSaidaBloco.sbAdicionaColuna("VALORVALORICMSITEM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           190, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            ' The rate column is anchored at 200, the right edge of the last box, which is 10 wide
            ' and starts at 190.
            objSaidaBloco.sbAdicionaColuna("ALIQUOTAICMSITEM",
                                           Drawing.Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE,
                                           200, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO,
                                           , Impressao.basAlinhamento.enmAlinHorizontal.Direita)


            '--------------------------------------------------------------------------------------
            ' Colocando itens.
            '---------------------------

            'Calculando Alturaa Fonte para poder pintar o fundo dos Itens
            Dim dblAlturaFonte As Double = fnAlturaFonte()
            'Colocando Itens
            For intLinha As Integer = 0 To objDados.Valor("strCodigo").Count - 1
                'D-1
                objSaidaBloco.sbAdicionaValorAColuna("CODIGO", objDados.Valor("strCodigo")(intLinha).Trim)
                'Danfe-1
                If objDados.Valor("strCodigo").Count > 1 And intLinha <> 0 Then
                    ' A separator is drawn only above rows after the first whose code is not
                    ' blank. A row with a blank code therefore gets no line above it and reads as
                    ' part of the item above. The Count > 1 test adds nothing, because intLinha <>
                    ' 0 already implies it.
                    If objDados.Valor("strCodigo")(intLinha).Trim <> "" Then
                        ' The line sits at the top of row intLinha. The rows step by font height
                        ' plus CONS_ESPACAMENTO from the first row's top at PosicaoY + 9.5, where the
                        ' columns start, and the line spans 0 to 200, the full width of the column boxes.
                        objSaidaBloco.sbAdicionaLinha(Color.LightGray, 0.1, 0, (PosicaoY + 9.5) + (intLinha * (dblAlturaFonte + CONS_ESPACAMENTO)),
                                                      200, (PosicaoY + 9.5) + (intLinha * (dblAlturaFonte + CONS_ESPACAMENTO)))
                    End If
                End If
            Next
            ' Each column is filled in its own loop, and values pair up across columns only by
            ' their index. If the lists have different lengths, the columns end on different rows.
            ' The code calls Trim on every entry, so an entry of Nothing raises an exception,
            ' which the Catch then throws again.
            For intLinha As Integer = 0 To objDados.Valor("strDescricao").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("DESCRICAO", objDados.Valor("strDescricao")(intLinha).Trim)
            Next
            ' This loop and the ones after it fill one column each in the same way, and each one
            ' stops at its own list's count.
            For intLinha As Integer = 0 To objDados.Valor("strNCM").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("NCM", objDados.Valor("strNCM")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strCSTCSOSN").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("CSTCSOSN", objDados.Valor("strCSTCSOSN")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strCFOP").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("CFOP", objDados.Valor("strCFOP")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strUNID").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("UNID", objDados.Valor("strUNID")(intLinha).Trim)
            Next
            ' The quantity and value strings are written as given, with only their surrounding
            ' spaces trimmed, so any number formatting has to be done before the strings reach
            ' objDados.
            For intLinha As Integer = 0 To objDados.Valor("strQuantidade").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("QUANTIDADE", objDados.Valor("strQuantidade")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strValorUnitarioItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORUNITARIOITEM", objDados.Valor("strValorUnitarioItem")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strValorTotalItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORTOTALITEM", objDados.Valor("strValorTotalItem")(intLinha).Trim)
            Next
            For intLinha As Integer = 0 To objDados.Valor("strValorBaseICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORBASEICMSITEM", objDados.Valor("strValorBaseICMSItem")(intLinha).Trim)
            Next
            ' This loop's bound is the count of strValorValorICMSItem, the list it reads.
            For intLinha As Integer = 0 To objDados.Valor("strValorValorICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORVALORICMSITEM", objDados.Valor("strValorValorICMSItem")(intLinha).Trim)
            Next
            ' The rate list fills the last column, the one anchored at x = 200.
            For intLinha As Integer = 0 To objDados.Valor("strAliquotaICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("ALIQUOTAICMSITEM", objDados.Valor("strAliquotaICMSItem")(intLinha).Trim)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Works out how many whole data rows fit in the current height and stores that number in
    ''' intQuantidadeMaximaDados. The constructor calls it after the heights are set; it has to run
    ''' again whenever dblAlturaAtual changes, or the row limit will not match the drawn boxes.
    ''' </summary>
    Public Overrides Sub sbAtualizaAltura()
        Try
            'Pega a altura da fonte
            Dim dblAltura As Double = fnAlturaFonte()

            ' Adding the spacing gives the same row pitch that sbAtualizaValores uses to place its
            ' separator lines, so the row count here matches the rows drawn there.
            dblAltura += CONS_ESPACAMENTO

            'Pega a Quantidade de Linhas Disponível  
            Dim intDisponivel As Double = (dblAlturaAtual - 10) / dblAltura
            ' Math.Floor drops the fractional part, so only whole rows are counted. For example,
            ' if the font height is 3.5, then 47.5 / 4 = 11.875 gives 11 rows.
            intQuantidadeMaximaDados = CType(Math.Floor(intDisponivel), Integer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
