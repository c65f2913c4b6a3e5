' Lays out a fourteen-column items table (code, description, NCM, CST/CSOSN, CFOP, unit, quantity,
' values, ICMS and IPI amounts and rates) as one block of a page. The constructor sets a starting
' height of 57.5, works out how many item rows fit, and creates one data list per column under
' fixed string keys. sbAtualizaValores then rebuilds the block's output from scratch, relative to
' PosicaoY. It draws header and body cells across x 0 to 200, writes the header labels and
' declares one named output column per field. It then feeds each column the trimmed values from
' its list and draws light separators between items.
Imports Impressao
Imports sa_glo_FuncoesGlobais

Partial Friend Class clsBlocoItensComIPI
    Inherits absBlocoDanfe

    Private Const CONS_TAMANHOMAXIMODESCRICAO As Integer = 56
    ''' <summary>
    ''' Font and spacing used for the title, header labels and every data column; CONS_ESPACAMENTO
    ''' also enters the row pitch in sbAtualizaValores and sbAtualizaAltura, so changing it moves
    ''' separators and the row count together.
    ''' </summary>
    Private Const CONS_FONTEITENS As String = "TIMES NEW ROMAN"
    Private Const CONS_TAMANHOFONTE As Double = 7
    Private Const CONS_ESPACAMENTO As Double = 0.5

    Sub New()

        Try
            ' All setup happens in the constructor, so the block has its data lists and row
            ' capacity as soon as it is created.
            sbMontaBloco()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbMontaBloco()

        Try
            strNome = "BlocoItensComIPI"
            blnAlturaVariavel = True
            dblAlturaBase = 57.5
            ' dblAlturaAtual must be set before sbAtualizaAltura runs, because that method derives
            ' the row capacity from it alone; it does not touch objDados, which is created
            ' afterwards.
            dblAlturaAtual = 57.5

            sbAtualizaAltura()

            ' These keys are the only way to reach each column's values; sbAtualizaValores looks
            ' them up by the same literal strings, so renaming one here means renaming it there
            ' too.
            Dim lstDados As New List(Of String)
            lstDados.Add("strCodigo")
            lstDados.Add("strDescricao")
            lstDados.Add("strNCM")
            lstDados.Add("strCSTCSOSN")
            lstDados.Add("strCFOP")
            lstDados.Add("strUNID")
            lstDados.Add("strQuantidade")
            lstDados.Add("strValorUnitarioItem")
            lstDados.Add("strValorTotalItem")
            lstDados.Add("strValorBaseICMSItem")
            lstDados.Add("strValorValorICMSItem")
            lstDados.Add("strValorIPIItem")
            lstDados.Add("strAliquotaICMSItem")
            lstDados.Add("strAliquotaIPIItem")

            objDados = New clsDicionarioList(lstDados)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Overrides Sub sbAtualizaValores()

        Try

            ' A fresh output object is created on every call, so repeated calls replace the
            ' previous drawing rather than adding to it.
            objSaidaBloco = New basDadoPagina

            ' Header row cells, 6 high from PosicaoY + 1.5 to + 7.5. Each x is the sum of the
            ' widths before it (16, then 16 + 57 = 73, then 83, and so on), and the last cell ends
            ' at 193 + 7 = 200, the full block width.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 16, 0, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 57, 16, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 10, 73, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 7, 83, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 6, 90, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 8, 96, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 12, 104, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 14, 116, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 14, 130, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 14, 144, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 14, 158, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 14, 172, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 7, 186, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 7, 193, PosicaoY + 1.5)

            ' Body cells use the same x and widths as the header so the columns line up. They
            ' start at PosicaoY + 7.5 with height dblAlturaAtual - 7.5, so their bottom lands
            ' exactly at PosicaoY + dblAlturaAtual; with 57.5 that is a body height of 50.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 16, 0, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 57, 16, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 10, 73, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 7, 83, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 6, 90, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 8, 96, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 12, 104, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 14, 116, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 14, 130, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 14, 144, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 14, 158, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 14, 172, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 7, 186, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, dblAlturaAtual - 7.5, 7, 193, PosicaoY + 7.5)

            ' Block title sits at PosicaoY + 0, above the header cells that start at + 1.5.
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 7, 1, PosicaoY + 0, "DADOS DO PRODUTOS/SERVIÇOS", FontStyle.Bold, , , , 1)

            ' Single-line labels use y + 4.5, the middle of the header cell (1.5 + 6 / 2).
            ' Two-line labels (CST/CSOSN and the two rates) use + 3 and + 5.5 instead, in a
            ' smaller font for the CST/CSOSN and CFOP cells.
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 8, PosicaoY + 4.5, "CÓDIGO", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 43.5, PosicaoY + 4.5, "DESCRIÇÃO", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 78, PosicaoY + 4.5, "NCM/SH", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 5, 86.5, PosicaoY + 3, "CST", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 5, 86.5, PosicaoY + 5.5, "CSOSN", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 5, 93, PosicaoY + 4.5, "CFOP", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 100, PosicaoY + 4.5, "UNID", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 110, PosicaoY + 4.5, "QTD", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 123, PosicaoY + 4.5, "VLR UNIT.", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 137, PosicaoY + 4.5, "VLR TOTAL", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 151, PosicaoY + 4.5, "BC ICMS", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 165, PosicaoY + 4.5, "VLR ICMS", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 179, PosicaoY + 4.5, "VLR. IPI", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 189.5, PosicaoY + 3, "ALIQ.", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 189.5, PosicaoY + 5.5, "ICMS", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 196.5, PosicaoY + 3, "ALIQ.", FontStyle.Bold)
            objSaidaBloco.sbAdicionaTexto(Color.Black, CONS_FONTEITENS, 6, 196.5, PosicaoY + 5.5, "IPI", FontStyle.Bold)


            ' Every data column starts its first row at PosicaoY + 9.5, 2 below the body top at
            ' 7.5; the separator lines below use the same 9.5 origin so they match the rows. The
            ' names given here must match those used in sbAdicionaValorAColuna.
            objSaidaBloco.sbAdicionaColuna("CODIGO", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 8, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO)
            objSaidaBloco.sbAdicionaColuna("DESCRICAO", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 16.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 1)
            objSaidaBloco.sbAdicionaColuna("NCM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 78, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO)
            objSaidaBloco.sbAdicionaColuna("CSTCSOSN", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 86.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO)
            objSaidaBloco.sbAdicionaColuna("CFOP", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 93, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO)
            objSaidaBloco.sbAdicionaColuna("UNID", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 100, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO)
            ' The value columns are placed 0.5 left of their cell's right edge (115.5 for the cell
            ' ending at 116, 129.5 for the one ending at 130) and receive 2 in the last argument.
            ' The description gets 1 and starts just inside its cell at 16.5, while code starts at
            ' 8, the middle of its 0 to 16 cell.
            objSaidaBloco.sbAdicionaColuna("QUANTIDADE", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 115.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("VALORUNITARIOITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 129.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("VALORTOTALITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 143.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("VALORBASEICMSITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 157.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("VALORVALORICMSITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 171.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("VALORIPIITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 185.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("ALIQUOTAICMSITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 192.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)
            objSaidaBloco.sbAdicionaColuna("ALIQUOTAIPIITEM", Color.Black, CONS_FONTEITENS, CONS_TAMANHOFONTE, 199.5, PosicaoY + 9.5, FontStyle.Regular, , CONS_ESPACAMENTO, , 2)

            'Percorre os dados
            Dim dblAlturaFonte As Double = fnAlturaFonte()
            For intCont As Integer = 0 To objDados.Valor("strCodigo").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("CODIGO", objDados.Valor("strCodigo")(intCont).Trim)
                ' A separator is drawn only above a row after the first whose trimmed code is not
                ' empty, and only when there is more than one code. Rows with an empty code
                ' therefore stay visually joined to the row above, and the first row never gets a
                ' line over the header.
                If objDados.Valor("strCodigo").Count > 1 And intCont <> 0 AndAlso objDados.Valor("strCodigo")(intCont).Trim <> "" Then
                    ' Worked example: if fnAlturaFonte returned 2.5, the pitch is 3, so the line
                    ' above row 2 is at PosicaoY + 9.5 + 2 * 3 = PosicaoY + 15.5. It spans the
                    ' full width from x 0 to 200.
                    objSaidaBloco.sbAdicionaLinha(Color.LightGray, 0.1, 0, PosicaoY + 9.5 + (intCont * (dblAlturaFonte + CONS_ESPACAMENTO)), 200, PosicaoY + 9.5 + (intCont * (dblAlturaFonte + CONS_ESPACAMENTO)))
                End If
            Next
            ' Each remaining list is walked on its own Count, independent of the code list. Lists
            ' of different lengths are not padded or checked here, so a shorter list simply leaves
            ' fewer values in its column.
            For intCont As Integer = 0 To objDados.Valor("strDescricao").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("DESCRICAO", objDados.Valor("strDescricao")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strNCM").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("NCM", objDados.Valor("strNCM")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strCSTCSOSN").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("CSTCSOSN", objDados.Valor("strCSTCSOSN")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strCFOP").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("CFOP", objDados.Valor("strCFOP")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strUNID").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("UNID", objDados.Valor("strUNID")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strQuantidade").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("QUANTIDADE", objDados.Valor("strQuantidade")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strValorUnitarioItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORUNITARIOITEM", objDados.Valor("strValorUnitarioItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strValorTotalItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORTOTALITEM", objDados.Valor("strValorTotalItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strValorBaseICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORBASEICMSITEM", objDados.Valor("strValorBaseICMSItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strValorValorICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORVALORICMSITEM", objDados.Valor("strValorValorICMSItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strValorIPIItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("VALORIPIITEM", objDados.Valor("strValorIPIItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strAliquotaICMSItem").Count - 1
                objSaidaBloco.sbAdicionaValorAColuna("ALIQUOTAICMSITEM", objDados.Valor("strAliquotaICMSItem")(intCont).Trim)
            Next
            For intCont As Integer = 0 To objDados.Valor("strAliquotaIPIItem").Count() - 1
                objSaidaBloco.sbAdicionaValorAColuna("ALIQUOTAIPIITEM", objDados.Valor("strAliquotaIPIItem")(intCont).Trim)
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Converts the current block height into a whole number of item rows and stores it in
    ''' intQuantidadeMaximaDados. It depends only on dblAlturaAtual and the font metrics, so it can
    ''' run before any data is loaded.
    ''' </summary>
    Public Overrides Sub sbAtualizaAltura()

        Try

            Dim dblAlturaFonte As Double = fnAlturaFonte()
            ' CONS_ESPACAMENTO is also the gap passed to each column and used in the separator pitch,
            ' so the row count agrees with the drawn rows.
            dblAlturaFonte = dblAlturaFonte + CONS_ESPACAMENTO
            ' The 10 taken off the height leaves room for the title and header rows, which end at
            ' 7.5, plus the 2 gap before the first data row at 9.5.
            Dim dblQuantidadeLinhas As Double = (dblAlturaAtual - 10) / dblAlturaFonte
            ' Math.Floor drops the fractional part, so only whole rows are counted. For example,
            ' with 57.5 of height and a row pitch of 3 (font height 2.5 plus 0.5), (57.5 - 10) / 3
            ' = 15.83 gives 15 rows.
            intQuantidadeMaximaDados = Math.Floor(dblQuantidadeLinhas)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


End Class
