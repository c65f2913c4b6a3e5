' Builds the ordered list of print entries for a thermal receipt of an authorised consumer
' electronic invoice, reading everything from the nfeProc XML plus a few class-level values. One
' function walks the document top to bottom. It appends a Impressao.basValorTermica entry for each
' row or row fragment, carrying text, alignment, bold, condensed and line-break flags, and ends
' with the QR code and device commands. Column layout comes from padding strings to a 55-character
' width, so most rows are a 20-character label plus a 35-character right-aligned value. The
' function depends on state set by other code. objDadosExtras must already hold the reprint,
' cancellation, salesperson, message and consultation-address values, objNegEmpresa is replaced
' with a fresh company lookup, and fnMontaQrCode supplies the QR payload for the same document.
Imports sa_cad_Cliente.basCliente
Imports sa_cad_CFOP.basCFOP
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Newtonsoft.Json
Imports System.Web.HttpUtility
Imports System.Xml.Schema
Imports sa_cad_Produto.basProduto
Imports sa_cad_Vendedor.basVendedor
Imports sa_cad_Empresa.basEmpresa
Imports sa_pdv_PDV.basPDV
Imports sa_log_AtendimentoCliente.basAtendimentoCliente
Imports sa_glo_Componentes
Imports System.Drawing.Printing
Imports Impressao.basAlinhamento

Partial Public Class negImpNFCE

#Region "Impressao Termica"
    ''' <summary>
    ''' Builds the print entries for the simplified consumer invoice receipt from an authorised
    ''' nfeProc document and returns them in print order, so moving an Add moves that text on the
    ''' paper. Most entries are text; there is one QR code entry and three final device entries.
    ''' When p_blnCompleta is False only the item detail block is left out; the item count, totals,
    ''' payments and everything after them are still emitted. The method reads objDadosExtras and
    ''' overwrites objNegEmpresa. objDadosExtras must therefore be filled before the call, and its
    ''' Mensagem must not be Nothing because Trim is called on it.
    ''' </summary>
    Private Function fnMontaValoresTermica(ByVal p_xmlNFCE As XDocument,
                                           ByVal p_blnCompleta As Boolean) As List(Of Impressao.basValorTermica)
        ' Holds the entries in the exact order they will be printed. Each Add below appends, and
        ' nothing is ever inserted or removed, so the sequence of statements in this method is the
        ' sequence on paper.
        Dim lstValoresTermica As List(Of Impressao.basValorTermica)
        ' One separator string is reused between every section, always centred.
        Dim strHifen As String = "------------------------------------------------------"
        ' strValor is a scratch buffer for composed lines and is reset before each one.
        ' dblPercTrib is used only for the tax percentage.
        Dim strValor As String, dblPercTrib As Double
        ' The company record is read twice: for the trade name at the very top and for its Uf much
        ' later, when the consultation address is chosen. Neither read checks it for Nothing.
        Dim objEmp As sa_cad_Empresa.basEmpresa

        ' Every step runs inside this one Try. A failing XML read, lookup or conversion anywhere
        ' aborts the whole receipt instead of returning a partial list, because the Catch only
        ' rethrows.
        Try
            ' A new list is created on every call, so no entries carry over from a previous
            ' receipt even though the class holds other shared state.
            lstValoresTermica = New List(Of Impressao.basValorTermica)
            ' The company record is looked up by the configured company, not by the issuer in the
            ' XML. Its trade name heads the receipt and its Uf chooses the consultation address
            ' further down. The CNPJ, IE, address and phone lines come from the XML emit element
            ' instead.
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            ' fnConsulta is called with the same configured company that was used to build
            ' objNegEmpresa. Replacing objNegEmpresa here also affects any other method of the
            ' class that later reads that field.
            objEmp = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)

            'Identificacao do emitente
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = objEmp.Nomefant})
            ' The label is set first so that both the formatted path and the raw fallback in the
            ' Catch append to the same prefix. The result is "CNPJ: " plus the value, optionally
            ' followed by the IE part.
            strValor = "CNPJ: "
            ' The CNPJ formatting is wrapped so the header line is still produced when
            ' fnFormataCPFouCNPJ cannot handle the value. If it throws, the catch appends the raw
            ' CNPJ text from the XML instead.
            Try
                ' XML literal axis properties such as .<emit>.<CNPJ>.Value return the text of the
                ' first matching element. Every non-indexed read in this method therefore sees
                ' only the first occurrence, and repeated elements are reached only through the
                ' indexed loops further down.
                strValor &= sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value)
            Catch ex As Exception
                ' The raw fallback keeps the line's shape: the label stays and only the mask is
                ' lost. For example, a CNPJ the formatter rejects still prints as "CNPJ: "
                ' followed by its digits exactly as stored.
                strValor &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value
            End Try
            ' IE is optional and is appended, as the XML holds it, only when the element exists.
            If Not p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value Is Nothing Then
                ' No space follows the colon here, unlike "CNPJ: ". An IE of 123 therefore makes
                ' the line end in " IE:123". An empty IE element still passes the Nothing test and
                ' appends " IE:" alone.
                strValor &= " IE:" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value
            End If
            ' Unlike the bold trade name above, this line and the following issuer lines are
            ' plain. All of them are condensed and centred.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = strValor})
            ' Address pieces are appended only when the element exists and is not empty, so a
            ' missing piece leaves no dangling separator. For example, xLgr "Rua A", nro "10" and
            ' an empty xCpl give "Rua A, 10".
            strValor = ""
            ' The street opens the line without a prefix. If it is missing or empty, the next
            ' present piece still carries its own ", " or " - " prefix, so the line then begins
            ' with that separator.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value <> "" Then
                strValor &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value
            End If
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value <> "" Then
                ' The number is joined with a comma and the later pieces with " - ". A full
                ' address therefore reads in the form "Street, Number - Complement - Neighbourhood
                ' - City - UF".
                strValor &= ", " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value
            End If
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value <> "" Then
                strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value
            End If
            ' Each piece is tested separately for Nothing and for an empty string. An element that
            ' exists but holds "" is skipped in the same way as an absent one.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value <> "" Then
                strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value
            End If
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value <> "" Then
                strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value
            End If
            ' The issuer UF printed here comes from the XML. The Uf that chooses the consultation
            ' address comes from the company record instead, so the two can differ.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value <> "" Then
                strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value
            End If
            ' strValor is consumed by this Add and is then overwritten for the phone line. The Add
            ' must stay before that reassignment, or the address would be lost.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = strValor})
            ' The "Telefone " label prints even when fone is missing or empty; in that case the
            ' line holds the label alone.
            strValor = "Telefone "
            ' A present phone appends " : " after the "Telefone " label, so the text reads
            ' "Telefone  : " with two spaces before the colon. It is followed by whatever
            ' fnFormataTelefone returns for the raw fone value.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value <> "" Then
                strValor &= " : " & sa_glo_FuncoesGlobais.Globais.fnFormataTelefone(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value)
            End If
            ' The phone row is always emitted, so the issuer header always has exactly four
            ' entries: trade name, CNPJ/IE, address and phone.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = strValor})
            'Mensagem de Conteudo Tributario
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                              .Condensado = True,
                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                              .Valor = strHifen})
            ' The document title is framed by a separator on each side.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                              .Condensado = True,
                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                              .Valor = "Doc. Auxiliar da Nota Fiscal de Consumidor Eletronica"})
            ' This closing separator is emitted whether or not the item block follows. The title
            ' therefore stays framed on a short receipt, and with p_blnCompleta False the item
            ' count follows straight after it.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                              .Condensado = True,
                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                              .Valor = strHifen})
            ' p_blnCompleta switches only the item detail block: its header, one row set per det,
            ' and the closing separator.
            If p_blnCompleta Then
                ' The header is bold and left-aligned, and its labels are separated by single
                ' spaces. They are not padded to the widths used by the rows below, so the header
                ' is a caption and not a column guide.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .Valor = "Item Codigo Descricao Qtde Un Vl Unit Vl Total"})

                ' A second separator follows the header. With items present the block reads
                ' header, separator, item rows, separator.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                               .Condensado = True,
                                                               .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                               .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                               .Valor = strHifen})

                ' Walks every det element by index in document order. With no det elements the
                ' block holds only its header and two separators. The item number, product code
                ' and description are added as separate entries, and only the description sets
                ' PularLinha to True, so those three pieces form one row.
                For intCont As Integer = 0 To (From p_det In p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det> Select p_det).Count - 1
                    ' nItem is left-padded with zeros to three digits and followed by a space, so
                    ' "7" becomes "007 ". PadLeft does not truncate, so a four-digit item number
                    ' widens the row by one character.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = False,
                                                                  .Valor = (p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).Attribute("nItem").Value.PadLeft(3, "0") & " ")})

                    'Updated 25/10/2021
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cEAN>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cEAN>.Value <> "" AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cEAN>.Value <> "SEM GTIN" Then
                        ' The EAN is used only when it is present, non-empty and not the "SEM
                        ' GTIN" marker; otherwise the product code is tried. Whichever is used is
                        ' left-padded with zeros to 14 characters plus a space, so a 13-digit EAN
                        ' gains one leading zero.
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = False,
                                                                      .Valor = (p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cEAN>.Value.PadLeft(14, "0") & " ")})
                    ElseIf p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cProd>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cProd>.Value <> "" Then
                        ' cProd is the second choice, used when cEAN is missing, empty or the "SEM
                        ' GTIN" marker. Like the EAN, it is left-padded with zeros to 14. A code
                        ' longer than 14 characters prints whole and pushes the description to the
                        ' right.
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = False,
                                                                      .Valor = (p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<cProd>.Value.PadLeft(14, "0") & " ")})
                    Else
                        ' The last fallback puts the item number, zero-padded to 14, in the code
                        ' column so the column keeps its width.
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = False,
                                                                  .Valor = (p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).Attribute("nItem").Value.PadLeft(14, "0") & " ")})
                    End If
                    ' Only a missing xProd takes the dashed placeholder. An empty xProd element
                    ' has length 0, goes to the short branch and prints an empty description cell
                    ' that still ends the row.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<xProd>.Value IsNot Nothing Then
                        ' Descriptions longer than CONST_TamDescItemTermica are cut to their first
                        ' CONST_TamDescItemTermica characters so the row fits the paper. Shorter
                        ' ones print in full after Trim.
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<xProd>.Value.Length > CONST_TamDescItemTermica Then
                            ' Trim removes spaces at both ends before the first
                            ' CONST_TamDescItemTermica characters are kept. The length test itself
                            ' is made on the untrimmed text.
                            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                           .Valor = Trim(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<xProd>.Value).Substring(0, CONST_TamDescItemTermica)})
                        Else
                            ' Short descriptions are not padded, so the first row of each item
                            ' varies in length. Only the quantity row below follows the fixed
                            ' column widths.
                            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = Trim(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<xProd>.Value)})
                        End If
                    Else
                        ' A det with no xProd still gets a description cell, a dashed placeholder,
                        ' so the row is still closed by PularLinha True.
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = " ---------------------- "})
                    End If


                    ' When every value is present, the quantity row is built from fixed columns
                    ' that add up to 55 characters. They are 7 leading spaces, the quantity padded
                    ' to 10, the unit padded to 3, "  x", the unit price padded to 16 and the line
                    ' total padded to 16 (7 + 10 + 3 + 3 + 16 + 16 = 55). PadLeft never truncates,
                    ' so a wider formatted value pushes the following columns to the right.
                    strValor = "       "

                    ' qCom goes through the same fnToDbl and fnFormataValorMonetario calls, with
                    ' the same False, False flags, as the prices. The quantity is therefore
                    ' printed in the same number style as the money columns.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<qCom>.Value IsNot Nothing Then
                        ' The quantity goes through fnToDbl and is then formatted before padding,
                        ' so the XML's decimal text is not printed verbatim.
                        strValor &= sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<qCom>.Value), False, False).PadLeft(10, " ")
                    Else
                        ' A missing quantity prints the literal "0,000" padded to 15 characters.
                        ' That is five wider than the 10 used for a parsed quantity, so on such a
                        ' row the unit and both price columns sit five characters further right.
                        strValor &= "0,000".PadLeft(15, " ")
                    End If

                    ' The unit is right-aligned in three characters, so "UN" becomes " UN". A
                    ' missing uCom prints " UN  x", the same width as a two-letter unit.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<uCom>.Value IsNot Nothing Then
                        ' The unit is right-aligned in three characters and followed by two spaces
                        ' and "x". A one-letter unit such as "L" becomes "  L  x", while a unit
                        ' longer than three characters is kept whole and pushes the price columns
                        ' right.
                        strValor &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<uCom>.Value.PadLeft(3, " ") & "  x"
                    Else
                        ' The fallback text is exactly the width a two-letter unit would give, so
                        ' a missing uCom does not shift the columns.
                        strValor &= " UN  x"
                    End If

                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vUnCom>.Value IsNot Nothing Then
                        ' The unit price is right-aligned in 16 characters. A formatted value of
                        ' five characters, such as "12,50", is preceded by eleven spaces, and a
                        ' longer value is never cut.
                        strValor &= sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vUnCom>.Value), False, False).PadLeft(16, " ")
                    Else
                        ' A missing unit price prints "0,00" in the same 16-character field, so
                        ' the row keeps its normal width.
                        strValor &= "0,00".PadLeft(16, " ")
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vProd>.Value IsNot Nothing Then
                        ' The line total is vProd as declared in the XML, parsed and formatted
                        ' like the other amounts. It is not recomputed from quantity and unit
                        ' price, so the printed product need not equal those two columns
                        ' multiplied.
                        strValor &= sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vProd>.Value), False, False).PadLeft(16, " ")
                    Else
                        ' A missing line total falls back to "0,00" in the same 16-character
                        ' field, mirroring the unit price fallback.
                        strValor &= "0,00".PadLeft(16, " ")
                    End If
                    ' This quantity row follows the description row as a separate entry.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .Valor = strValor})
                    ' The per-item discount row appears only when vDesc exists and parses above
                    ' zero, so a zero discount prints nothing. The "      DESCONTO -" prefix is 16
                    ' characters and the amount is padded to 39, matching the 55 columns of the
                    ' other rows.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vDesc>.Value IsNot Nothing AndAlso sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vDesc>.Value) > 0 Then
                        ' The discount is parsed once for the test and again for the text.
                        ' Whatever fnFormataValorMonetario returns is right-aligned in 39
                        ' characters after the 16-character label, which places the amount under
                        ' the line total column.
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = True,
                                                                  .Valor = "      DESCONTO -" & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>(intCont).<prod>.<vDesc>.Value), False, False).PadLeft(39, " ")})
                    End If
                Next
                ' Closes the item block; it is only emitted together with the items.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                  .Valor = strHifen})
            End If

            'QTD. DE ITENS
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                          .Condensado = True,
                                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                          .PularLinha = True,
                                                          .Valor = "QTD. TOTAL DE ITENS".PadRight(20, " ") & (From p_det In p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det> Select p_det).Count.ToString.PadLeft(35, " ")})

            'Valores Totais
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vDesc>.Value IsNot Nothing Then
                ' The order-level discount prints whenever ICMSTot has a vDesc element, including
                ' a value of zero. The per-item discount above needs a positive amount. The label
                ' is padded to 20 and the value to 35, giving the 55-column layout shared by the
                ' label/value rows below.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = True,
                                                                  .Valor = "DESCONTOS (R$)".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vDesc>.Value), False, False).PadLeft(35, " ")})
            End If

            ' The total is read from ICMSTot vNF, not summed from the items, so it prints exactly
            ' the authorised figure.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = True,
                                                                  .Valor = "VALOR TOTAL (R$)".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value), False, False).PadLeft(35, " ")})
            ' An empty entry leaves a blank row between the totals and the payment header.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .PularLinha = True,
                                                                  .Valor = ""})
            'Cabecalhos dos Pagamentos
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "FORMA DE PAGAMENTO".PadRight(20, " ") & "Valor Pago (R$)".PadLeft(35, " ")})
            'detalhe dos pagamentos
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>.Value IsNot Nothing Then

                ' This loop runs only when at least one detPag exists, because .Value on the
                ' sequence reads the first detPag. An absent pag group, or one with neither detPag
                ' nor vPag, prints only the payment header. Each detPag is then visited by index in document
                ' order.
                For intCont As Integer = 0 To (From p_pag In p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag> Select p_pag).Count - 1
                    ' A detPag without vPag is skipped silently: no row and no error.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value IsNot Nothing Then
                        ' tPag is trimmed before matching, so a padded code such as " 01" still
                        ' matches. A code not listed in this Select produces no row at all, while
                        ' the total above is still printed. Each row is a label padded to 20
                        ' followed by the amount padded to 35, giving 55 columns.
                        Select Case p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<tPag>.Value.Trim
                            ' Every Case builds the same shape and differs only in the label: the
                            ' label padded to 20, then vPag of the same detPag, parsed with
                            ' fnToDbl, formatted and right-aligned in 35. tPag must exist in each
                            ' detPag that has vPag, because Trim is called on its value. For
                            ' example, two detPag elements coded 01 then 03 give a "Dinheiro" row
                            ' then a "Cartao de Credito" row, in that order.
                            Case "01" 'Dinheiro
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Dinheiro".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "Cheque" is six characters, so PadRight(20) adds fourteen spaces and
                            ' the amount starts in the same column as on every other row with a
                            ' label of 20 characters or fewer.
                            Case "02" 'Cheque
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Cheque".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "Cartao de Credito" is 17 characters, so three spaces of padding
                            ' keep this row at 55 columns.
                            Case "03" 'Cartao de Credito
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Cartao de Credito".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' Each detPag yields at most one row. Two card payments of the same
                            ' type print as two separate rows, not one combined amount.
                            Case "04" 'Cartao de Debito
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Cartao de Debito".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' Codes 06 to 09 have no Case in this Select, so a detPag carrying one
                            ' of them prints no row, although its amount is still part of the
                            ' printed total.
                            Case "05" 'Credito Loja
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Credito Loja".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' The label is fixed text, so the spelling on paper comes from this
                            ' literal and not from the code's meaning in the XML.
                            Case "10" 'Vale Alimentcao
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Vale Alimentacao".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' Codes 10 to 13 share the same pattern. Each label is 13 to 16
                            ' characters long and fits inside the 20-character label field.
                            Case "11" 'Vale Refeicao
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Vale Refeicao".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "12" 'Vale Presente
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Vale Presente".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' A new payment code needs its own Case here and, if the older pag
                            ' layout must show it too, another in the second Select below.
                            ' Otherwise the code prints nothing.
                            Case "13" 'Vale Combustivel
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Vale Combustivel".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "Duplicata Mercantil" is 19 characters, one short of the field, so
                            ' only one space is added before the amount.
                            Case "14" 'Duplicata Mercantil
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Duplicata Mercantil".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' PadRight counts each accented letter as one character. "Boleto
                            ' Bancário" is 15 characters and is padded to 20 like the unaccented
                            ' labels.
                            Case "15" 'Boleto Bancário
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Boleto Bancário".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "Depósito Bancário" is 17 characters including the accented letters,
                            ' so it gets three spaces of padding.
                            Case "16" 'Depósito Bancário
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Depósito Bancário".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "PIX" is the shortest label. Seventeen spaces of padding keep its
                            ' amount in the same right-hand column as the others.
                            Case "17" 'PIX
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "PIX".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' "Transferência Bancária" is 22 characters and PadRight(20) does not
                            ' truncate, so this row is 57 columns wide instead of 55.
                            Case "18" 'Transferência Bancária - Carteira Digital
                                ' The label for code 18 is wider than the field, so its amount
                                ' column shifts right by the two extra characters.
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Transferência Bancária".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "19" 'Programa de Fidelidade - Crédito Virtual
                                ' "Cashback/Crédito Virtual" is 24 characters, so this row runs to
                                ' 59 columns; the amount still sits right-aligned in its own 35.
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Cashback/Crédito Virtual".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' Code 90 still prints a row, showing whatever vPag holds.
                            Case "90" 'Sem Pagamento
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Sem Pagamento".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' Code 99 is the last Case. A code outside the listed set matches
                            ' nothing, and there is no Case Else.
                            Case "99" 'Outros
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = "Outros".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                        End Select
                    End If
                Next
            ElseIf p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vPag>.Value IsNot Nothing Then
                ' This branch handles a pag element that carries tPag and vPag directly, with no
                ' detPag children. It is reached only when no detPag value was found. The loop
                ' walks the pag elements themselves by index and gives at most one row per pag.
                For intCont As Integer = 0 To (From p_pag In p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag> Select p_pag).Count - 1
                    ' A pag without vPag is skipped with no row, as in the detPag branch.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value IsNot Nothing Then
                        ' tPag must exist in each pag that has vPag, because Trim is called on its
                        ' value. Padding spaces around the code are removed before matching.
                        Select Case p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<tPag>.Value.Trim
                            ' This Select lists fewer codes than the detPag one: 01 to 05, 10 to
                            ' 13 and 99. Codes 14 to 19 and 90 therefore produce no row in this
                            ' layout.
                            Case "01" 'Dinheiro
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Dinheiro".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "02" 'Cheque
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Cheque".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "03" 'Cartao de Credito
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Cartao de Credito".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "04" 'Cartao de Debito
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Cartao de Debito".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' The label is "Credito Loja" in both branches, so code 05 prints
                            ' identically whichever payment layout the XML uses.
                            Case "05" 'Credito LOJA
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Credito Loja".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' The label text and the 20 plus 35 split match the detPag branch, so
                            ' rows from either layout line up the same way on paper.
                            Case "10" 'Vale Alimentaco
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Vale Alimentacao".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "11" 'Vale Refeicao
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Vale Refeicao".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "12" 'Vale Presente
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Vale Presente".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            Case "13" 'Vale Combustivel
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Vale Combustivel".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                            ' As in the detPag branch, 99 is the last Case and there is no Case
                            ' Else.
                            Case "99" 'Outros
                                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                          .Condensado = True,
                                                                            .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                            .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                            .PularLinha = True,
                                                                            .Valor = "Outros".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(intCont).<vPag>.Value), False, False).PadLeft(35, " ")})
                        End Select
                    End If
                Next
            End If
            ' Change is printed only when vTroco exists and parses above zero. It is read from
            ' pag, not from any detPag. The separator after it belongs to this branch, so a sale
            ' without change runs straight from the payment rows into the customer block.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value IsNot Nothing AndAlso sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value) > 0 Then
                ' vTroco is formatted through a four-argument fnFormataValorMonetario call with 2
                ' as the second argument, unlike the three-argument calls used for every other
                ' amount. The result is still right-aligned in 35 characters after the
                ' 20-character label.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                              .PularLinha = True,
                                                                              .Valor = "TROCO".PadRight(20, " ") & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value), 2, False, False).PadLeft(35, " ")})
                ' This separator sits inside the change branch. A receipt with change therefore
                ' shows payments, then TROCO, then a separator, then the customer block.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                              .Valor = strHifen})
            End If

            'CPF/CNPJ/Endereco do cliente
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                ' dest.Value IsNot Nothing holds whenever a dest element exists, even an empty
                ' one, because an empty element's value is an empty string. Only a missing dest
                ' leads to "CONSUMIDOR NAO INFORMADO".
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                              .PularLinha = True,
                                                                              .Valor = "CONSUMIDOR"})
                ' "Nome: " is emitted with PularLinha False and the right-aligned name that
                ' follows sets PularLinha True, so label and name share a row.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                              .PularLinha = False,
                                                                              .Valor = "Nome: "})
                ' A dest without xNome leaves the "Nome: " label with PularLinha False. Nothing
                ' ends that row until a later entry does, such as the CPF label, the CNPJ label,
                ' the address label or the closing separator.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value IsNot Nothing Then
                    ' The name asks for right alignment while its label is left-aligned. Label and
                    ' name are two entries that together make one row. The name is trimmed but
                    ' never shortened.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Direita,
                                                                              .PularLinha = True,
                                                                              .Valor = p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value.Trim})
                End If
                ' CPF and CNPJ are each printed only when present, trimmed but without the mask
                ' applied to the issuer CNPJ. A document carrying both would print both rows.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                    ' CPF and its label form one row in the same way as the name: the label has
                    ' PularLinha False and the value has PularLinha True.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                              .PularLinha = False,
                                                                              .Valor = "CPF: "})
                    ' The CPF is printed trimmed, as stored, with no punctuation added.
                    ' fnFormataCPFouCNPJ is used only for the issuer header.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Direita,
                                                                              .PularLinha = True,
                                                                              .Valor = p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value.Trim})
                End If

                ' This test is independent of the CPF one and is not an Else, so either, both or
                ' neither of these rows may appear.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value IsNot Nothing Then
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                  .Condensado = True,
                                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                                  .PularLinha = False,
                                                                                  .Valor = "CNPJ: "})
                    ' Like the CPF, the customer CNPJ is trimmed but otherwise printed as the
                    ' digits stored in the XML.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                  .Condensado = True,
                                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Direita,
                                                                                  .PularLinha = True,
                                                                                  .Valor = p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value.Trim})
                End If

                ' The customer address prints only when enderDest exists, over two rows. Street,
                ' number and complement go on the first, sharing the "Endereco: " label row;
                ' neighbourhood, city and state go on the second.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.Value IsNot Nothing Then
                    ' The "Endereco: " label shares its row with the street line built next. The
                    ' second address line has no label and starts at the left margin.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                  .Condensado = True,
                                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                                  .PularLinha = False,
                                                                                  .Valor = "Endereco: "})
                    ' strValor is reset here because it still holds an earlier composed line, such
                    ' as the last item's quantity row or the issuer phone row.
                    strValor = ""
                    ' Street, number and complement follow the same rules as the issuer address.
                    ' Empty or missing pieces are skipped, the number gets ", " and the complement
                    ' gets " - ".
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value <> "" Then
                        strValor &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value <> "" Then
                        strValor &= ", " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value <> "" Then
                        strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value
                    End If
                    ' This row is emitted even when street, number and complement are all absent.
                    ' The label row then ends with an empty value.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                  .Condensado = True,
                                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                                  .PularLinha = True,
                                                                                  .Valor = strValor})

                    ' strValor is reset again so the second line starts with the neighbourhood and
                    ' has no leading separator when that piece is present.
                    strValor = ""
                    ' Without xBairro, the city keeps its " - " prefix, so the second address line
                    ' then begins with " - ".
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value <> "" Then
                        strValor &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value <> "" Then
                        strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value <> "" Then
                        strValor &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value
                    End If
                    ' This second row is emitted even when neighbourhood, city and state are all
                    ' missing, which leaves an empty left-aligned row.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                              .Condensado = True,
                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                              .PularLinha = True,
                              .Valor = strValor})
                End If
            Else
                ' Only the absence of a dest element reaches this row.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                              .Condensado = True,
                                                                              .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                              .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                              .PularLinha = True,
                                                                              .Valor = "CONSUMIDOR NAO INFORMADO"})
            End If
            ' A separator is always emitted after the customer block, whichever branch ran.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                          .Condensado = True,
                                                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                          .Valor = strHifen})

            ' The REIMPRESSAO banner depends only on objDadosExtras.Reimpressao, never on the XML,
            ' so a reprint must set that flag before calling.
            If objDadosExtras.Reimpressao Then
                ' The banner is bold and centred and has its own separator. A reprint therefore
                ' gets an extra framed block between the customer section and the status notes.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                          .Condensado = True,
                                                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                          .PularLinha = True,
                                                                          .Valor = "REIMPRESSAO"})

                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                          .Condensado = True,
                                                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                          .Valor = strHifen})
            End If

            'Updated 11/12/2020
            If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<nProt>.Value.Trim = "" Then
                ' An empty protocol number is taken as a contingency issue: the two contingency
                ' notes print, and the cancellation and test-environment notes are skipped. The
                ' three notes are mutually exclusive, and contingency takes precedence over
                ' cancellation.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = "Danfe emitido em modo de contigencia."})

                ' Both contingency lines are bold. The separator that follows closes the status
                ' block, as it does in every branch that prints a note.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = "Pendente de envio."})

                ' With no protocol, the cancellation flag is never read, so the contingency notes
                ' are the only status text on such a receipt.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = strHifen})
            Else

                ' With a protocol present, a cancelled invoice prints "Cancelamento." and nothing
                ' about the environment. An active invoice prints "Sem Valor Fiscal." only when
                ' tpAmb is 2, the test (homologação) environment. Production adds no note here.
                If Not objDadosExtras.Cancelada Then
                    'Added 29/11/2020
                    If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value = 2 Then
                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                  .PularLinha = True,
                                                                  .Valor = "Sem Valor Fiscal."})

                        lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                  .Condensado = True,
                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                  .Valor = strHifen})
                    End If
                ElseIf objDadosExtras.Cancelada Then
                    ' The ElseIf tests the flag that the If has already excluded, so this branch
                    ' is reached exactly when objDadosExtras.Cancelada is True.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = True,
                                                                                      .Condensado = True,
                                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                                      .PularLinha = True,
                                                                                      .Valor = "Cancelamento."})

                    ' The cancellation note gets its own separator, so a cancelled receipt shows
                    ' the bold note framed before the number row.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                                  .Condensado = True,
                                                                                  .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                                  .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                                  .Valor = strHifen})

                End If
            End If

            ' Number, series and issue time share one row. For example, nNF 123 and serie 1 give
            ' "Numero: 123 Serie: 1  Data: " followed by the formatted time.
            strValor = ""
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<cNF>.Value IsNot Nothing Then
                ' nNF is appended exactly as stored in the XML, with no zero padding or
                ' formatting.
                strValor &= "Numero: " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<nNF>.Value
            End If
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value IsNot Nothing Then
                ' The leading space keeps " Serie: " apart from the number. If the number part was
                ' skipped, the row starts with that space.
                strValor &= " Serie: " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value
            End If
            ' dhEmi carries a UTC offset. CDate converts the time to the local zone of the
            ' printing machine, so zzz shows that machine's offset. When dhEmi is missing, the
            ' current time is printed instead of the issue time.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value IsNot Nothing Then
                ' The pattern gives day/month/year, 24-hour time and a signed hours:minutes
                ' offset. If CDate cannot convert the text, it raises an exception, which the
                ' Catch rethrows, and no receipt is built.
                strValor &= "  Data: " & CDate(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value).ToString("dd/MM/yyyy HH:mm:ss zzz")
            Else
                ' The fallback uses the same pattern, so the row keeps the same layout and only
                ' the source of the time differs.
                strValor &= "  Data: " & Now.ToString("dd/MM/yyyy HH:mm:ss zzz")
            End If
            ' The number, series and time row is left-aligned. It is the only row in this section
            ' that is not centred.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                          .PularLinha = True,
                                          .Valor = strValor})
            ' This heading is always followed by exactly one address row from the If below.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = "Consulte Pela Chave de Acesso em"})

            ' The branch uses the company record's Uf, not the UF in the XML. AL gets a fixed
            ' consultation address. Every other state prints objDadosExtras.EnderecoSEFAZCons, so
            ' that field must hold the address for the company's state.
            If objEmp.Uf <> "AL" Then
                ' Any Uf value other than "AL" takes this branch, including an empty one. The
                ' field is printed exactly as given, without trimming or wrapping.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                       .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                           .PularLinha = True,
                           .Valor = objDadosExtras.EnderecoSEFAZCons})
            Else
                ' The AL address is a fixed literal here, so for that state
                ' objDadosExtras.EnderecoSEFAZCons is ignored entirely.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                       .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                           .PularLinha = True,
                           .Valor = "http://nfce.sefaz.al.gov.br/consultaNFCe.htm"})
            End If

            ' The heading and the key are two separate centred rows. The key is read from protNFe,
            ' not from the Id attribute of infNFe.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = "CHAVE DE ACESSO"})
            ' The access key comes from protNFe/infProt/chNFe and is printed as one unbroken
            ' centred string.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value})
            ' A blank entry separates the key text from the QR code.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                          .PularLinha = True,
                                          .Valor = ""})

            ' The QR content is whatever fnMontaQrCode returns for the same document. This is the
            ' only QrCode entry on the receipt.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tamanho = 3,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.QrCode,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .PularLinha = True,
                                                                      .Valor = fnMontaQrCode(p_xmlNFCE)})

            ' This separator comes right after the QR code and closes the consultation block
            ' before the tax section.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                          .Valor = strHifen})

            'Tributos
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                          .Valor = "Nao permite aproveitamento de creditos de ICMS"})
            ' The heading is left-aligned, while the ICMS note just above is centred and has no
            ' PularLinha set.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                          .PularLinha = True,
                                          .Valor = "Informacao dos Tributos Totais Incidentes (R$)"})
            ' The tax row is printed only when vTotTrib exists; otherwise the fixed zero row below
            ' is used.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value IsNot Nothing Then
                ' The percentage is vTotTrib divided by vNF times 100. For example, 12,50 of taxes
                ' on a 50,00 invoice gives 25. A zero vNF leaves it at 0.
                If sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value) <> 0 Then
                    ' The division runs only after the zero check, so dblPercTrib keeps its
                    ' default 0 for any vNF that fnToDbl turns into 0. For example, vTotTrib 3 on
                    ' vNF 40 gives 3 / 40 * 100 = 7.5, which is then formatted by
                    ' fnFormataValorMonetario inside the parentheses.
                    dblPercTrib = sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value) / sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value) * 100
                End If
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value IsNot Nothing Then
                    ' The 25-character label is followed by the amount and percentage padded to
                    ' 30, which reaches 55 columns when the text fits.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                          .PularLinha = True,
                                          .Valor = "(Lei Federal 12.741/2012)" & (sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value), False, False) & " (" & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dblPercTrib, False, False) & "%)").PadLeft(30, " ")})
                Else
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                          .PularLinha = True,
                                          .Valor = "(Lei Federal 12.741/2012)          0,00"})
                End If
            Else
                ' Without vTotTrib the row shows a fixed zero amount and no percentage.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                          .PularLinha = True,
                                          .Valor = "(Lei Federal 12.741/2012)          0,00"})
            End If
            ' This separator closes the tax block whether the computed row or the fixed-zero row
            ' was printed.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                          .Condensado = True,
                                          .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                          .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                          .Valor = strHifen})

            'Vendedor
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Vendedor: " & objDadosExtras.Vendedor})

            ' Closes the salesperson row, which prints objDadosExtras.Vendedor exactly as given.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                                                      .Valor = strHifen})


            ' The free message is split by fnQuebraTexto into pieces of CONST_LarguraMensagem, and
            ' each piece becomes its own row. With a blank message, nothing from this branch
            ' prints unless the environment is test.
            If objDadosExtras.Mensagem.Trim() <> "" Then
                Dim arrMensagem() As String
                ' This uses the same tpAmb comparison with 2 as the status notes. Any other value,
                ' including production, wraps the message exactly as written.
                If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value <> 2 Then
                    ' fnQuebraTexto returns the pieces as a String array. Both branches pass the
                    ' same CONST_LarguraMensagem limit, so only the text being wrapped differs.
                    arrMensagem = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(objDadosExtras.Mensagem, CONST_LarguraMensagem)
                Else
                    ' In the test environment the homologation note is appended to the message
                    ' before wrapping, so it continues on from the last message line instead of
                    ' starting a row of its own. Either way the note prints once.
                    arrMensagem = sa_glo_FuncoesGlobais.Globais.fnQuebraTexto(String.Concat(objDadosExtras.Mensagem, " NFc-e emitido em ambiente de homologacao."), CONST_LarguraMensagem)
                End If
                ' Every wrapped piece ends its row.
                For Each strMsg In arrMensagem
                    ' The pieces are left-aligned and not bold, one entry per piece, in the order
                    ' fnQuebraTexto returns them.
                    lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                       .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .PularLinha = True,
                           .Valor = strMsg})
                Next
                ' Only this branch and the test-only branch below add a separator. In production
                ' with a blank message, the salesperson separator is followed directly by the
                ' version row.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                       .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                           .Valor = strHifen})
            ElseIf p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value = 2 Then
                'NFc-e emitido em ambiente de homologacao.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                       .Condensado = True,
                                       .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                       .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                       .PularLinha = True,
                                       .Valor = "NFc-e emitido em ambiente de homologacao."})
                ' The homologation note alone is still closed by a separator, like the message
                ' branch.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                       .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                           .Valor = strHifen})
            End If

            ' The version shown is the file version of the executing assembly, read at print time,
            ' so it follows the deployed binary.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "Sistema ELRORO".PadRight(20, " ") &
                                                                               ("Versao : " & System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString).PadLeft(35, " ")})

            ' A fixed support row using the same 20 plus 35 column split.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                                                                      .Condensado = True,
                                                                      .Tipo = Impressao.enm_TipoValorTermica.Texto,
                                                                      .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                      .PularLinha = True,
                                                                      .Valor = "SOFTHOUSE EXEMPLO".PadRight(20, " ") & ("Telefone : (11)5555-0100").PadLeft(35, " ")})

            ' The configured extra message prints trimmed and only when non-empty. Unlike
            ' objDadosExtras.Mensagem it is not wrapped, so long text relies on the printer.
            If Configuracao.Config.IN_MensagemNFCE.Trim.Length > 0 Then
                ' IN_MensagemNFCE must not be Nothing, because Trim is called on it. This entry
                ' sets no PularLinha, unlike the footer rows above it.
                lstValoresTermica.Add(New Impressao.basValorTermica With {.Negrito = False,
                           .Condensado = True,
                           .Tipo = Impressao.enm_TipoValorTermica.Texto,
                           .AlinhamentoHorizontal = Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                           .Valor = Configuracao.Config.IN_MensagemNFCE.Trim})
            End If
            'Forcam o avanco do papel e o corte
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Avancar = True})
            ' The feed entry just above, this cut and the drawer entry below carry no text and
            ' must stay last, in this order. Any text added after them would print past the cut,
            ' and the drawer opens only once the whole receipt has been emitted.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Guilhotina = True})
            ' The drawer entry, like the feed and cut entries before it, sets a single flag and no
            ' Tipo, alignment or Valor.
            lstValoresTermica.Add(New Impressao.basValorTermica With {.Gaveta = True})

            ' The list is returned unprinted; the caller sends it to the printer in this order.
            Return lstValoresTermica

        Catch ex As Exception
            ' The Catch adds no handling of its own. It rethrows, so callers receive the same
            ' exception object and never get a partial list.
            Throw ex
        End Try
    End Function
#End Region
End Class
