' Turns the item list of an invoice XML into column lists, one entry per printed row, for an item
' block that has ICMS and IPI columns. fnPreencherCampos walks each det element under the Itens
' root and asks fnMontaDescItem for the item's description lines. It appends one value per column
' to objDados for the first line, and a row of blank columns for each further line. Tax columns
' come from whichever ICMS group the item carries and from IPITrib when it is present, with "0,00"
' written where an amount is missing. A running row count checked against intQuantidadeMaximaDados
' stops the walk before an item that would not fit. Each placed item is removed from a copy of the
' input, so the returned document holds only the items left over.
Imports System.Xml
Imports Impressao
Imports sa_glo_FuncoesGlobais

Partial Friend Class clsBlocoItensComIPI
    Inherits absBlocoDanfe

    ''' <summary>
    ''' Fills the item columns from p_xmlEntrada and returns a reduced copy of it. The parameter is
    ''' declared ByRef, but it is never reassigned or edited here: every removal happens on the
    ''' copy. Items are placed strictly in document order, and the walk stops at the first item
    ''' whose rows would exceed intQuantidadeMaximaDados. Whatever is returned is the remainder that
    ''' was not placed.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As XDocument) As XDocument
        ' Working copy that loses one det per visited item and is what the method returns.
        Dim xmlDoc As XDocument
        ' Description lines for the current item. Entry 0 goes on the item's own row, and entries
        ' 1 onward become continuation rows with every other column blank.
        Dim lstDescricao As List(Of String)
        ' Rows added during this call, continuation rows included. Because it is a local that
        ' starts at zero, the limit applies to one call and not to a total across calls.
        Dim intContItens As Integer

        ' Any failure while reading, formatting or adding values leaves the Try and reaches the
        ' Catch at the end.
        Try
            ' Deep copy made by serializing and re-parsing. The loop below reads the input by
            ' position (det(intI)), so removing from the input itself would shift later det
            ' elements down and skip every other item. Removing from the copy keeps those
            ' positions stable.
            xmlDoc = XDocument.Parse(p_xmlEntrada.ToString())
            ' Starts the row count for this call; the limit test below compares against it before
            ' any column is touched.
            intContItens = 0

            ' Visual Basic evaluates the upper bound once, and the input never changes, so the
            ' count is fixed for the whole walk. With no det elements the loop body never runs and
            ' the unchanged copy is returned. At the start of each pass the first det of xmlDoc is
            ' the same item as det(intI) of the input, because every earlier pass removed exactly
            ' one det from the front of the copy.
            For intI = 0 To p_xmlEntrada.<Itens>.<det>.Count - 1

                ' On an element sequence, Value yields Nothing when the sequence is empty, so this
                ' tests only whether a prod child exists. An empty prod element gives an empty
                ' string, not Nothing, and still takes this branch.
                If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.Value Is Nothing Then

                    ' The det is made the root of a separate XDocument. Because that element
                    ' already has a parent, the new document receives a copy, and the input is
                    ' left as it was for the later reads in this pass.
                    lstDescricao = fnMontaDescItem(New XDocument(p_xmlEntrada.<Itens>.<det>(intI)))

                    'VALIDA SE TEM LIMITE DE ITENS
                    If intContItens + lstDescricao.Count > intQuantidadeMaximaDados Then
                        ' Example: with a limit of 10 and 8 rows already used, an item with 3
                        ' description lines needs 11 > 10, so the loop ends here. That item and
                        ' every later det stay in xmlDoc. An item with 2 lines reaches exactly 10,
                        ' which is not greater, and is placed. The test runs before anything is
                        ' appended, so an item is never split between calls.
                        Exit For
                    End If

                    'INCREMENTANDO CONTADOR PARA SAIR DO FOR NO FUTURO CASO TENHA LIMITACAO
                    intContItens += lstDescricao.Count

                    'CODIGO DO ITEM
                    If Configuracao.Config.IN_UtilizaCodRefNota.Trim() = "SIM" Then
                        ' The setting is compared after Trim and is case-sensitive. Only "SIM"
                        ' selects cProd unconditionally; any other value goes to the EAN-first
                        ' rule below.
                        objDados("strCodigo").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cProd>.Value)
                    Else
                        ' The EAN is used only when the element exists, is not blank after
                        ' trimming and is not the literal "SEM GTIN". The value stored is the
                        ' untrimmed element text.
                        If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cEAN>.Value Is Nothing AndAlso
                            (Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cEAN>.Value.Trim() = "" AndAlso
                            Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cEAN>.Value.Trim() = "SEM GTIN") Then
                            objDados("strCodigo").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cEAN>.Value)
                        ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cProd>.Value Is Nothing AndAlso
                            Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cProd>.Value.Trim() = "" Then
                            ' Second choice: the product code, when it exists and is not blank
                            ' after trimming.
                            objDados("strCodigo").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<cProd>.Value)
                        Else
                            ' Last resort is the item's 1-based position in the input. Example:
                            ' the third det (intI = 2) gets "3". Positions count det elements
                            ' without prod as well, because intI advances over them too.
                            objDados("strCodigo").Add(CStr(intI + 1))
                        End If
                    End If

                    'NOME DO ITEM
                    objDados("strDescricao").Add(lstDescricao(0))

                    'NCM DO PRODUTO
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<NCM>.Value Is Nothing Then
                        ' NCM is appended only when the element exists. When NCM is absent, strNCM
                        ' receives nothing for this row.
                        objDados("strNCM").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<NCM>.Value)
                    End If

                    'CFOP DO PRODUTO
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<CFOP>.Value Is Nothing Then
                        ' Same presence rule as NCM: CFOP is appended only when the element
                        ' exists.
                        objDados("strCFOP").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<CFOP>.Value)
                    End If

                    'UNIDADE DO PRODUTO
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<uCom>.Value Is Nothing Then
                        ' The commercial unit is copied as text without formatting, and only when
                        ' present.
                        objDados("strUNID").Add(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<uCom>.Value)
                    End If

                    'QUANTIDADE DA NOTA FORMATADA
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<qCom>.Value Is Nothing Then
                        ' The quantity text goes through Globais.fnFormataValorMonetario with both
                        ' flags False. The unit price, the item total and every tax amount below
                        ' use this same call shape.
                        objDados("strQuantidade").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<qCom>.Value, False, False))
                    End If

                    'VALOR UNITARIO
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<vUnCom>.Value Is Nothing Then
                        ' Unit price, formatted the same way as the quantity and appended only
                        ' when vUnCom exists.
                        objDados("strValorUnitarioItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<vUnCom>.Value, False, False))
                    End If

                    'VALOR TOTAL ITEM
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<prod>.<vProd>.Value Is Nothing Then
                        ' Item total from vProd, formatted the same way. It is not recomputed from
                        ' quantity times unit price.
                        objDados("strValorTotalItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<prod>.<vProd>.Value, False, False))
                    End If

                    'DADOS DE IMPOSTO DO ITEM
                    If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.Value Is Nothing Then

                        'TAG DO ICMS
                        If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.Value Is Nothing Then

                            'DADOS DO ICMS00
                            If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.Value Is Nothing Then

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' The CST column is built by joining trimmed orig and CST.
                                ' Example: orig "0" and CST "00" give "000". A missing element
                                ' just drops its part, and both missing leave "". The groups from
                                ' ICMS00 to ICMSST each test their own element in this ElseIf
                                ' chain, so if ICMS holds more than one group only the earliest in
                                ' this order is shown.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<orig>.Value.Trim()
                                ' CST is appended after orig, so origin is always the leading
                                ' character or characters of the column.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<CST>.Value.Trim()
                                ' In this and the other CST-based branches the column is appended
                                ' even when both parts are missing, and it gets an empty string in
                                ' that case.
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<vBC>.Value Is Nothing Then
                                    ' Base, rate and value each take their element when present
                                    ' and "0,00" otherwise, so each of these three columns gets
                                    ' exactly one entry in this branch.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<vBC>.Value.Trim(), False, False))
                                Else
                                    ' Missing base is written as "0,00" text directly, without
                                    ' going through the formatter.
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<pICMS>.Value Is Nothing Then
                                    ' The rate is formatted with the same call used for amounts,
                                    ' so it prints in the same decimal style.
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<vICMS>.Value Is Nothing Then
                                    ' The ICMS amount is taken as informed in the XML; it is not
                                    ' derived from base times rate.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS00>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If


                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.Value Is Nothing Then

                                'DADOS DO ICMS10

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS10 follows the ICMS00 pattern and reads its own vBC, pICMS
                                ' and vICMS. Its ST elements are not shown in these columns.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<vBC>.Value Is Nothing Then
                                    ' Base for ICMS10 comes from vBC, with "0,00" when absent.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS10>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.Value Is Nothing Then

                                'DADOS DO ICMS20

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS20 uses the same three-field pattern as ICMS00. Any
                                ' reduction fields the group carries are not read, so the base
                                ' printed is vBC as informed.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<vBC>.Value Is Nothing Then
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS20>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.Value Is Nothing Then

                                'DADOS DO ICMS30

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS30 builds the CST column the same way as the groups above.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<vBCST>.Value Is Nothing Then
                                    ' For ICMS30 the three normal ICMS columns are filled from the
                                    ' ST elements: vBCST here, then pICMSST and vICMSST below.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<vBCST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<pICMSST>.Value Is Nothing Then
                                    ' The rate column receives the ST rate pICMSST for this group.
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<pICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<vICMSST>.Value Is Nothing Then
                                    ' The value column receives vICMSST, the ST amount, for this
                                    ' group.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS30>.<vICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.Value Is Nothing Then

                                'DADOS DO ICMS40

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS40 builds the CST column from orig and CST like the others.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                objDados("strValorBaseICMSItem").Add("0,00")

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                objDados("strAliquotaICMSItem").Add("0,00")

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<vICMS>.Value Is Nothing Then
                                    ' For ICMS40 the base and rate above are fixed at "0,00", and
                                    ' only vICMS is read, defaulting to "0,00" as well.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS40>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.Value Is Nothing Then

                                'DADOS DO ICMS51

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS51 uses the same vBC, pICMS and vICMS pattern as ICMS00.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<vBC>.Value Is Nothing Then
                                    ' Base for ICMS51 is vBC as informed; no other field of the
                                    ' group changes it.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS51>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.Value Is Nothing Then

                                'DADOS DO ICMS60

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS60 builds the CST column from orig and CST.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<vBCSTRet>.Value Is Nothing Then
                                    ' For ICMS60 the base column takes the retained ST base
                                    ' vBCSTRet, the rate column is fixed at "0,00", and the value
                                    ' column takes vICMSSTRet.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<vBCSTRet>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                objDados("strAliquotaICMSItem").Add("0,00")

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<vICMSSTRet>.Value Is Nothing Then
                                    ' The retained ST amount vICMSSTRet fills the value column,
                                    ' with "0,00" when absent.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS60>.<vICMSSTRet>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.Value Is Nothing Then

                                'DADOS DO ICMS70

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS70 fills the columns from vBC, pICMS and vICMS, the same as
                                ' ICMS00; its ST elements are not shown.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<vBC>.Value Is Nothing Then
                                    ' Base for ICMS70 is vBC, with "0,00" when absent.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS70>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.Value Is Nothing Then

                                'DADOS DO ICMS90

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMS90 also uses the vBC, pICMS and vICMS pattern.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<vBC>.Value Is Nothing Then
                                    ' Base for ICMS90 is vBC as informed, with "0,00" when absent.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMS90>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.Value Is Nothing Then

                                'DADOS DO ICMSPart

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMSPart is read with the same three fields as ICMS00.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<vBC>.Value Is Nothing Then
                                    ' Base for ICMSPart is vBC, with "0,00" when absent.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSPart>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.Value Is Nothing Then

                                'DADOS DO ICMSST

                                'ORIGEM + TIPO CSOSN/CST
                                Dim strCST As String = ""
                                ' ICMSST builds the CST column from orig and CST.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<orig>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<orig>.Value.Trim()
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<CST>.Value Is Nothing Then strCST = strCST + p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<CST>.Value.Trim()
                                objDados("strCSTCSOSN").Add(strCST)

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<vBCSTRet>.Value Is Nothing Then
                                    ' ICMSST takes its base from vBCSTRet, the same element ICMS60
                                    ' uses.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<vBCSTRet>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<pST>.Value Is Nothing Then
                                    ' The rate comes from pST, an element only this group reads.
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<pST>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<vICMSSTRet>.Value Is Nothing Then
                                    ' The value comes from vICMSSTRet, with "0,00" when absent.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSST>.<vICMSSTRet>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                                'icmssn101
                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.Value Is Nothing Then

                                'DADOS DO ICMSSN101

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<CSOSN>.Value Is Nothing Then
                                    ' In the ICMSSN groups the column holds the CSOSN alone, with
                                    ' no orig prefix. It is appended only when CSOSN exists,
                                    ' whereas the CST branches append even an empty string.
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                objDados("strValorBaseICMSItem").Add("0,00")

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<pCredSN>.Value Is Nothing Then
                                    ' ICMSSN101 leaves the base at "0,00" and shows the credit
                                    ' rate pCredSN in the rate column.
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<pCredSN>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<vCredICMSSN>.Value Is Nothing Then
                                    ' The credit amount vCredICMSSN fills the value column.
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN101>.<vCredICMSSN>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                                '102,103,300,400
                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN102>.Value Is Nothing Then

                                'DADOS DO ICMSSN102

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN102>.<CSOSN>.Value Is Nothing Then
                                    ' For ICMSSN102 only the CSOSN is shown; base, rate and value
                                    ' are all fixed at "0,00".
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN102>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                objDados("strValorBaseICMSItem").Add("0,00")

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                objDados("strAliquotaICMSItem").Add("0,00")

                                'VALOR DE ICMS INFORMADO
                                objDados("strValorValorICMSItem").Add("0,00")


                                'icms 201,202,500,900
                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.Value Is Nothing Then

                                'DADOS DO ICMSSN201

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<CSOSN>.Value Is Nothing Then
                                    ' ICMSSN201 shows its CSOSN under the same presence rule as
                                    ' the other ICMSSN groups.
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<vBCST>.Value Is Nothing Then
                                    ' ICMSSN201 fills the three columns from the ST elements
                                    ' vBCST, pICMSST and vICMSST.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<vBCST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<pICMSST>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<pICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<vICMSST>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN201>.<vICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                                'icmssn202,203
                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.Value Is Nothing Then

                                'DADOS DO ICMSSN202

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<CSOSN>.Value Is Nothing Then
                                    ' ICMSSN202 is handled the same as ICMSSN201: CSOSN, then the
                                    ' ST base, rate and value.
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<vBCST>.Value Is Nothing Then
                                    ' Base for ICMSSN202 is vBCST, with "0,00" when absent.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<vBCST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<pICMSST>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<pICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<vICMSST>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN202>.<vICMSST>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN500>.Value Is Nothing Then
                                'DADOS DO ICMSSN500

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN500>.<CSOSN>.Value Is Nothing Then
                                    ' For ICMSSN500 only the CSOSN is shown; all three amount
                                    ' columns are fixed at "0,00".
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN500>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                objDados("strValorBaseICMSItem").Add("0,00")

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                objDados("strAliquotaICMSItem").Add("0,00")

                                'VALOR DE ICMS INFORMADO
                                objDados("strValorValorICMSItem").Add("0,00")

                            ElseIf Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.Value Is Nothing Then
                                'DADOS DO ICMSSN900

                                'ORIGEM + TIPO CSOSN/CST
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<CSOSN>.Value Is Nothing Then
                                    ' ICMSSN900 shows its CSOSN under the same presence rule.
                                    objDados("strCSTCSOSN").Add(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<CSOSN>.Value.Trim())
                                End If

                                'VALOR BASE DE CALCULO DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<vBC>.Value Is Nothing Then
                                    ' ICMSSN900 reads the normal vBC, pICMS and vICMS rather than
                                    ' ST fields.
                                    objDados("strValorBaseICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<vBC>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorBaseICMSItem").Add("0,00")
                                End If

                                'VALOR ALIQUOTA DO ICMS NORMAL
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<pICMS>.Value Is Nothing Then
                                    objDados("strAliquotaICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<pICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strAliquotaICMSItem").Add("0,00")
                                End If

                                'VALOR DE ICMS INFORMADO
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<vICMS>.Value Is Nothing Then
                                    objDados("strValorValorICMSItem").Add(Globais.fnFormataValorMonetario(p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<ICMS>.<ICMSSN900>.<vICMS>.Value.Trim(), False, False))
                                Else
                                    objDados("strValorValorICMSItem").Add("0,00")
                                End If

                            Else
                                ' When ICMS has none of the groups tested above, the CST column is
                                ' blank and the three amounts are "0,00", so each tax column still
                                ' receives one entry for the row.
                                objDados("strCSTCSOSN").Add("")
                                objDados("strValorBaseICMSItem").Add("0,00")
                                objDados("strAliquotaICMSItem").Add("0,00")
                                objDados("strValorValorICMSItem").Add("0,00")
                            End If

                            'DADOS DE IPI DO ITEM
                            If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.Value Is Nothing Then

                                ' IPI is read only on this path, after the ICMS chain and inside
                                ' the branch where ICMS exists. Amounts are shown only when the
                                ' IPITrib child is present.
                                If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.<IPITrib>.Value Is Nothing Then
                                    'VALOR DE IPI
                                    If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.<IPITrib>.<vIPI>.Value Is Nothing Then
                                        ' vIPI is trimmed and then formatted. The extra
                                        ' parentheses do not change the value.
                                        objDados("strValorIPIItem").Add(Globais.fnFormataValorMonetario((p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.<IPITrib>.<vIPI>.Value).Trim(), False, False))
                                    Else
                                        objDados("strValorIPIItem").Add("0,00")
                                    End If

                                    'ALIQUOTA DE IPI
                                    If Not p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.<IPITrib>.<pIPI>.Value Is Nothing Then
                                        ' pIPI goes through the same formatter as the amounts.
                                        objDados("strAliquotaIPIItem").Add(Globais.fnFormataValorMonetario((p_xmlEntrada.<Itens>.<det>(intI).<imposto>.<IPI>.<IPITrib>.<pIPI>.Value).Trim(), False, False))
                                    Else
                                        objDados("strAliquotaIPIItem").Add("0,00")
                                    End If

                                Else
                                    ' An IPI element without IPITrib, whatever else it holds,
                                    ' shows "0,00" for both IPI columns.
                                    objDados("strValorIPIItem").Add("0,00")
                                    objDados("strAliquotaIPIItem").Add("0,00")
                                End If

                            Else
                                ' No IPI element at all also gives "0,00" for the IPI value and
                                ' rate.
                                objDados("strValorIPIItem").Add("0,00")
                                objDados("strAliquotaIPIItem").Add("0,00")
                            End If

                        Else
                            ' When imposto exists but ICMS does not, all six tax columns get
                            ' defaults, and any IPI present is not read, because the IPI block
                            ' sits inside the ICMS branch.
                            objDados("strCSTCSOSN").Add("")
                            objDados("strValorBaseICMSItem").Add("0,00")
                            objDados("strAliquotaICMSItem").Add("0,00")
                            objDados("strValorValorICMSItem").Add("0,00")
                            objDados("strValorIPIItem").Add("0,00")
                            objDados("strAliquotaIPIItem").Add("0,00")
                        End If

                    Else
                        ' When the det has no imposto element, the same six defaults are written:
                        ' a blank CST and "0,00" for every amount.
                        objDados("strCSTCSOSN").Add("")
                        objDados("strValorBaseICMSItem").Add("0,00")
                        objDados("strAliquotaICMSItem").Add("0,00")
                        objDados("strValorValorICMSItem").Add("0,00")
                        objDados("strValorIPIItem").Add("0,00")
                        objDados("strAliquotaIPIItem").Add("0,00")
                    End If

                    'PREENCHENDO OS DADOS REFERENTES AS DESCRICAO ADICIONAIS DO MESMO ITEM
                    If lstDescricao.Count > 1 Then
                        ' Starts at 1 because entry 0 was already used on the item's own row.
                        ' Example: 3 description lines add 2 continuation rows, which were already
                        ' counted in intContItens before the limit test. Each continuation row
                        ' appends an empty string, not "0,00", to all 14 column keys, so only the
                        ' description text shows.
                        For intJ = 1 To lstDescricao.Count - 1

                            'CODIGO DO ITEM
                            objDados("strCodigo").Add("")

                            'NOME DO ITEM
                            objDados("strDescricao").Add(lstDescricao(intJ))

                            'NCM DO PRODUTO
                            objDados("strNCM").Add("")

                            'CST
                            objDados("strCSTCSOSN").Add("")

                            'CFOP DO PRODUTO
                            objDados("strCFOP").Add("")
                            'UNIDADE DO PRODUTO
                            objDados("strUNID").Add("")
                            'QUANTIDADE DA NOTA FORMATADA
                            objDados("strQuantidade").Add("")
                            'VALOR UNITARIO
                            objDados("strValorUnitarioItem").Add("")
                            'VALOR TOTAL ITEM
                            objDados("strValorTotalItem").Add("")


                            'DADOS DE IMPOSTO DO ITEM
                            'VALOR BASE DE CALCULO DO ICMS NORMAL
                            objDados("strValorBaseICMSItem").Add("")
                            'VALOR DE ICMS INFORMADO
                            objDados("strValorValorICMSItem").Add("")
                            'VALOR DE IPI
                            objDados("strValorIPIItem").Add("")
                            'VALOR ALIQUOTA DO ICMS NORMAL
                            objDados("strAliquotaICMSItem").Add("")
                            'ALIQUOTA DE IPI
                            objDados("strAliquotaIPIItem").Add("")
                        Next
                    End If

                    'REMOVENDO ITEM UTILIZADO DO XML
                    xmlDoc.<Itens>.<det>.First().Remove()

                Else
                    ' A det without prod is removed from the copy without printing a row, so the
                    ' following items stay in the returned document.
                    xmlDoc.<Itens>.<det>.First().Remove()
                End If
            Next

            ' The copy now holds only the det elements not reached. It has none when every item
            ' fit; otherwise it holds the item that hit the limit and all items after it. The rest
            ' of the document is returned as parsed.
            Return xmlDoc

        Catch ex As Exception
            ' The exception goes back to the caller and xmlDoc is not returned. Rows already
            ' appended to objDados for earlier items stay there.
            Throw ex

        End Try
    End Function
End Class
