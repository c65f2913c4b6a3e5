' Builds the lines of text shown in the description column for one invoice item, and reports the
' height of one such line. fnMontaDescItem reads the item XML and word-wraps the product name and
' the additional product information against CONS_TAMANHOMAXIMODESCRICAO. It measures the text in
' millimetres on a Graphics taken from a local Panel. It then appends labelled lines for any
' vehicle, medicine, weapon and fuel groups present. fnAlturaFonte builds the same font on the
' same kind of millimetre Graphics and returns its line height, so the line count and the line
' height share one font and unit.
Imports System.Xml.Linq
Imports System.Drawing
Imports System.Windows.Forms

Partial Friend Class clsBlocoItensBasico
    Inherits absBlocoDanfe

#Region "[ CONSTANTES ]"

#End Region

#Region "[ FUNÇÕES ]"

    ''' <summary>
    ''' Returns the lines in display order: the wrapped product name, then the wrapped additional
    ''' information, then the labelled group lines. When det has no prod the list comes back empty.
    ''' Any exception, including a failed date conversion, reaches the caller through the Catch.
    ''' </summary>
    Private Function fnMontaDescItem(ByVal p_xmlItem As XDocument) As List(Of String)
        Try

            Dim resultados As New List(Of String)
            Dim p As New Panel
            Dim gr As Graphics
            Dim strValor As String
            Dim strValoresDetalhe As List(Of String)
            Dim strResto As String
            Dim ftTexto As Font

            ' The Panel only supplies a Graphics for measuring; nothing is drawn on it.
            gr = p.CreateGraphics
            ' Millimetre page units make MeasureString widths comparable with
            ' CONS_TAMANHOMAXIMODESCRICAO in the measured loops.
            gr.PageUnit = GraphicsUnit.Millimeter
            ftTexto = New Font(CONS_FONTEITENS, CONS_TAMANHOFONTE, FontStyle.Regular)

            ' Value on an element sequence gives the first element's value, or Nothing when the
            ' sequence is empty, so these tests check whether an element exists. The <det> step on
            ' an XDocument matches the root element, so the document must be rooted at det.
            If p_xmlItem.<det>.<prod>.Value IsNot Nothing Then

                strValor = ""
                strValoresDetalhe = New List(Of String)

                If p_xmlItem.<det>.<prod>.<xProd>.Value IsNot Nothing Then
                    ' Split with no arguments breaks on any whitespace, and consecutive spaces
                    ' yield empty words.
                    strValoresDetalhe = p_xmlItem.<det>.<prod>.<xProd>.Value.Trim.Split.ToList
                End If

                If strValoresDetalhe.Count > 1 Then
                    For i As Integer = 0 To strValoresDetalhe.Count - 1
                        ' Greedy wrap: a word joins the current line while the measured line stays
                        ' within the limit. Since strValor starts empty, the first line built here
                        ' begins with a space. Example: with words A, B and C, where " A B" fits
                        ' but " A B C" does not, " A B" is added and C starts the next line.
                        If gr.MeasureString(strValor & " " & strValoresDetalhe(i), ftTexto).Width <= CONS_TAMANHOMAXIMODESCRICAO Then
                            strValor &= " " & strValoresDetalhe(i)
                        Else
                            ' The check stops an empty line being added when the very first word
                            ' alone is too wide.
                            If strValor.Trim <> "" Then resultados.Add(strValor)
                            strValor = strValoresDetalhe(i)
                        End If
                    Next
                ElseIf strValoresDetalhe.Count > 0 Then
                    ' A one-word name is added as is, without measuring, and strValor stays empty,
                    ' so the flush below is skipped.
                    resultados.Add(strValoresDetalhe(0))
                End If

                ' Flushes the last line. Only this final line is checked for overflow, which
                ' happens when it is one word wider than the column; it is then split character by
                ' character, its last piece on a line of its own.
                If strValor.Trim <> "" Then
                    If gr.MeasureString(strValor.Trim, ftTexto).Width > CONS_TAMANHOMAXIMODESCRICAO Then
                        strResto = strValor
                        strValor = ""
                        For i As Integer = 0 To strResto.Count - 1
                            If gr.MeasureString(strValor & strResto(i), ftTexto).Width <= CONS_TAMANHOMAXIMODESCRICAO Then
                                strValor &= strResto(i)
                            Else
                                resultados.Add(strValor)
                                strValor = strResto(i)
                            End If
                        Next
                        resultados.Add(strValor)
                    Else
                        resultados.Add(strValor)
                    End If
                End If

                ' Resets the buffers so the additional information starts on a new line instead of
                ' continuing the product name.
                strValor = ""
                strValoresDetalhe = New List(Of String)

                If p_xmlItem.<det>.<infAdProd>.Value IsNot Nothing Then
                    strValoresDetalhe = p_xmlItem.<det>.<infAdProd>.Value.Trim.Split.ToList
                End If

                If strValoresDetalhe.Count > 1 Then
                    For i As Integer = 0 To strValoresDetalhe.Count - 1
                        If gr.MeasureString(strValor & " " & strValoresDetalhe(i), ftTexto).Width <= CONS_TAMANHOMAXIMODESCRICAO Then
                            strValor &= " " & strValoresDetalhe(i)
                        Else
                            resultados.Add(strValor)
                            strValor = strValoresDetalhe(i)
                        End If
                    Next
                ElseIf strValoresDetalhe.Count > 0 Then
                    strValor = strValoresDetalhe.First.Trim

                    ' Here the limit is measured in millimetres: a word wider than the column is
                    ' cut into measured lines and the last piece is left in strValor.
                    If gr.MeasureString(strValor.Trim, ftTexto).Width > CONS_TAMANHOMAXIMODESCRICAO Then
                        While (gr.MeasureString(strValor, ftTexto).Width > CONS_TAMANHOMAXIMODESCRICAO)
                            Dim qtde As Integer = fnQtdeCaracteresNaColuna(gr, ftTexto, strValor, CONS_TAMANHOMAXIMODESCRICAO)
                            resultados.Add(strValor.Substring(0, qtde))
                            strValor = strValor.Substring(qtde)
                        End While
                    Else
                        resultados.Add(strValor)
                        ' Clearing strValor keeps the flush below from adding the same word a
                        ' second time.
                        strValor = ""
                    End If
                End If

                ' Flushes whatever the additional-information wrap left. After the single-word
                ' loop the remainder already fits, so it goes straight to the Else branch.
                If strValor.Trim <> "" Then
                    If gr.MeasureString(strValor.Trim, ftTexto).Width > CONS_TAMANHOMAXIMODESCRICAO Then
                        strResto = strValor
                        strValor = ""
                        For i As Integer = 0 To strResto.Count - 1
                            If gr.MeasureString(strValor & strResto(i), ftTexto).Width <= CONS_TAMANHOMAXIMODESCRICAO Then
                                strValor &= strResto(i)
                            Else
                                resultados.Add(strValor)
                                strValor = strResto(i)
                            End If
                        Next
                        resultados.Add(strValor)
                    Else
                        resultados.Add(strValor)
                    End If
                End If

                ' Vehicle data is added as one labelled line per field present, with no wrapping,
                ' and missing fields are skipped.
                If p_xmlItem.<det>.<prod>.<veicProd>.Value IsNot Nothing Then
                    If p_xmlItem.<det>.<prod>.<veicProd>.<chassi>.Value IsNot Nothing Then
                        resultados.Add("Chassi: " & p_xmlItem.<det>.<prod>.<veicProd>.<chassi>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<nMotor>.Value IsNot Nothing Then
                        resultados.Add("Nº Motor: " & p_xmlItem.<det>.<prod>.<veicProd>.<nMotor>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<cilin>.Value IsNot Nothing Then
                        resultados.Add("Cilindradas: " & p_xmlItem.<det>.<prod>.<veicProd>.<cilin>.Value & " CC")
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<pot>.Value IsNot Nothing Then
                        resultados.Add("Potência: " & p_xmlItem.<det>.<prod>.<veicProd>.<pot>.Value & " CV")
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<anoFab>.Value IsNot Nothing Then
                        resultados.Add("Ano Fab.: " & p_xmlItem.<det>.<prod>.<veicProd>.<anoFab>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<anoMod>.Value IsNot Nothing Then
                        resultados.Add("Ano Mod.: " & p_xmlItem.<det>.<prod>.<veicProd>.<anoMod>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<xCor>.Value IsNot Nothing Then
                        resultados.Add("Cor: " & p_xmlItem.<det>.<prod>.<veicProd>.<xCor>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<veicProd>.<lota>.Value IsNot Nothing Then
                        resultados.Add("Passageiros: " & p_xmlItem.<det>.<prod>.<veicProd>.<lota>.Value)
                    End If
                End If

                If p_xmlItem.<det>.<prod>.<med>.Value IsNot Nothing Then
                    If p_xmlItem.<det>.<prod>.<med>.<nLote>.Value IsNot Nothing Then
                        resultados.Add("Lote: " & p_xmlItem.<det>.<prod>.<med>.<nLote>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<med>.<dFab>.Value IsNot Nothing Then
                        ' CDate parses the date text by the current culture's rules and throws if
                        ' it cannot, which ends the whole method.
                        resultados.Add("Data  Fab.: " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(CDate(p_xmlItem.<det>.<prod>.<med>.<dFab>.Value)))
                    End If

                    If p_xmlItem.<det>.<prod>.<med>.<dVal>.Value IsNot Nothing Then
                        resultados.Add("Data Val.: " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(CDate(p_xmlItem.<det>.<prod>.<med>.<dVal>.Value)))
                    End If
                End If

                If p_xmlItem.<det>.<prod>.<arma>.Value IsNot Nothing Then
                    If p_xmlItem.<det>.<prod>.<arma>.<tpArma>.Value IsNot Nothing Then
                        Dim tipo As String
                        tipo = p_xmlItem.<det>.<prod>.<arma>.<tpArma>.Value

                        ' Only a tpArma of 0 (after trimming) is shown as permitted use; any other
                        ' value, including an empty one, is shown as restricted.
                        If tipo.Trim.ToUpper = "0" Then
                            resultados.Add("Tipo: Uso permitido")
                        Else
                            resultados.Add("Tipo: Uso restrito")
                        End If
                    End If

                    If p_xmlItem.<det>.<prod>.<arma>.<nSerie>.Value IsNot Nothing Then
                        resultados.Add("Serie  Arma: " & p_xmlItem.<det>.<prod>.<arma>.<nSerie>.Value)
                    End If

                    If p_xmlItem.<det>.<prod>.<arma>.<nCano>.Value IsNot Nothing Then
                        resultados.Add("Serie  Cano: " & p_xmlItem.<det>.<prod>.<arma>.<nCano>.Value)
                    End If

                    strValor = ""
                    strValoresDetalhe = New List(Of String)
                    If p_xmlItem.<det>.<prod>.<arma>.<descr>.Value IsNot Nothing Then
                        ' The heading is added only when descr exists, so it always precedes the
                        ' wrapped description lines.
                        resultados.Add("Descrição da arma:")
                        strValoresDetalhe = p_xmlItem.<det>.<prod>.<arma>.<descr>.Value.Trim.Split.ToList
                    End If

                    If strValoresDetalhe.Count > 1 Then
                        For i As Integer = 0 To strValoresDetalhe.Count - 1
                            ' Unlike the loops above, this wrap compares the character count of
                            ' the line with CONS_TAMANHOMAXIMODESCRICAO rather than its measured
                            ' width.
                            If (strValor & " " & strValoresDetalhe(i)).Length <= CONS_TAMANHOMAXIMODESCRICAO Then
                                strValor &= " " & strValoresDetalhe(i)
                            Else
                                resultados.Add(strValor)
                                strValor = strValoresDetalhe(i)
                            End If
                        Next
                    ElseIf strValoresDetalhe.Count > 0 Then
                        strValor = strValoresDetalhe.First.Trim

                        ' A single long word is cut into pieces of CONS_TAMANHOMAXIMODESCRICAO
                        ' characters, and the shorter remainder stays in strValor for the flush
                        ' below.
                        If strValor.Trim.Length > CONS_TAMANHOMAXIMODESCRICAO Then
                            While (strValor.Length > CONS_TAMANHOMAXIMODESCRICAO)
                                resultados.Add(strValor.Substring(0, CONS_TAMANHOMAXIMODESCRICAO))
                                strValor = strValor.Substring(CONS_TAMANHOMAXIMODESCRICAO)
                            End While
                        Else
                            resultados.Add(strValor)
                            strValor = ""
                        End If
                    End If

                    If strValor.Trim <> "" Then
                        If gr.MeasureString(strValor.Trim, ftTexto).Width > CONS_TAMANHOMAXIMODESCRICAO Then
                            strResto = strValor
                            strValor = ""
                            For i As Integer = 0 To strResto.Count - 1
                                If gr.MeasureString(strValor & strResto(i), ftTexto).Width <= CONS_TAMANHOMAXIMODESCRICAO Then
                                    strValor &= strResto(i)
                                Else
                                    resultados.Add(strValor)
                                    strValor = strResto(i)
                                End If
                            Next
                        Else
                            resultados.Add(strValor)
                        End If
                    End If
                End If
                ' For fuel items only the ANP product code is shown.
                If p_xmlItem.<det>.<prod>.<comb>.Value IsNot Nothing Then
                    If p_xmlItem.<det>.<prod>.<comb>.<cProdANP>.Value IsNot Nothing Then
                        resultados.Add("Cod. ANP: " & p_xmlItem.<det>.<prod>.<comb>.<cProdANP>.Value)
                    End If
                End If
            End If

            ' Disposed after the last measurement, in the reverse order of creation.
            ftTexto.Dispose()
            gr.Dispose()
            p.Dispose()

            Return resultados

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the line spacing of the items font, built exactly as in fnMontaDescItem, so it
    ''' matches the lines that method measures.
    ''' </summary>
    Private Function fnAlturaFonte() As Double
        Try
            Dim p As New Panel
            Dim gr As Graphics
            Dim ft As Font

            gr = p.CreateGraphics
            gr.PageUnit = GraphicsUnit.Millimeter
            ft = New Font(CONS_FONTEITENS, CONS_TAMANHOFONTE, FontStyle.Regular)
            ' GetHeight(Graphics) gives the line spacing in the Graphics' page unit, here
            ' millimetres.
            Dim altura As Double = ft.GetHeight(gr)
            ft.Dispose()
            gr.Dispose()
            p.Dispose()
            Return altura

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

#End Region

End Class
