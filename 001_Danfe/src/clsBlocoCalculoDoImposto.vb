''' <summary>
''' Builds the tax-calculation block of a DANFE page by holding eleven invoice totals by name in
''' objCampos, filling them from an NFe XML and laying them out as a two-row grid of boxed captions
''' and right-aligned values. The constructor registers the field names and the block's 13.5 height.
''' fnPreencherCampos copies the totals from the ICMSTot element into those fields.
''' sbAtualizaValores then draws boxes, captions and value columns at fixed offsets from PosicaoY.
''' Values are read from objCampos only when sbAtualizaValores runs, so it has to be called after
''' fnPreencherCampos for the drawn amounts to reflect the XML.
''' </summary>
Friend Class clsBlocoCalculoDoImposto
    Inherits absBlocoDanfe

    ''' <summary>
    ''' Setup runs at construction so that objCampos already exists before any fill or draw call
    ''' reaches set_Valor or get_Valor.
    ''' </summary>
    Public Sub New()
        Try
            sbMontaBloco()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets the block's name and height and creates the field dictionary. The 13.5 height matches
    ''' the drawn layout: the second row of boxes starts at PosicaoY + 7.5 and is 6 tall, so its
    ''' bottom edge lands at PosicaoY + 13.5.
    ''' </summary>
    Private Sub sbMontaBloco()
        Try
            strNome = "BlocoCalculoDoImposto"
            dblAlturaBase = 13.5
            ' Current height starts equal to the base height, and nothing in this class changes
            ' either one afterwards.
            dblAlturaAtual = 13.5

            ' These eleven keys are the only names that fnPreencherCampos writes and
            ' sbAtualizaValores reads. A key used in either method must also be listed here and
            ' spelled the same way, including the lowercase b in strbaseCalculoICMS.
            Dim lstNome As New List(Of String)

            lstNome.Add("strbaseCalculoICMS")
            lstNome.Add("strValorICMS")
            lstNome.Add("strBaseCalculoICMSSub")
            lstNome.Add("strValorICMSSub")
            lstNome.Add("strValorTotalProduto")
            lstNome.Add("strValorFrete")
            lstNome.Add("strValorSeguro")
            lstNome.Add("strValorDesconto")
            lstNome.Add("strValorDespesasAcessorias")
            lstNome.Add("strValorIPI")
            lstNome.Add("strValorTotalDaNota")

            objCampos = New sa_glo_FuncoesGlobais.clsDicionario(lstNome)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the block's drawing from the current field values. Every coordinate is PosicaoY
    ''' plus a fixed offset, so the whole block moves vertically with PosicaoY, while x positions
    ''' are absolute and span 0 to 200.
    ''' </summary>
    Public Overrides Sub sbAtualizaValores()
        Try

            ' A fresh page object replaces any earlier output, so calling this again does not
            ' stack duplicate shapes.
            objSaidaBloco = New Impressao.basDadoPagina

            ' First row: five boxes at x = 0, 40, 80, 120 and 160, covering 0 to 200 from PosicaoY
            ' + 1.5 to PosicaoY + 7.5. The arguments 40 and 6 act as width and height, matching
            ' the x step of 40 and the y step of 6 between rows.
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 0, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 40, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 80, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 120, PosicaoY + 1.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 160, PosicaoY + 1.5)
            ' Second row: five 32-wide boxes at 0 through 128 plus one 40-wide box at 160, so 5 ×
            ' 32 + 40 = 200 and both rows have the same total width.
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 32, 0, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 32, 32, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 32, 64, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 32, 96, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 32, 128, PosicaoY + 7.5)
            objSaidaBloco.sbAdicionaRetangulo(Drawing.Color.Black, 0, 6, 40, 160, PosicaoY + 7.5)

            ' The bold title sits at PosicaoY itself, above the boxes, which begin 1.5 lower.
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 7, 1, PosicaoY + 0, "CÁLCULO DO IMPOSTO", Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            ' Each caption is placed 1 unit right of its box's left edge (1, 41, 81, 121, 161) and
            ' 1.75 below the first row's top (1.5 + 1.75 = 3.25).
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 3.25, "BASE DE CÁLCULO DO ICMS", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 41, PosicaoY + 3.25, "VALOR DO ICMS", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 81, PosicaoY + 3.25, "BASE DE CÁLCULO DE ICMS SUBSTITUTO", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 121, PosicaoY + 3.25, "VALOR DE ICMS SUBSTITUTO", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 161, PosicaoY + 3.25, "VALOR TOTAL DOS PRODUTOS", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            ' Second-row captions follow the same rule with that row's left edges (0, 32, 64, 96,
            ' 128, 160 plus 1) and sit 1.5 below its top at 7.5, giving 9.
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 9, "VALOR DO FRETE", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 33, PosicaoY + 9, "VALOR DO SEGURO", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 65, PosicaoY + 9, "DESCONTO", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 97, PosicaoY + 9, "OUTRAS DESPESAS ACESSORIAS", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 129, PosicaoY + 9, "VALOR DO IPI", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objSaidaBloco.sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 5, 161, PosicaoY + 9, "VALOR TOTAL DA NOTA", Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)

            ' Value columns are right-aligned with their anchor half a unit inside each box's
            ' right edge, for example 39.5 = 40 − 0.5 and 199.5 = 200 − 0.5, and at y + 5.5, which
            ' is 4 below the row top, under the caption. The quoted names are the column keys used
            ' by sbAdicionaValorAColuna below.
            objSaidaBloco.sbAdicionaColuna("BASECALCULOICMS", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 39.5, PosicaoY + 5.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORICMS", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 79.5, PosicaoY + 5.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("BASECALCULOICMSSUB", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 119.5, PosicaoY + 5.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORICMSSUB", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 159.5, PosicaoY + 5.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORTOTALPRODUTO", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 199.5, PosicaoY + 5.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

            ' Second-row anchors are the right edges 32, 64, 96, 128, 160 and 200, each minus 0.5.
            ' The same 0.5 inset keeps the text off the box border.
            objSaidaBloco.sbAdicionaColuna("VALORFRETE", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 31.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORSEGURO", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 63.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORDESCONTO", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 95.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORDESPESASACESSORIAS", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 127.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORIPI", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 159.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objSaidaBloco.sbAdicionaColuna("VALORTOTALDANOTA", Drawing.Color.Black, "TIMES NEW ROMAN", 8, 199.5, PosicaoY + 11.5, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

            ' Each column key is paired with its objCampos key here. The two sets of names differ,
            ' so renaming either side means updating this mapping. The text placed is whatever
            ' objCampos holds at the moment of the call.
            objSaidaBloco.sbAdicionaValorAColuna("BASECALCULOICMS", objCampos.get_Valor("strbaseCalculoICMS"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORICMS", objCampos.get_Valor("strValorICMS"))
            objSaidaBloco.sbAdicionaValorAColuna("BASECALCULOICMSSUB", objCampos.get_Valor("strBaseCalculoICMSSub"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORICMSSUB", objCampos.get_Valor("strValorICMSSub"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORTOTALPRODUTO", objCampos.get_Valor("strValorTotalProduto"))

            objSaidaBloco.sbAdicionaValorAColuna("VALORFRETE", objCampos.get_Valor("strValorFrete"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORSEGURO", objCampos.get_Valor("strValorSeguro"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORDESCONTO", objCampos.get_Valor("strValorDesconto"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORDESPESASACESSORIAS", objCampos.get_Valor("strValorDespesasAcessorias"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORIPI", objCampos.get_Valor("strValorIPI"))
            objSaidaBloco.sbAdicionaValorAColuna("VALORTOTALDANOTA", objCampos.get_Valor("strValorTotalDaNota"))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the ICMSTot totals into objCampos as text and returns the same XDocument it received,
    ''' without modifying it. Each of the eleven tags is handled on its own: if present, its text
    ''' goes through fnFormataValorMonetario; if absent, the field gets the literal "0,00". If total
    ''' or ICMSTot is missing, no field is written, and values from any earlier call stay in place.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As XDocument) As XDocument
        Try
            ' xmlDoc refers to the same document object as the parameter and is what the method
            ' returns.
            Dim xmlDoc As XDocument = p_xmlEntrada

            ' The ... axis finds nfeProc at any depth, and each (0) takes the first match or
            ' Nothing when there is none. So a document without the nfeProc/NFe/infNFe/total path
            ' skips the whole fill instead of throwing.
            If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0) Is Nothing Then
                If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0) Is Nothing Then
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vBC>(0) Is Nothing Then
                        ' Only the element's presence is checked. An element that exists with
                        ' empty text still goes to fnFormataValorMonetario instead of getting the
                        ' "0,00" default.
                        objCampos.set_Valor("strbaseCalculoICMS", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vBC>(0).Value, False, False))
                    Else
                        ' The fallback is written literally with a comma decimal separator and is
                        ' not passed through the formatter.
                        objCampos.set_Valor("strbaseCalculoICMS", "0,00")
                    End If

                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vICMS>(0) Is Nothing Then
                        objCampos.set_Valor("strValorICMS", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vICMS>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorICMS", "0,00")
                    End If

                    ' vBCST fills the substitution base and vST the substitution value. The XML
                    ' tag names and the dictionary keys do not match, so this if/else chain is the
                    ' only place where the mapping appears.
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vBCST>(0) Is Nothing Then
                        objCampos.set_Valor("strBaseCalculoICMSSub", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vBCST>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strBaseCalculoICMSSub", "0,00")
                    End If

                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vST>(0) Is Nothing Then
                        objCampos.set_Valor("strValorICMSSub", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vST>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorICMSSub", "0,00")
                    End If

                    ' vProd is the products total drawn in the last box of the first row, under
                    ' VALOR TOTAL DOS PRODUTOS.
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vProd>(0) Is Nothing Then
                        objCampos.set_Valor("strValorTotalProduto", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vProd>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorTotalProduto", "0,00")
                    End If

                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vFrete>(0) Is Nothing Then
                        objCampos.set_Valor("strValorFrete", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vFrete>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorFrete", "0,00")
                    End If

                    ' vSeg fills the insurance field and vDesc, below, fills the discount field,
                    ' each with the same present-or-"0,00" rule.
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vSeg>(0) Is Nothing Then
                        objCampos.set_Valor("strValorSeguro", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vSeg>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorSeguro", "0,00")
                    End If

                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vDesc>(0) Is Nothing Then
                        objCampos.set_Valor("strValorDesconto", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vDesc>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorDesconto", "0,00")
                    End If

                    ' vOutro fills strValorDespesasAcessorias, the value shown under the OUTRAS
                    ' DESPESAS ACESSORIAS caption.
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vOutro>(0) Is Nothing Then
                        objCampos.set_Valor("strValorDespesasAcessorias", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vOutro>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorDespesasAcessorias", "0,00")
                    End If

                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vIPI>(0) Is Nothing Then
                        objCampos.set_Valor("strValorIPI", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vIPI>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorIPI", "0,00")
                    End If

                    ' vNF is copied as given; the invoice total is not recomputed from the other
                    ' ten values, so the drawn figures are not checked against each other.
                    If Not p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vNF>(0) Is Nothing Then
                        objCampos.set_Valor("strValorTotalDaNota", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(p_xmlEntrada...<nfeProc>.<NFe>.<infNFe>.<total>(0).<ICMSTot>(0).<vNF>(0).Value, False, False))
                    Else
                        objCampos.set_Valor("strValorTotalDaNota", "0,00")
                    End If

                End If
            End If

            ' The document comes back unchanged; the only effect of this method is on objCampos.
            Return xmlDoc

        Catch exc As Exception
            Throw exc
        End Try
    End Function

End Class
