' Builds the text lines printed in the description column of one DANFE item row, and the font
' height used to lay those lines out. fnMontaDescItem reads an item XML whose root is det. It
' wraps the product name and its additional information to the column width, then appends labelled
' lines for vehicle, medicine, weapon and fuel data, in that order. Both methods measure with the
' same font and a hidden Graphics set to millimetres, so widths compare directly with
' CONS_TAMANHOMAXIMODESCRICAO.
Imports Impressao
Imports sa_glo_FuncoesGlobais
Imports System.Drawing
Imports System.Xml.Linq
Imports System.Windows.Forms

Partial Friend Class clsBlocoItensComIPI
    Inherits absBlocoDanfe

#Region "Constantes"

#End Region

#Region "Funções Privadas"

    ''' <summary>
    ''' Returns one string per printed line, in section order. The list is empty when the item has
    ''' no prod element. Words are wrapped greedily, and a single trailing word wider than the
    ''' column is cut character by character.
    ''' </summary>
    Private Function fnMontaDescItem(p_xmlItem As XDocument) As List(Of String)
        Try
            Dim e_DescProduto As New List(Of String)
            Dim l_PainelControle1 As New Panel()
            ' The panel is never shown. It only supplies a Graphics object for measuring text, and
            ' it is disposed with the Graphics and the font before the method returns.
            Dim l_Grafico As Graphics = l_PainelControle1.CreateGraphics()
            ' With the page unit in millimetres, MeasureString returns widths in millimetres. This
            ' is what makes them comparable with CONS_TAMANHOMAXIMODESCRICAO.
            l_Grafico.PageUnit = GraphicsUnit.Millimeter

            ' Without a unit argument the Font constructor takes CONS_TAMANHOFONTE in points. It
            ' must match the font built in fnAlturaFonte, so that widths and line height describe
            ' the same text.
            Dim l_Fonte As New Drawing.Font(CONS_FONTEITENS, CONS_TAMANHOFONTE, FontStyle.Regular)

            ' Value on an element sequence is Nothing when the sequence is empty. An item without
            ' det/prod therefore returns an empty list, and every section below is skipped.
            If p_xmlItem.<det>.<prod>.Value IsNot Nothing Then

                Dim l_Descricao As String
                Dim l_ListDesc As New List(Of String)
                Dim i As Integer

                'Monta descrição do produto
                l_Descricao = ""
                l_ListDesc = New List(Of String)
                If p_xmlItem.<det>.<prod>.<xProd>.Value IsNot Nothing Then
                    ' Split with no arguments breaks on each whitespace character, so two spaces
                    ' in a row produce an empty token. Such a token still fits and only adds a
                    ' space to the current line.
                    l_ListDesc = p_xmlItem.<det>.<prod>.<xProd>.Value.Trim.Split.ToList
                End If
                If l_ListDesc.Count >= 1 Then
                    For i = 0 To l_ListDesc.Count - 1
                        Dim l_tamDesc As Double

                        ' The candidate line is the current text plus a space and the next word.
                        ' For example, with a 50 mm column, a line at 42 mm and a word that would
                        ' bring it to 55 mm, the line is emitted and the word starts a new one.
                        ' Only the first line begins with a blank, because its first word is
                        ' appended to an empty string.
                        l_tamDesc = l_Grafico.MeasureString(l_Descricao + " " + l_ListDesc(i), l_Fonte).Width


                        If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                            l_Descricao += " " + l_ListDesc(i)
                        Else
                            ' The blank check stops an empty line when the very first word is
                            ' already wider than the column. An overflowing word stays whole here
                            ' even if it is too wide; only a word left at the end of the loop is
                            ' cut below.
                            If l_Descricao.Trim <> "" Then e_DescProduto.Add(l_Descricao)
                            l_Descricao = l_ListDesc(i)
                        End If
                    Next
                ElseIf l_ListDesc.Count > 0 Then
                    e_DescProduto.Add(l_Descricao)
                End If

                ' Handles what the loop left over. A line that fits is added as it is. One that is
                ' too wide can only hold a single word, because two-word lines were checked to
                ' fit, so it is cut character by character.
                If l_Descricao.Trim <> "" Then
                    Dim l_Tamanho As Double
                    l_Tamanho = l_Grafico.MeasureString(l_Descricao.Trim, l_Fonte).Width
                    If l_Tamanho > CONS_TAMANHOMAXIMODESCRICAO Then
                        Dim l_Comparar As String = l_Descricao
                        l_Descricao = ""

                        ' Iterating a String yields its characters. Example: with 10 mm characters
                        ' and a 35 mm column, 'ABCDEFGH' builds 'ABC' at 30 mm. Adding 'D' reaches
                        ' 40 mm, so 'ABC' is emitted and 'D' starts the next piece, which becomes
                        ' 'DEF' the same way.
                        For i = 0 To l_Comparar.Count() - 1
                            Dim l_tamDesc As Double
                            l_tamDesc = l_Grafico.MeasureString(l_Descricao + l_Comparar(i), l_Fonte).Width

                            If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                                l_Descricao += l_Comparar(i)
                            Else
                                e_DescProduto.Add(l_Descricao)
                                l_Descricao = l_Comparar(i)
                            End If
                        Next
                    Else
                        e_DescProduto.Add(l_Descricao)
                    End If
                End If


                'Monta complemento do produto
                l_Descricao = ""
                l_ListDesc = New List(Of String)
                If p_xmlItem.<det>.<infAdProd>.Value IsNot Nothing Then
                    ' infAdProd is read from det, beside prod rather than inside it.
                    l_ListDesc = p_xmlItem.<det>.<infAdProd>.Value.Trim.Split.ToList
                End If
                ' Two or more tokens are wrapped at spaces. A single token takes the ElseIf branch
                ' and is cut into pieces measured against the column.
                If l_ListDesc.Count > 1 Then
                    For i = 0 To l_ListDesc.Count - 1
                        Dim l_tamDesc As Double

                        ' This measures the printed width in millimetres, the same unit as
                        ' CONS_TAMANHOMAXIMODESCRICAO.
                        l_tamDesc = l_Grafico.MeasureString(l_Descricao + " " + l_ListDesc(i), l_Fonte).Width

                        If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                            l_Descricao += " " + l_ListDesc(i)
                        Else
                            e_DescProduto.Add(l_Descricao)
                            l_Descricao = l_ListDesc(i)
                        End If
                    Next
                ElseIf l_ListDesc.Count > 0 Then
                    l_Descricao = l_ListDesc.First.Trim
                    If l_Grafico.MeasureString(l_Descricao, l_Fonte).Width > CONS_TAMANHOMAXIMODESCRICAO Then
                        ' Each piece holds as many characters as fit the column, at least one; the
                        ' last piece, which fits, stays in l_Descricao for the check below.
                        Do Until l_Grafico.MeasureString(l_Descricao, l_Fonte).Width <= CONS_TAMANHOMAXIMODESCRICAO
                            Dim l_Qtde As Integer = fnQtdeCaracteresNaColuna(l_Grafico, l_Fonte, l_Descricao, CONS_TAMANHOMAXIMODESCRICAO)
                            e_DescProduto.Add(l_Descricao.Substring(0, l_Qtde))
                            l_Descricao = l_Descricao.Substring(l_Qtde)
                        Loop
                    Else
                        ' A single word that fits becomes one line. l_Descricao is cleared so that
                        ' the check below does not add it a second time.
                        e_DescProduto.Add(l_Descricao)
                        l_Descricao = ""
                    End If
                End If

                ' Same millimetre-based fallback as for xProd. It applies to whatever the
                ' wrap left in l_Descricao.
                If l_Descricao.Trim <> "" Then
                    Dim l_Tamanho As Double
                    l_Tamanho = l_Grafico.MeasureString(l_Descricao.Trim, l_Fonte).Width
                    If l_Tamanho > CONS_TAMANHOMAXIMODESCRICAO Then
                        Dim l_Comparar As String = l_Descricao
                        l_Descricao = ""

                        For i = 0 To l_Comparar.Count() - 1
                            Dim l_tamDesc As Double
                            l_tamDesc = l_Grafico.MeasureString(l_Descricao + l_Comparar(i), l_Fonte).Width

                            If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                                l_Descricao += l_Comparar(i)
                            Else
                                e_DescProduto.Add(l_Descricao)
                                l_Descricao = l_Comparar(i)
                            End If
                        Next
                    Else
                        e_DescProduto.Add(l_Descricao)
                    End If
                End If

                'Monta informações de veículos 
                If p_xmlItem.<det>.<prod>.<veicProd>.Value IsNot Nothing Then

                    'Chassi
                    If p_xmlItem.<det>.<prod>.<veicProd>.<chassi>.Value IsNot Nothing Then
                        ' Each vehicle field present under veicProd becomes its own labelled line,
                        ' in a fixed order and without width checks. cilin and pot get the units
                        ' CC and CV appended. The whole block is skipped when veicProd is absent.
                        e_DescProduto.Add("Chassi: " + p_xmlItem.<det>.<prod>.<veicProd>.<chassi>.Value)
                    End If

                    'nMotor
                    If p_xmlItem.<det>.<prod>.<veicProd>.<nMotor>.Value IsNot Nothing Then
                        e_DescProduto.Add("Nº Motor: " + p_xmlItem.<det>.<prod>.<veicProd>.<nMotor>.Value)
                    End If

                    'cilin
                    If p_xmlItem.<det>.<prod>.<veicProd>.<cilin>.Value IsNot Nothing Then
                        e_DescProduto.Add("Cilindradas: " + p_xmlItem.<det>.<prod>.<veicProd>.<cilin>.Value + " CC")
                    End If

                    'pot
                    If p_xmlItem.<det>.<prod>.<veicProd>.<pot>.Value IsNot Nothing Then
                        e_DescProduto.Add("Potência: " + p_xmlItem.<det>.<prod>.<veicProd>.<pot>.Value + " CV")
                    End If

                    'anofab
                    If p_xmlItem.<det>.<prod>.<veicProd>.<anoFab>.Value IsNot Nothing Then
                        e_DescProduto.Add("Ano Fab.: " + p_xmlItem.<det>.<prod>.<veicProd>.<anoFab>.Value)
                    End If

                    'anomod
                    If p_xmlItem.<det>.<prod>.<veicProd>.<anoMod>.Value IsNot Nothing Then
                        e_DescProduto.Add("Ano Mod.: " + p_xmlItem.<det>.<prod>.<veicProd>.<anoMod>.Value)
                    End If

                    'cor
                    If p_xmlItem.<det>.<prod>.<veicProd>.<xCor>.Value IsNot Nothing Then
                        e_DescProduto.Add("Cor: " + p_xmlItem.<det>.<prod>.<veicProd>.<xCor>.Value)
                    End If

                    'Passageiros
                    If p_xmlItem.<det>.<prod>.<veicProd>.<lota>.Value IsNot Nothing Then
                        e_DescProduto.Add("Passageiros: " + p_xmlItem.<det>.<prod>.<veicProd>.<lota>.Value)
                    End If
                End If

                'Monta informações de medição
                If p_xmlItem.<det>.<prod>.<med>.Value IsNot Nothing Then

                    'Lote
                    If p_xmlItem.<det>.<prod>.<med>.<nLote>.Value IsNot Nothing Then
                        ' Batch data follows the same pattern. Both dates pass through
                        ' Globais.fnFormatarData before they are labelled.
                        e_DescProduto.Add("Lote: " + p_xmlItem.<det>.<prod>.<med>.<nLote>.Value)
                    End If

                    'dFab
                    If p_xmlItem.<det>.<prod>.<med>.<dFab>.Value IsNot Nothing Then
                        e_DescProduto.Add("Data  Fab.: " + Globais.fnFormatarData(p_xmlItem.<det>.<prod>.<med>.<dFab>.Value))
                    End If

                    'dVal
                    If p_xmlItem.<det>.<prod>.<med>.<dVal>.Value IsNot Nothing Then
                        e_DescProduto.Add("Data Val.: " + Globais.fnFormatarData(p_xmlItem.<det>.<prod>.<med>.<dVal>.Value))
                    End If
                End If

                'Monta informações do Armamento
                If p_xmlItem.<det>.<prod>.<arma>.Value IsNot Nothing Then

                    'Tipo
                    If p_xmlItem.<det>.<prod>.<arma>.<tpArma>.Value IsNot Nothing Then
                        ' tpArma "0" reads as permitted use. Any other value, including an empty
                        ' one, reads as restricted. ToUpper has no effect on a comparison with
                        ' "0".
                        If p_xmlItem.<det>.<prod>.<arma>.<tpArma>.Value.Trim.ToUpper = "0" Then
                            e_DescProduto.Add("Tipo: " + "Uso permitido")
                        Else
                            e_DescProduto.Add("Tipo: " + "Uso restrito")
                        End If
                    End If

                    'Número de Serie Arma
                    If p_xmlItem.<det>.<prod>.<arma>.<nSerie>.Value IsNot Nothing Then
                        e_DescProduto.Add("Serie  Arma: " + p_xmlItem.<det>.<prod>.<arma>.<nSerie>.Value)
                    End If

                    'Número de Sério do Cano
                    If p_xmlItem.<det>.<prod>.<arma>.<nCano>.Value IsNot Nothing Then
                        e_DescProduto.Add("Serie  Cano: " + p_xmlItem.<det>.<prod>.<arma>.<nCano>.Value)
                    End If

                    'Descrição
                    l_Descricao = ""
                    l_ListDesc = New List(Of String)
                    If p_xmlItem.<det>.<prod>.<arma>.<descr>.Value IsNot Nothing Then
                        ' The heading is added only when descr exists, so any wrapped description
                        ' lines always follow it.
                        e_DescProduto.Add("Descrição da arma:")
                        l_ListDesc = p_xmlItem.<det>.<prod>.<arma>.<descr>.Value.Trim.Split.ToList
                    End If
                    ' Wrapping rules: word wrap by character count,
                    ' then a fixed cut for a single token, then a millimetre check on the
                    ' remainder.
                    If l_ListDesc.Count > 1 Then
                        For i = 0 To l_ListDesc.Count - 1
                            Dim l_tamDesc As Integer

                            l_tamDesc = (l_Descricao + " " + l_ListDesc(i)).Length

                            If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                                l_Descricao += " " + l_ListDesc(i)
                            Else
                                e_DescProduto.Add(l_Descricao)
                                l_Descricao = l_ListDesc(i)
                            End If
                        Next
                    ElseIf l_ListDesc.Count > 0 Then
                        l_Descricao = l_ListDesc.First.Trim
                        If l_Descricao.Trim.Length > CONS_TAMANHOMAXIMODESCRICAO Then
                            Do Until l_Descricao.Length <= CONS_TAMANHOMAXIMODESCRICAO
                                ' Example: with a limit of 40, a 95-character token yields two
                                ' 40-character lines. The last 15 characters stay in l_Descricao
                                ' for the millimetre check below.
                                e_DescProduto.Add(l_Descricao.Substring(0, CONS_TAMANHOMAXIMODESCRICAO))
                                l_Descricao = l_Descricao.Substring(CONS_TAMANHOMAXIMODESCRICAO)
                            Loop
                        Else
                            e_DescProduto.Add(l_Descricao)
                            l_Descricao = ""
                        End If
                    End If

                    ' A remainder within the character limit is measured again in millimetres. If
                    ' it is wider than the column, it is cut character by character as for the
                    ' product name; otherwise it is added whole.
                    If l_Descricao.Trim <> "" Then
                        Dim l_Tamanho As Double
                        l_Tamanho = l_Grafico.MeasureString(l_Descricao.Trim, l_Fonte).Width
                        If l_Tamanho > CONS_TAMANHOMAXIMODESCRICAO Then
                            Dim l_Comparar As String = l_Descricao
                            l_Descricao = ""

                            For i = 0 To l_Comparar.Count() - 1
                                Dim l_tamDesc As Double
                                l_tamDesc = l_Grafico.MeasureString(l_Descricao + l_Comparar(i), l_Fonte).Width

                                If l_tamDesc <= CONS_TAMANHOMAXIMODESCRICAO Then
                                    l_Descricao += l_Comparar(i)
                                Else
                                    e_DescProduto.Add(l_Descricao)
                                    l_Descricao = l_Comparar(i)
                                End If
                            Next
                        Else
                            e_DescProduto.Add(l_Descricao)
                        End If
                    End If
                End If

                'Informações adicionais sobre combustível
                If p_xmlItem.<det>.<prod>.<comb>.Value IsNot Nothing Then
                    If p_xmlItem.<det>.<prod>.<comb>.<cProdANP>.Value IsNot Nothing Then
                        ' Only the ANP product code is printed from the fuel group. Other children
                        ' of comb are not read here.
                        e_DescProduto.Add("Cod. ANP: " + p_xmlItem.<det>.<prod>.<comb>.<cProdANP>.Value)
                    End If
                End If

            End If


            ' Disposal happens only on the normal path. When an exception is rethrown by the
            ' Catch, these objects are left to the garbage collector.
            l_Fonte.Dispose()
            l_Grafico.Dispose()
            l_PainelControle1.Dispose()
            Return e_DescProduto
        Catch ex As Exception
            ' Any failure while reading the XML or measuring text reaches the caller as the same
            ' exception object.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the line height of the item font in millimetres, using the same font and page unit
    ''' as fnMontaDescItem. Multiplying it by the number of lines that method returns gives the
    ''' height of that text.
    ''' </summary>
    Private Function fnAlturaFonte() As Double
        Try
            Dim l_PainelControle1 As New Panel()
            Dim l_Grafico As Graphics = l_PainelControle1.CreateGraphics()
            l_Grafico.PageUnit = GraphicsUnit.Millimeter

            Dim l_Fonte As New Drawing.Font(CONS_FONTEITENS, CONS_TAMANHOFONTE, FontStyle.Regular)

            ' GetHeight(Graphics) converts the font's line spacing into the page unit, here
            ' millimetres. Assigning to the function name sets the return value, so the disposals
            ' that follow still run.
            fnAlturaFonte = l_Fonte.GetHeight(l_Grafico)
            l_Fonte.Dispose()
            l_Grafico.Dispose()
            l_PainelControle1.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

End Class
