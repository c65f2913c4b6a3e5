' Lays out the item section of an NFC-e receipt print from the processed invoice XML. It reads
' each det element under nfeProc/NFe/infNFe and writes its fields into named columns of the last
' entry of the print object's Dados list. fnMontaColunas sets up the columns first, and each block
' of values is followed by a fnChecaVariante check with the item line height. Whenever that check
' changes the number of entries in Dados, fnMontaColunas runs again before more values are
' written. The same basImpressao reference is passed through every helper, and each helper's
' return value replaces it.
Imports Impressao
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_cad_Empresa
Imports Newtonsoft.Json

Partial Public Class negImpNFCE

    ''' <summary>
    ''' Appends one group of column values per det element, in document order. It adds an overflow
    ''' group when a description runs past 30 characters and a discount group when vDesc is above
    ''' zero.
    ''' </summary>
    Private Function fnMontaItens _
        (ByVal p_objImpressao As basImpressao _
         , ByVal p_xmlNFCE As XDocument) As basImpressao

        Try
            Dim objImpressao As basImpressao = p_objImpressao

            ' Columns must exist on Dados.Last before the loop writes any value into them.
            objImpressao = fnMontaColunas(objImpressao)

            '-- Itens
            For i As Int32 = 0 To p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det").Count - 1

                ' nItem is padded to three digits, so "7" prints as "007"; longer numbers are left
                ' unchanged.
                objImpressao.Dados.Last.sbAdicionaValorAColuna("NUMITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Attribute("nItem").Value.PadLeft(3, "0"c))

                '-- Produto
                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cEAN").Value IsNot Nothing AndAlso p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cEAN").Value <> "" AndAlso p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cEAN").Value <> "SEM GTIN" Then
                    ' The barcode is used only when it is present and is not "SEM GTIN", the NF-e
                    ' marker for products without a GTIN. Otherwise the internal product code is
                    ' used.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("CODITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cEAN").Value)
                ElseIf p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cProd").Value IsNot Nothing AndAlso p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cProd").Value <> "" Then
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("CODITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("cProd").Value)
                Else
                    ' This last fallback shows the raw nItem, without the zero padding used for
                    ' NUMITEM.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("CODITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Attribute("nItem").Value)
                End If

                ' VB's Value property on an element sequence yields the first match's text, or
                ' Nothing when no element matches. This test and the later IsNot Nothing tests
                ' therefore check whether a tag exists, not whether it is empty.
                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("xProd").Value IsNot Nothing Then

                    ' Descriptions over 30 characters are split. A 45-character xProd puts
                    ' characters 0–29 on the item line and the remaining 15 in COMPLEMENTOITEM of
                    ' a continuation group.
                    If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("xProd").Value.Length > 30 Then
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("xProd").Value.Substring(0, 30))
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("COMPLEMENTOITEM", "")

                        ' The continuation group writes every column, blank except
                        ' COMPLEMENTOITEM. The item's real quantity, unit and values are written
                        ' only after this group and its page check.
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("NUMITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("CODITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("COMPLEMENTOITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("xProd").Value.Substring(30))

                        objImpressao.Dados.Last.sbAdicionaValorAColuna("QUANTIDADEITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("UNIDADEITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORUNITITEM", "")
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORTOTALITEM", "")

                        '20200407
                        Dim v_intAlturaPagina As Integer = objImpressao.Dados.Count

                        ' Comparing the Dados count before and after fnChecaVariante shows whether
                        ' it changed the list; only then are the columns rebuilt.
                        objImpressao = fnChecaVariante(objImpressao, CONST_AlturaLinhaItem, CONST_AlturaLinhaItem)

                        If v_intAlturaPagina <> objImpressao.Dados.Count Then

                            objImpressao = fnMontaColunas(objImpressao)

                        End If

                    Else
                        ' Text of 30 characters or fewer prints whole, with an empty complement.
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("xProd").Value)
                        objImpressao.Dados.Last.sbAdicionaValorAColuna("COMPLEMENTOITEM", "")
                    End If
                Else
                    ' A missing xProd prints a dashed placeholder so the row still has a
                    ' description.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", "----------------------")
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("COMPLEMENTOITEM", "")
                End If

                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("qCom").Value IsNot Nothing Then
                    ' Quantity, unit price and total go through fnToDbl and then
                    ' fnFormataValorMonetario. Missing tags print fixed comma-decimal zeros: three
                    ' decimals for quantity and two for money.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("QUANTIDADEITEM", fnFormataValorMonetario(fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("qCom").Value), False, False))
                Else
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("QUANTIDADEITEM", "0,000")
                End If

                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("uCom").Value IsNot Nothing Then
                    ' "  x" is appended to the unit so the line reads as quantity and unit, times
                    ' the unit price.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("UNIDADEITEM", p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("uCom").Value & "  x")
                Else
                    ' Without uCom, "UN" is printed as the unit.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("UNIDADEITEM", "UN  x")
                End If

                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vUnCom").Value IsNot Nothing Then
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORUNITITEM", fnFormataValorMonetario(fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vUnCom").Value), False, False))
                Else
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORUNITITEM", "0,00")
                End If

                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vProd").Value IsNot Nothing Then
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORTOTALITEM", fnFormataValorMonetario(fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vProd").Value), False, False))
                Else
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORTOTALITEM", "0,00")
                End If

                '20200407
                '-- Desconto no Item
                If p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vDesc").Value IsNot Nothing AndAlso fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vDesc").Value) > 0 Then

                    ' The discount group blanks the number, code and quantity columns.
                    ' DESCRICAOITEM holds ".        DESCONTO-" plus the formatted discount,
                    ' left-padded to 26 characters. That prefix is 18 characters long, so a
                    ' four-character value such as "1,50" makes 22 and gets four leading spaces.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("NUMITEM", "")
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("CODITEM", "")
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", (".        DESCONTO" & "-" & fnFormataValorMonetario(fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vDesc").Value), False, False)).PadLeft(26))
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("COMPLEMENTOITEM", "")

                    objImpressao.Dados.Last.sbAdicionaValorAColuna("QUANTIDADEITEM", "")
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("UNIDADEITEM", "")

                    ' The value columns show "TOTAL" and vProd minus vDesc. For example, vProd
                    ' 10.00 with vDesc 1.50 gives 8.5 before formatting.
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORUNITITEM", "TOTAL")
                    objImpressao.Dados.Last.sbAdicionaValorAColuna("VALORTOTALITEM", fnFormataValorMonetario(fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vProd").Value) - fnToDbl(p_xmlNFCE.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("det")(i).Elements("prod").Elements("vDesc").Value), False, False))

                    '20200407
                    Dim v_intAlturaPagina As Integer = objImpressao.Dados.Count

                    ' The same count-and-rebuild check runs after the discount group as after a
                    ' split description.
                    objImpressao = fnChecaVariante(objImpressao, CONST_AlturaLinhaItem, CONST_AlturaLinhaItem)

                    If v_intAlturaPagina <> objImpressao.Dados.Count Then

                        objImpressao = fnMontaColunas(objImpressao)

                    End If

                End If

                '-- Monta Linha

                '20200407
                Dim v_intAlturaPagina1 As Integer = objImpressao.Dados.Count

                ' Each item ends with this check, so columns are rebuilt before the next item if
                ' fnChecaVariante changed Dados.
                objImpressao = fnChecaVariante(objImpressao, CONST_AlturaLinhaItem, CONST_AlturaLinhaItem)

                If v_intAlturaPagina1 <> objImpressao.Dados.Count Then

                    objImpressao = fnMontaColunas(objImpressao)

                End If

            Next

            ' The result is whatever the last helper call returned; callers should use it in place
            ' of the object they passed in.
            Return objImpressao

        Catch ex As Exception
            ' Any failure propagates to the caller. For example, a det without an nItem attribute
            ' fails when its Value is read.
            Throw ex
        End Try
    End Function

End Class
