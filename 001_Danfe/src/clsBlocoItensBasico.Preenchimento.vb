' Fills the item grid of a printed block from a document whose root element is Itens, holding one
' det per item. Each det with a prod child is first turned into description lines by
' fnMontaDescItem, and the number of lines is the number of rows the item takes, checked against
' intQuantidadeMaximaDados. The item's fields then go into the named column lists of objDados: one
' entry per list for the item row, plus one entry per list for each extra description line. A
' parsed copy of the input loses each det once it is handled, and that copy, holding only the
' items that did not fit, is returned for the next block.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Linq
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Partial Friend Class clsBlocoItensBasico
    Inherits absBlocoDanfe

    ''' <summary>
    ''' Appends rows to the column lists in objDados, one row per description line of each item,
    ''' until the block's line limit is reached. It returns a copy of the input without the det
    ''' nodes already placed, so the caller can hand the rest to a following block. Every column
    ''' list must grow by the same number of entries per row, or the printed columns fall out of
    ''' step with each other.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As XDocument) As XDocument

        ' p_xmlEntrada is declared ByRef but is never reassigned or edited in this method; it is
        ' only read, by index, so the caller's document leaves as it came in. Only the returned
        ' copy shows which items were placed. Both the input and the copy are read through
        ' Elements("Itens"), so a root element with any other name yields no det nodes, the loop
        ' runs zero times, and the copy comes back unchanged.
        Try
            ' Work on a separate copy parsed from the serialized input, so that det nodes removed
            ' from the result leave p_xmlEntrada untouched. The loop indexes the input by intI on
            ' every pass, and removing nodes from that same document would shift those indexes and
            ' skip items.
            Dim XMLMontado As XDocument = XDocument.Parse(p_xmlEntrada.ToString)

            ' Edge case of the row limit test: an item whose description alone needs more rows
            ' than intQuantidadeMaximaDados can never fit. When it is the first item, the loop
            ' leaves at once with no rows filled, and every det is returned. Example: with a limit
            ' of 10 and an item of 12 lines, the test reads 0 + 12 > 10.
            Dim listDescricao As List(Of String)
            ' Rows used so far in this block, continuation rows included. This count is compared
            ' against intQuantidadeMaximaDados before each item is placed.
            Dim intQuantidadeDadosPreenchida As Integer = 0
            ' Reset to "" at the start of every ICMS branch, so a code built for a previous item
            ' never carries over to the next one.
            Dim strCSTCSOSN As String

            ' The upper bound is evaluated once, from the input document, which this method never
            ' changes. Items are visited in document order, so each item placed is always the
            ' first det still left in the copy, which is the one removed after it is filled.
            For intI = 0 To p_xmlEntrada.Elements("Itens").Elements("det").Count - 1

                'Se tiver nó prod
                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Value IsNot Nothing Then

                    ' fnMontaDescItem gets a standalone document holding only this det. The first
                    ' entry of the list it returns goes on the item's own row, and each further
                    ' entry takes one continuation row. The list size is therefore the number of
                    ' rows the item uses, and it must be at least one for Item(0) below.
                    listDescricao = fnMontaDescItem(New XDocument(p_xmlEntrada.Elements("Itens").Elements("det")(intI)))

                    'verifica se a quantidade atual + adicionada é maior do que a quantidade max
                    If intQuantidadeDadosPreenchida + listDescricao.Count > intQuantidadeMaximaDados Then
                        ' Leaving here keeps the det of this item and of every later item in
                        ' XMLMontado, because a node is removed from the copy only after its item
                        ' has been fully placed.
                        Exit For
                    Else
                        ' The count grows before any column is filled, so the total already covers
                        ' this item's continuation rows when the next item is checked.
                        intQuantidadeDadosPreenchida = intQuantidadeDadosPreenchida + listDescricao.Count
                    End If

                    ' When the setting is "SIM", compared after trimming and case-sensitively,
                    ' cProd is used as the code. The blank checks made in the branches below are
                    ' not applied here.
                    If Config.IN_UtilizaCodRefNota.Trim = "SIM" Then
                        ' The setting is read through Config again on each pass of the loop. In
                        ' this branch a missing cProd makes the code entry Nothing, and an empty
                        ' cProd makes it "". No fallback to cEAN or to the position is tried.
                        Me.objDados.Valor("strCodigo").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cProd").Value)
                    ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cEAN").Value IsNot Nothing AndAlso p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cEAN").Value.Trim <> "" AndAlso p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cEAN").Value.Trim <> "SEM GTIN" Then
                        ' Otherwise the order of preference is cEAN, unless it is blank or "SEM
                        ' GTIN", then cProd, unless it is blank, then the item's position. The
                        ' chosen value is stored as read; the trims serve only the tests.
                        Me.objDados.Valor("strCodigo").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cEAN").Value)
                    ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cProd").Value IsNot Nothing AndAlso p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cProd").Value.Trim <> "" Then
                        ' Reached only when cEAN is absent, or when its trimmed text is empty or
                        ' exactly "SEM GTIN". Example: cEAN "SEM GTIN" with cProd " A12 " stores "
                        ' A12 " with its spaces kept, because the cProd test trims only to decide.
                        Me.objDados.Valor("strCodigo").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("cProd").Value)
                    Else
                        ' The 1-based position of the det in the input. Example: the third det
                        ' with no usable cEAN and no usable cProd gets code 3.
                        Me.objDados.Valor("strCodigo").Add(intI + 1)
                    End If
                    ' The first description line belongs to the item's own row. The remaining
                    ' lines become continuation rows, which are added after all tax columns of
                    ' this row are filled.
                    Me.objDados.Valor("strDescricao").Add(listDescricao.Item(0))
                    ' The VB Value property on a sequence of elements gives the value of the first
                    ' element, or Nothing when the sequence is empty. Each IsNot Nothing test in
                    ' this method therefore checks whether the element exists. An element that
                    ' exists but is empty yields "" and passes the test.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("NCM").Value IsNot Nothing Then Me.objDados.Valor("strNCM").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("NCM").Value)
                    ' CFOP, like NCM and uCom, is copied as the element's text, with no trimming
                    ' and no formatting. Only the quantity, price and tax columns go through
                    ' fnFormataValorMonetario.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("CFOP").Value IsNot Nothing Then Me.objDados.Valor("strCFOP").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("CFOP").Value)
                    ' The unit printed is the commercial unit uCom. This method reads no other
                    ' unit field from prod.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("uCom").Value IsNot Nothing Then Me.objDados.Valor("strUNID").Add(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("uCom").Value)
                    ' Quantity goes through the same formatter with the same two False flags as
                    ' the prices, so quantity and money columns share one numeric style. Unlike
                    ' the tax fields below, qCom is passed untrimmed.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("qCom").Value IsNot Nothing Then Me.objDados.Valor("strQuantidade").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("qCom").Value, False, False))
                    ' vUnCom is the commercial unit price. It pairs with qCom and uCom above, so
                    ' all three printed values come from the commercial fields of prod.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("vUnCom").Value IsNot Nothing Then Me.objDados.Valor("strValorUnitarioItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("vUnCom").Value, False, False))
                    ' The item total is taken from vProd as given and is not recomputed from qCom
                    ' times vUnCom. The printed total therefore matches the document even where
                    ' the product of the other two columns would round differently.
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("vProd").Value IsNot Nothing Then Me.objDados.Valor("strValorTotalItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("prod").Elements("vProd").Value, False, False))

                    'ICMS000
                    If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Value IsNot Nothing Then

                        ' Value of an element that exists is never Nothing, so an ICMS node whose
                        ' groups hold no text still enters here. The tests below then choose a
                        ' group by element name only, and a group that exists with empty children
                        ' is read with its fields taken as "".
                        If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Value IsNot Nothing Then
                            ' Only the first ICMS group found in this order is read. Every branch
                            ' must add exactly one entry to each of strCSTCSOSN,
                            ' strValorBaseICMSItem, strAliquotaICMSItem and strValorValorICMSItem,
                            ' so these four columns stay aligned with the others.
                            If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Value IsNot Nothing Then
                                ' The situation code is printed as orig followed by CST, joined as
                                ' text. Example: orig "0" and CST "00" print as "000". A missing
                                ' part is simply left out of the string.
                                strCSTCSOSN = ""
                                ' orig is trimmed before joining, so padded text such as " 0 "
                                ' with CST "00" still gives "000". A missing orig leaves the code
                                ' as the CST alone, for example "00".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("orig").Value.Trim
                                ' CST goes after orig, so the order of these two statements fixes
                                ' the printed code. Orig "1" with CST "20" gives "120"; with the
                                ' statements swapped it would read "201".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("CST").Value.Trim
                                ' Added even when both parts are missing, in which case the entry
                                ' is "", so the column still gets its one entry for this row.
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' A vBC element that exists but is empty passes this test, so ""
                                ' is handed to the formatter instead of getting the "0,00" filler.
                                ' Only an absent vBC gets the filler.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("vBC").Value IsNot Nothing Then
                                    ' The tax values are trimmed before formatting, unlike qCom,
                                    ' vUnCom and vProd above, so whitespace around a tax field's
                                    ' text never reaches fnFormataValorMonetario.
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("vBC").Value.Trim, False, False))
                                Else
                                    ' A missing base, rate or value prints as "0,00", with a comma
                                    ' as decimal separator, and the cell is never left empty.
                                    ' Empty cells are reserved for continuation rows.
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                ' The rate pICMS goes through the money formatter too, with the
                                ' same flags, so rate, base and value print in one numeric style
                                ' in the item row.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                ' Base, rate and value are tested independently of each other.
                                ' Example: an ICMS00 group holding only vICMS prints "0,00" as
                                ' base, "0,00" as rate, and the formatted vICMS as value.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS00").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS10
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Value IsNot Nothing Then
                                ' ICMS10 prints its own-operation fields vBC, pICMS and vICMS in
                                ' the three value columns. Any substitution fields in this group
                                ' are not shown.
                                strCSTCSOSN = ""

                                ' ICMS10 builds its code the same way as ICMS00. For example, orig
                                ' "0" with CST "10" gives "010".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS10").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS20
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Value IsNot Nothing Then
                                ' ICMS20 fills base, rate and value straight from vBC, pICMS and
                                ' vICMS as the document gives them. No reduction of the base is
                                ' computed in this method.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS20").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS30
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Value IsNot Nothing Then
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' In ICMS30 the base, rate and value columns come from the
                                ' substitution fields vBCST, pICMSST and vICMSST. This branch does
                                ' not read vBC, pICMS or vICMS.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("vBCST").Value IsNot Nothing Then
                                    ' Example: an ICMS30 group with vBCST and vICMSST but no
                                    ' pICMSST prints the formatted substitution base, then "0,00"
                                    ' as rate, then the formatted substitution value.
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("vBCST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("pICMSST").Value IsNot Nothing Then
                                    ' pICMSST is written to the same rate column that other groups
                                    ' fill from pICMS, pST or pCredSN. The printed column
                                    ' therefore mixes rate kinds from row to row, depending on
                                    ' which group each item holds.
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("pICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("vICMSST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS30").Elements("vICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS40
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Value IsNot Nothing Then
                                ' Groups are matched only by the exact names tested in this chain.
                                ' A group under any other name, such as one named ICMS41, matches
                                ' none of them and falls to the final Else, which prints an empty
                                ' code and zeros.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' For ICMS40 the base and the rate are always printed as zero.
                                ' Only vICMS is read, and only when present.
                                Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")

                                Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")

                                ' vICMS is printed for ICMS40 only when the group holds that
                                ' element. Otherwise the value column also gets "0,00", and the
                                ' three ICMS value cells of the row are all zero.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS40").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS51
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Value IsNot Nothing Then
                                ' ICMS51 fills the columns from vBC, pICMS and vICMS like ICMS00.
                                ' Orig "0" with CST "51" prints "051".
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS51").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS60
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Value IsNot Nothing Then
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMS60 fills the base column from the retained-substitution base
                                ' vBCSTRet and the value column from vICMSSTRet. The rate column
                                ' is always zero for this group.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("vBCSTRet").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("vBCSTRet").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                ' No rate element is read from ICMS60, so even a rate field
                                ' present inside the group leaves this cell at "0,00".
                                Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("vICMSSTRet").Value IsNot Nothing Then
                                    ' Example: an ICMS60 group holding vBCSTRet and vICMSSTRet
                                    ' prints both formatted amounts, with "0,00" between them in
                                    ' the rate column.
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS60").Elements("vICMSSTRet").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS70
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Value IsNot Nothing Then
                                ' ICMS70 reads the own-operation fields vBC, pICMS and vICMS, as
                                ' ICMS00, ICMS10, ICMS20, ICMS51 and ICMS90 do.
                                strCSTCSOSN = ""

                                ' The code comes from the group's orig and CST elements, not from
                                ' the digits in the group's name. An ICMS70 element whose CST
                                ' element is missing prints orig alone, for example "0".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS70").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMS90
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Value IsNot Nothing Then
                                ' ICMS90 is the last of the numbered CST groups tested. If a det
                                ' held both ICMS90 and ICMSPart, only ICMS90 would be printed,
                                ' because the chain stops at the first match.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMS90").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMSPart
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Value IsNot Nothing Then
                                ' ICMSPart uses the orig plus CST code and the vBC, pICMS and
                                ' vICMS columns, the same layout as ICMS00, so orig "0" with CST
                                ' "10" would print "010".
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("vBC").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSPart").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMSST
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Value IsNot Nothing Then
                                ' ICMSST also builds its code from orig and CST, so its code
                                ' column looks like those of the numbered groups.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("CST").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("CST").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMSST fills the base column from the retained-substitution base
                                ' vBCSTRet.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("vBCSTRet").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("vBCSTRet").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                ' ICMSST takes its rate from pST. No other group in this chain
                                ' reads an element with that name.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("pST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("pST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                ' For ICMSST, both base and value come from retained-substitution
                                ' fields, vBCSTRet and vICMSSTRet, while the rate between them
                                ' comes from pST.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("vICMSSTRet").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSST").Elements("vICMSSTRet").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Value IsNot Nothing Then
                                'ICMSSN101
                                strCSTCSOSN = ""

                                ' For the Simples Nacional groups the code is orig followed by
                                ' CSOSN. Example: orig "0" and CSOSN "102" print as "0102".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("orig").Value.Trim
                                ' CSOSN is appended after orig the same way CST is in the other
                                ' groups. A missing CSOSN leaves only orig, for example "0".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' For ICMSSN101 the base is always zero. The rate and value
                                ' columns show the credit rate pCredSN and the credit value
                                ' vCredICMSSN.
                                Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")

                                ' Example: an ICMSSN101 group with pCredSN but no vCredICMSSN
                                ' prints "0,00", then the formatted credit rate, then "0,00".
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("pCredSN").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("pCredSN").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                ' vCredICMSSN fills the value column in place of vICMS. A vICMS
                                ' element inside this group, if present, is not read.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("vCredICMSSN").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN101").Elements("vCredICMSSN").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMSSN102
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN102").Value IsNot Nothing Then
                                ' Only orig and CSOSN are read from ICMSSN102. Any other element
                                ' inside the group has no effect on the printed row.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN102").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN102").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN102").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN102").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMSSN102 prints zeros in all three value columns, whatever the
                                ' group holds.
                                Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")

                                Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")

                                Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                'ICMSSN201
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Value IsNot Nothing Then
                                ' ICMSSN201 code, for example orig "0" with CSOSN "201" printing
                                ' "0201".
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMSSN201, and ICMSSN202 below, fill the columns from the
                                ' substitution fields vBCST, pICMSST and vICMSST.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("vBCST").Value IsNot Nothing Then
                                    ' Example: an ICMSSN201 group holding vBCST and vICMSST prints
                                    ' the substitution base and value. A pCredSN in the same group
                                    ' is not read, so the credit rate never appears for this
                                    ' group.
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("vBCST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("pICMSST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("pICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("vICMSST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN201").Elements("vICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMSSN202
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Value IsNot Nothing Then
                                ' ICMSSN202 is read field for field like ICMSSN201. Only the group
                                ' name tested differs.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("vBCST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("vBCST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("pICMSST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("pICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("vICMSST").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN202").Elements("vICMSST").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If
                                'ICMSSN500
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN500").Value IsNot Nothing Then
                                ' Only orig and CSOSN are read from ICMSSN500. Any other element
                                ' inside it is not shown.
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN500").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN500").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN500").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN500").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMSSN500 prints zeros in all three value columns, like
                                ' ICMSSN102.
                                Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")

                                Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")

                                Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                'ICMSSN900
                            ElseIf p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Value IsNot Nothing Then
                                ' ICMSSN900 code, for example "0900" for orig "0" with CSOSN
                                ' "900".
                                strCSTCSOSN = ""

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("orig").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("orig").Value.Trim
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("CSOSN").Value IsNot Nothing Then strCSTCSOSN = strCSTCSOSN + p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("CSOSN").Value.Trim
                                Me.objDados.Valor("strCSTCSOSN").Add(strCSTCSOSN)

                                ' ICMSSN900 reads the ordinary fields vBC, pICMS and vICMS, not
                                ' the substitution ones.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("vBC").Value IsNot Nothing Then
                                    ' The base of ICMSSN900 goes to the same column the CST groups
                                    ' fill from vBC. Substitution or credit elements in this group
                                    ' are not read.
                                    Me.objDados.Valor("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("vBC").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("pICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("pICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                End If

                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("vICMS").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("ICMS").Elements("ICMSSN900").Elements("vICMS").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                                End If

                            Else
                                ' An ICMS node holding none of the groups above still gets one
                                ' entry per ICMS column: an empty code and zeros.
                                Me.objDados.Valor("strCSTCSOSN").Add("")
                                ' The code cell here is "" and not "0,00". In the code column,
                                ' such an item row looks the same as a continuation row, which
                                ' also gets "".
                                Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                                Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                                Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                            End If
                        Else
                            ' Same filler when imposto has no ICMS node, so the four ICMS columns
                            ' stay aligned.
                            Me.objDados.Valor("strCSTCSOSN").Add("")
                            Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                            Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                            Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                        End If

                        ' IPI value and rate come only from IPITrib. Any other IPI content prints
                        ' a zero value and a zero rate.
                        If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Value IsNot Nothing Then
                            If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Elements("IPITrib").Value IsNot Nothing Then
                                ' vIPI and pIPI are tested separately. An IPITrib with a rate but
                                ' no value prints "0,00" as value and the formatted rate.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Elements("IPITrib").Elements("vIPI").Value IsNot Nothing Then
                                    Me.objDados.Valor("strValorIPIItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Elements("IPITrib").Elements("vIPI").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strValorIPIItem").Add("0,00")
                                End If

                                ' pIPI goes into the IPI rate column through the same formatter
                                ' and flags as the ICMS rate.
                                If p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Elements("IPITrib").Elements("pIPI").Value IsNot Nothing Then
                                    Me.objDados.Valor("strAliquotaIPIItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.Elements("Itens").Elements("det")(intI).Elements("imposto").Elements("IPI").Elements("IPITrib").Elements("pIPI").Value.Trim, False, False))
                                Else
                                    Me.objDados.Valor("strAliquotaIPIItem").Add("0,00")
                                End If
                            Else
                                ' Keeps the two IPI columns aligned with the rest of the row when
                                ' IPITrib is absent.
                                Me.objDados.Valor("strValorIPIItem").Add("0,00")
                                Me.objDados.Valor("strAliquotaIPIItem").Add("0,00")
                            End If
                        Else
                            ' An imposto without an IPI element still fills both IPI columns with
                            ' "0,00", as the ICMS part does for a missing ICMS.
                            Me.objDados.Valor("strValorIPIItem").Add("0,00")
                            Me.objDados.Valor("strAliquotaIPIItem").Add("0,00")
                        End If
                    Else
                        ' With no imposto node, all six tax columns still get one entry each, so
                        ' the item's row is complete.
                        Me.objDados.Valor("strCSTCSOSN").Add("")
                        Me.objDados.Valor("strValorBaseICMSItem").Add("0,00")
                        Me.objDados.Valor("strAliquotaICMSItem").Add("0,00")
                        Me.objDados.Valor("strValorValorICMSItem").Add("0,00")
                        Me.objDados.Valor("strValorIPIItem").Add("0,00")
                        Me.objDados.Valor("strAliquotaIPIItem").Add("0,00")
                    End If

                    ' A single-line description adds no continuation rows, so the item takes
                    ' exactly one row.
                    If listDescricao.Count > 1 Then
                        'Se tiver mais de 1 linha, preenche as descrições
                        For intJ = 1 To listDescricao.Count - 1
                            ' A continuation row carries only the next description line. Every
                            ' other column gets "", so those cells print blank and all fourteen
                            ' lists keep the same length. A new column added to the item row must
                            ' also be added here.
                            Me.objDados.Valor("strCodigo").Add("")
                            ' intJ starts at 1 because entry 0 already sits on the item row.
                            ' Example: three description lines give two continuation rows,
                            ' matching the three rows added to the counter before the columns were
                            ' filled.
                            Me.objDados.Valor("strDescricao").Add(listDescricao(intJ))
                            Me.objDados.Valor("strNCM").Add("")
                            ' These Add calls run in a different order from the item row, for
                            ' instance the code column and the IPI columns. That is harmless,
                            ' because each call targets its own named list. What matters is that
                            ' every list gets exactly one entry here.
                            Me.objDados.Valor("strCSTCSOSN").Add("")
                            Me.objDados.Valor("strCFOP").Add("")
                            Me.objDados.Valor("strUNID").Add("")
                            Me.objDados.Valor("strQuantidade").Add("")
                            Me.objDados.Valor("strValorUnitarioItem").Add("")
                            Me.objDados.Valor("strValorTotalItem").Add("")
                            Me.objDados.Valor("strValorBaseICMSItem").Add("")
                            Me.objDados.Valor("strValorValorICMSItem").Add("")
                            Me.objDados.Valor("strValorIPIItem").Add("")
                            Me.objDados.Valor("strAliquotaICMSItem").Add("")
                            Me.objDados.Valor("strAliquotaIPIItem").Add("")
                        Next
                    End If
                    'Remove o nó "det" do XML montado
                    XMLMontado.Elements("Itens").Elements("det").First.Remove()
                Else
                    ' A det with no prod adds no rows and leaves the counter unchanged, but it is
                    ' still dropped from the copy, so the next block does not receive it. It is
                    ' the first det left in the copy at this point, so removing First stays in
                    ' step with intI.
                    XMLMontado.Elements("Itens").Elements("det").First.Remove()
                End If
            Next

            ' Holds only the det nodes this block did not place. Each placed item's node was taken
            ' from the front of the copy, and the items left after an early exit remain. When
            ' every item fits, Itens is returned with no det children.
            Return XMLMontado
        Catch ex As Exception
            ' The same exception object goes to the caller. Nothing is undone here, so column
            ' entries already added for earlier items, or for part of the current one, stay in
            ' objDados, and the lists may then differ in length.
            Throw ex
        End Try

    End Function

End Class
