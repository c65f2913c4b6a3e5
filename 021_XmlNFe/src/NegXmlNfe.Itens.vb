' Converts an authorized NF-e XML, read from an nfeProc root, into an array of purchase-order
' items, one for each det line. fnMontaItens copies the order header from p_Pec and then reads
' each line's product data. It then reads PIS, COFINS and IPI, an optional discount check, and the
' ICMS group, and finally resets the fields the invoice does not supply. The order of the reads
' matters. Freight, insurance, other expenses and IPI are read before the ICMS block that sums
' them for the ST margin. The ICMS block runs before Per3 copies the ST percentage, and Desc1 is
' zeroed before it receives the discount percentage. A log entry is written at the start and, only
' when every line succeeds, at the end; any exception is rethrown to the caller.
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports sa_glo_Componentes
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_cad_fornecedor
Imports PedidoCompra
Imports System.Data.SqlClient
Imports BancoDados
Imports Newtonsoft.Json

Imports sa_glo_Browser

Imports sa_cad_TipoMovimento
Imports System.Drawing.Printing
Imports System.IO.Compression
Imports Impressao

Imports System.Security.Cryptography
Imports Calculo
Imports System.Drawing.Imaging
Imports Configuracao

Partial Public Class NegXmlNfe

    ''' <summary>
    ''' Builds one purchase-order item per det element under nfeProc/NFe/infNFe, copying company,
    ''' order number and supplier from p_Pec. When the invoice has no det element the loop never
    ''' runs, and the result is a one-slot array holding Nothing, not an empty array.
    ''' </summary>
    Private Function fnMontaItens(p_entradaXml As XDocument, p_Pec As clsPec, p_blnVerificaDescontos As Boolean) As PedidoCompra.clsPecIt()
        ' Every read below starts from the document's nfeProc child, so a document whose root is
        ' not nfeProc yields zero det elements and returns the one-slot Nothing array.
        Try
            ' The end entry is written only when every line parses.
            NegLog.sbGravaLog(Config.Usuario, "inicio da função que monta os itens", "inicio da função fnMontaItens", "xmlnfe", "fnMontaItens")

            ' Sized for one slot so that an array exists even when the loop never runs; ReDim
            ' Preserve inside the loop brings it to exactly det.Count slots.
            Dim arrItens(0) As PedidoCompra.clsPecIt
            ' Holds the ST margin percentage for the current item, read from pMVAST or derived
            ' from the bases, just before it goes to fnCalculaPecICMSS. Each path that passes it
            ' assigns it first, so no value is carried from one item to the next.
            Dim vntValor As Double
            ' Zero-based det index, used both for the det lookup and for the array slot; Item adds
            ' one to it.
            Dim vntItem As Long
            ' Written only when p_blnVerificaDescontos is True, and always just before it is read.
            Dim dblPercDesc As Double
            ' Declared outside the loop, so it lives across items. With the check off it is never
            ' reassigned and stays 0 for every item, which is the value Desc1 receives at the end.
            Dim valor_desconto_calculado As Double = 0

            ' Slot 0 stays Nothing until the first iteration replaces it with a real item.
            arrItens(0) = Nothing

            ' The upper bound is evaluated once. vntItem indexes det from zero, while Item below
            ' is one-based.
            For vntItem = 0 To p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>.Count - 1

                ' Grows the array by one slot per det line and keeps the earlier items.
                ReDim Preserve arrItens(vntItem)

                ' Each line gets a fresh object. Any property this loop does not assign keeps the
                ' value clsPecIt starts with, which matters for Valfrete, Valseguro, Valdesc and
                ' Valdespacess and for some ICMS90 and ICMSPart fields that are set only when
                ' their element exists.
                arrItens(vntItem) = New clsPecIt

                ' Company, order number and supplier tie each item to the header in p_Pec. p_Pec
                ' is first dereferenced here, so an invoice without det never touches it.
                arrItens(vntItem).Empresa = p_Pec.Empresa
                arrItens(vntItem).Numped = p_Pec.Numped
                arrItens(vntItem).Codfor = p_Pec.Codfor
                ' Items are numbered 1 to N in det document order; no attribute of det is read for
                ' numbering.
                arrItens(vntItem).Item = vntItem + 1


                ' CFOP is required and must be an integer; otherwise CInt throws and the whole
                ' build fails.
                arrItens(vntItem).Natoper = CInt(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<CFOP>.Value.Trim())

                ' On the VB XML axis, Value is Nothing when the element is missing, so this is a
                ' presence test. Only the PISAliq group supplies a rate; other PIS groups leave
                ' Perpis at 0.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<pPIS>.Value IsNot Nothing Then
                    ' CDbl parses with the current culture, so swapping the dot for a comma relies
                    ' on a comma decimal separator. For example, "12.50" becomes "12,50" and reads
                    ' as 12.5. Every numeric read below follows the same rule.
                    arrItens(vntItem).Perpis = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<pPIS>.Value.Trim().Replace(".", ","))
                Else
                    ' Any PIS group other than PISAliq ends here, so Perpis is 0 even for a group
                    ' that carries its own rate.
                    arrItens(vntItem).Perpis = 0
                End If

                ' Same presence test as for PIS: only COFINSAliq gives Percofins a rate.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<pCOFINS>.Value IsNot Nothing Then
                    ' For example, "7.60" becomes "7,60" and is stored as 7.6.
                    arrItens(vntItem).Percofins = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<pCOFINS>.Value.Trim.Replace(".", ","))
                Else
                    ' A COFINSOutr or COFINSNT line therefore has Percofins 0.
                    arrItens(vntItem).Percofins = 0
                End If

                ' Codmat prefers cEAN, then cEANTrib, then cProd, skipping empty values and the
                ' "SEM GTIN" placeholder. Both cEAN and cEANTrib must exist: a missing one gives
                ' Nothing and Trim throws. And evaluates both sides.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEAN>.Value.Trim <> "" And
                            p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEAN>.Value.Trim <> "SEM GTIN" Then
                    ' The trimmed barcode is stored, so whitespace around it in the XML never
                    ' reaches Codmat.
                    arrItens(vntItem).Codmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEAN>.Value.Trim
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEANTrib>.Value.Trim <> "" And
                            p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEANTrib>.Value.Trim <> "SEM GTIN" Then
                    ' Reached only when cEAN is empty or the placeholder and cEANTrib holds
                    ' something else. The comparisons are exact and case-sensitive, so a value
                    ' such as "sem gtin" in lower case is taken as a code.
                    arrItens(vntItem).Codmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cEANTrib>.Value.Trim
                Else
                    ' Example: cEAN "SEM GTIN" and cEANTrib "" both fail their tests, so Codmat
                    ' becomes the trimmed cProd.
                    arrItens(vntItem).Codmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cProd>.Value.Trim
                End If

                ' Every item built here leaves the secondary code empty.
                arrItens(vntItem).Codmat2 = ""

                ' xProd must be present; a missing one makes Trim throw and aborts the build.
                arrItens(vntItem).Dscmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<xProd>.Value.Trim
                ' Removes double quotes, single quotes and ampersands from the description; all
                ' other characters pass through.
                arrItens(vntItem).Dscmat = arrItens(vntItem).Dscmat.Replace("""", "")
                ' Each Replace returns a new string, so the three calls chain on the value stored
                ' by the one before.
                arrItens(vntItem).Dscmat = arrItens(vntItem).Dscmat.Replace("'", "")
                ' The removals run after Trim, so a description such as ABC followed by a space
                ' and a quote ends as "ABC " with a trailing space.
                arrItens(vntItem).Dscmat = arrItens(vntItem).Dscmat.Replace("&", "")
                ' vProd is the line total as written on the invoice; the discount check later
                ' compares it with unit price times quantity.
                arrItens(vntItem).ValTotal = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vProd>.Value.Replace(".", ","))
                ' Unit, price and quantity all come from the commercial elements uCom, vUnCom and
                ' qCom, so they stay consistent with one another; the taxable-unit elements are
                ' not read.
                arrItens(vntItem).Undmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<uCom>.Value.Trim
                ' Valunit and Precotab both take vUnCom.
                arrItens(vntItem).Valunit = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vUnCom>.Value.Trim.Replace(".", ","))
                ' For example, vUnCom "10.3330" is stored as 10.333 in both Valunit and Precotab.
                arrItens(vntItem).Precotab = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vUnCom>.Value.Trim.Replace(".", ","))
                ' For example, qCom "3.0000" is stored as 3.
                arrItens(vntItem).Qtdmat = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<qCom>.Value.Trim.Replace(".", ","))
                ' Received price and quantity start equal to the invoiced ones.
                arrItens(vntItem).Valrec = arrItens(vntItem).Valunit
                ' Copies the parsed Qtdmat, so a later change to Qtdmat does not change Qtdrec.
                arrItens(vntItem).Qtdrec = arrItens(vntItem).Qtdmat
                ' Each new item starts with item status 0.
                arrItens(vntItem).Sititem = 0
                ' The order origin is copied from the header, like company and supplier above.
                arrItens(vntItem).Origemped = p_Pec.Origemped
                ' NCM must be present, or Trim throws. The value is kept only when the IPITrib
                ' branch below is taken.
                arrItens(vntItem).Clfisipi = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<NCM>.Value.Trim

                ' IPITrib is the only IPI group examined; a line whose IPI block holds any other
                ' group takes the Else branch.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.Value IsNot Nothing Then

                    ' Each of pIPI, vBC and vIPI that is missing from IPITrib is stored as 0.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<pIPI>.Value IsNot Nothing Then
                        ' For example, pIPI "5.0000" gives Percipi 5.
                        arrItens(vntItem).Percipi = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<pIPI>.Value.Trim.Replace(".", ","))
                    Else
                        ' An IPITrib with vBC and vIPI but no pIPI keeps those two values and
                        ' stores a 0 rate.
                        arrItens(vntItem).Percipi = 0
                    End If
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<vBC>.Value IsNot Nothing Then
                        ' Baseipi is stored for the item; the ST margin sum below uses Valipi, not
                        ' this base.
                        arrItens(vntItem).Baseipi = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<vBC>.Value.Replace(".", ","))
                    Else
                        arrItens(vntItem).Baseipi = 0
                    End If
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<vIPI>.Value IsNot Nothing Then
                        ' Valipi is one term of the ST margin denominator, so IPI raises that sum:
                        ' an ICMS base of 100 with Valipi 10 gives 110.
                        arrItens(vntItem).Valipi = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<IPI>.<IPITrib>.<vIPI>.Value.Replace(".", ","))
                    Else
                        ' A missing vIPI puts nothing extra into the margin sum.
                        arrItens(vntItem).Valipi = 0
                    End If


                Else
                    ' Overwrites the NCM stored above, so an item without IPITrib ends with an
                    ' empty Clfisipi.
                    arrItens(vntItem).Clfisipi = ""
                    ' With all three IPI fields at 0, IPI adds nothing to the margin sum for these
                    ' items.
                    arrItens(vntItem).Percipi = 0
                    arrItens(vntItem).Baseipi = 0
                    arrItens(vntItem).Valipi = 0
                End If

                ''cst e base do pis
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<CST>.Value IsNot Nothing Then
                    ' PISAliq requires vBC, pPIS and vPIS; if any one is missing, Trim throws.
                    arrItens(vntItem).CSTPis = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<CST>.Value.Trim
                    ' BasePis and AliquotaPis are assigned only in this branch and in the default
                    ' branch; the PISOutr and PISNT branches leave them untouched.
                    arrItens(vntItem).BasePis = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<vBC>.Value.Trim.Replace(".", ","))
                    ' Repeats the pPIS already stored in Perpis above, so both fields hold the
                    ' same rate.
                    arrItens(vntItem).AliquotaPis = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<pPIS>.Value.Trim.Replace(".", ","))
                    ' vPIS is stored as written; it is not recomputed from base and rate.
                    arrItens(vntItem).ValPis = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISAliq>.<vPIS>.Value.Trim.Replace(".", ","))
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISOutr>.<CST>.Value IsNot Nothing Then
                    ' PISOutr supplies only its CST and vPIS here; any base or rate it carries is
                    ' not read.
                    arrItens(vntItem).CSTPis = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISOutr>.<CST>.Value.Trim
                    ' A PISOutr with a CST but no vPIS makes Trim throw.
                    arrItens(vntItem).ValPis = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISOutr>.<vPIS>.Value.Trim.Replace(".", ","))
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISNT>.<CST>.Value IsNot Nothing Then
                    ' PISNT has only a CST, so no value field is set on this path.
                    arrItens(vntItem).CSTPis = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<PIS>.<PISNT>.<CST>.Value.Trim
                Else
                    ' The fixed CST "08" is written when none of the three groups has a CST,
                    ' including when the PIS block holds another group or is absent.
                    arrItens(vntItem).CSTPis = "08"
                    ' Only this default branch zeroes the PIS base, rate and value together.
                    arrItens(vntItem).BasePis = 0
                    arrItens(vntItem).AliquotaPis = 0
                    arrItens(vntItem).ValPis = 0
                End If

                ''cst e base do cofins
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<CST>.Value IsNot Nothing Then
                    ' COFINSAliq mirrors PISAliq: CST, base, rate and value, each of which must
                    ' exist once the CST does.
                    arrItens(vntItem).CSTCofins = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<CST>.Value.Trim
                    arrItens(vntItem).BaseCofins = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<vBC>.Value.Trim.Replace(".", ","))
                    ' Repeats the pCOFINS already stored in Percofins above.
                    arrItens(vntItem).AliquotaCofins = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<pCOFINS>.Value.Trim.Replace(".", ","))
                    arrItens(vntItem).ValCofins = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSAliq>.<vCOFINS>.Value.Trim.Replace(".", ","))
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSOutr>.<CST>.Value IsNot Nothing Then
                    ' COFINSOutr mirrors PISOutr: only CST and vCOFINS are read.
                    arrItens(vntItem).CSTCofins = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSOutr>.<CST>.Value.Trim
                    arrItens(vntItem).ValCofins = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSOutr>.<vCOFINS>.Value.Trim.Replace(".", ","))
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSNT>.<CST>.Value IsNot Nothing Then
                    ' COFINSNT has only a CST, so no value field is set on this path.
                    arrItens(vntItem).CSTCofins = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<COFINS>.<COFINSNT>.<CST>.Value.Trim
                Else
                    ' The same "08" default as for PIS when no COFINS group with a CST is found.
                    arrItens(vntItem).CSTCofins = "08"
                    arrItens(vntItem).BaseCofins = 0
                    arrItens(vntItem).AliquotaCofins = 0
                    arrItens(vntItem).ValCofins = 0
                End If


                ' Freight, insurance and discount are assigned only when their elements are
                ' present; otherwise they are not set here.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vFrete>.Value IsNot Nothing Then

                    ' Line freight; it is also one term of the ST margin sum in the ICMS block.
                    arrItens(vntItem).Valfrete = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vFrete>.Value.Replace(".", ","))
                End If
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vSeg>.Value IsNot Nothing Then
                    ' Line insurance; also a term of the ST margin sum.
                    arrItens(vntItem).Valseguro = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vSeg>.Value.Replace(".", ","))
                End If
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vDesc>.Value IsNot Nothing Then
                    ' Valdesc keeps this XML discount when the check is off or finds no
                    ' difference.
                    arrItens(vntItem).Valdesc = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vDesc>.Value.Replace(".", ","))
                End If

                ' With the flag off, Desc1 ends at 0 and Valdesc keeps whatever vDesc supplied.
                If p_blnVerificaDescontos Then

                    ' Reset for each item so that a line whose product matches its total does not
                    ' inherit the previous line's percentage.
                    valor_desconto_calculado = 0
                    ' Despite its name, dblPercDesc holds an amount: unit price times quantity,
                    ' rounded to two places, minus the line total. Example: 10.333 × 3 = 30.999,
                    ' which rounds to 31.00; with a vProd of 30.00 the difference is 1.00.
                    dblPercDesc = CDbl(Format(CDbl(arrItens(vntItem).Valunit * arrItens(vntItem).Qtdmat), "0.00")) - arrItens(vntItem).ValTotal

                    ' Exact floating-point comparison: any nonzero difference after rounding, even
                    ' 0.01, counts as a discount.
                    If dblPercDesc <> 0 Then
                        ' A nonzero difference replaces any vDesc read above, so with the check
                        ' on, the computed amount wins over the one in the XML.
                        arrItens(vntItem).Valdesc = dblPercDesc
                        ' The percentage divides by the unrounded product, so the example above
                        ' gives 1.00 / 30.999 × 100 = 3.2259 after formatting to four decimals. A
                        ' line total above the product gives a negative amount and a negative
                        ' percentage.
                        valor_desconto_calculado = Format((dblPercDesc / CDbl(arrItens(vntItem).Valunit * arrItens(vntItem).Qtdmat)) * 100, "###.0000")
                    End If
                End If

                ' Valdespacess, together with Valfrete, Valseguro and Valipi, feeds the margin
                ' formula in the ICMS block below, so these reads must stay ahead of that block.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vOutro>.Value IsNot Nothing Then
                    ' vOutro is not trimmed before parsing; when it is absent, Valdespacess keeps
                    ' the value the new object started with.
                    arrItens(vntItem).Valdespacess = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<vOutro>.Value.Replace(".", ","))
                End If

                ' Only the first ICMS group found, in this order, is read. Sittrib is 1 for 00,
                ' 20, 51, 90 and Part; 3 for 10, 30, 60, 70, ST, SN201 and SN202; and 0 for the
                ' rest and when no group is present.
                If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS00>.Value IsNot Nothing Then
                    ' ICMS00 requires vBC, pICMS and vICMS; a missing one makes ToString on
                    ' Nothing throw.
                    arrItens(vntItem).Sittrib = 1

                    ' The CST is stored as written, without Trim, unlike the PIS and COFINS CSTs.
                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS00>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS00>.<vBC>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS00>.<pICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS00>.<vICMS>.Value.ToString.Replace(".", ","))
                    ' ICMS00 has no ST and no base reduction, so those four fields are zeroed
                    ' explicitly.
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.Value IsNot Nothing Then
                    ' ICMS10 reads both the own ICMS values and the ST values.
                    arrItens(vntItem).Sittrib = 3

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<vBC>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<pICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<vICMS>.Value.ToString.Replace(".", ","))
                    ' vBCST is required here. It is also the numerator of the derived margin
                    ' below, so it must be read before that calculation.
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<vBCST>.Value.ToString.Replace(".", ","))
                    ' AliquotaICMSSub must be set before either Percicmss calculation below, since
                    ' both pass it to fnCalculaPecICMSS.
                    arrItens(vntItem).AliquotaICMSSub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<pICMSST>.Value.ToString.Replace(".", ","))


                    ' pMVAST is optional in this group; when present, its value goes directly to
                    ' fnCalculaPecICMSS and the bases are not used.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<pMVAST>.Value IsNot Nothing Then
                        ' For example, pMVAST "40.00" gives a margin of 40.
                        vntValor = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<pMVAST>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                    Else
                        ' A zero sum or a zero ST base sets Percicmss to 0 and skips the division,
                        ' which would otherwise divide by zero or yield −100.
                        If (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi) = 0 Or arrItens(vntItem).Baseicmssub = 0 Then
                            arrItens(vntItem).Percicmss = 0
                        Else
                            ' Without pMVAST, the margin is recovered from the ST base over the
                            ' sum of ICMS base, freight, insurance, other expenses and IPI.
                            ' Example: base 100, freight 10 and IPI 10 give 120; a vBCST of 168
                            ' gives (168 / 120 − 1) × 100 = 40.
                            vntValor = ((arrItens(vntItem).Baseicmssub / (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi)) - 1) * 100
                            ' The derived margin and the ST rate go to fnCalculaPecICMSS, just as
                            ' a pMVAST value does.
                            arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                        End If
                    End If

                    ' Valsub comes from vICMSST whichever margin path was taken; it is not
                    ' recomputed.
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS10>.<vICMSST>.Value.ToString.Replace(".", ","))
                    ' ICMS10 carries no base reduction.
                    arrItens(vntItem).Icmsred = 0
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.Value IsNot Nothing Then
                    ' ICMS20 is an own-ICMS group with a reduced base and no ST.
                    arrItens(vntItem).Sittrib = 1

                    ' Like ICMS00, vBC, pICMS and vICMS must all be present.
                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.<vBC>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.<pICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.<vICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    ' ICMS20 requires pRedBC, which fills Icmsred while the ST fields stay zeroed.
                    arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS20>.<pRedBC>.Value.ToString.Replace(".", ","))


                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.Value IsNot Nothing Then
                    ' ICMS30 carries ST values but no own ICMS base or value.
                    arrItens(vntItem).Sittrib = 3

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<CST>.Value.ToString
                    ' Baseicms is zero in this group, so the margin formula below divides only by
                    ' freight, insurance, other expenses and IPI. Percicms here carries the ST
                    ' rate.
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<pICMSST>.Value.ToString.Replace(".", ","))
                    ' There is no own ICMS value in this group.
                    arrItens(vntItem).Valicms = 0
                    ' vBCST is required; it is the numerator of the derived margin.
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<vBCST>.Value.ToString.Replace(".", ","))
                    ' The same pICMSST fills both Percicms and AliquotaICMSSub.
                    arrItens(vntItem).AliquotaICMSSub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<pICMSST>.Value.ToString.Replace(".", ","))

                    ' When pMVAST is present, its value is used and the bases are ignored.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<pMVAST>.Value IsNot Nothing Then
                        vntValor = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<pMVAST>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                    Else
                        ' Because Baseicms is 0 here, an item with no freight, insurance, other
                        ' expenses or IPI always lands in this zero branch.
                        If (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi) = 0 Or arrItens(vntItem).Baseicmssub = 0 Then
                            arrItens(vntItem).Percicmss = 0
                        Else
                            ' Example: freight 20 and IPI 30 give 50, and a vBCST of 75 gives (75
                            ' / 50 − 1) × 100 = 50.
                            vntValor = ((arrItens(vntItem).Baseicmssub / (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi)) - 1) * 100
                            arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                        End If
                    End If

                    ' vICMSST is required, and Valsub takes it as written.
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS30>.<vICMSST>.Value.ToString.Replace(".", ","))
                    ' ICMS30 carries no base reduction.
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS40>.Value IsNot Nothing Then
                    ' Every value field is zeroed; only the CST read below distinguishes one line
                    ' in this group from another.
                    arrItens(vntItem).Sittrib = 0

                    ' Whichever CST the group carries is stored unchanged.
                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS40>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0


                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.Value IsNot Nothing Then

                    ' In ICMS51, each of vBC, pICMS, vICMS and pRedBC is optional and becomes 0
                    ' when missing.
                    arrItens(vntItem).Sittrib = 1

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<CST>.Value.ToString

                    ' Only the presence of each element is tested, so an empty element still
                    ' reaches CDbl.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<vBC>.Value IsNot Nothing Then
                        arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<vBC>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Baseicms = 0
                    End If
                    ' A missing pICMS gives a 0 rate even when vBC was present.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<pICMS>.Value IsNot Nothing Then
                        arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<pICMS>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Percicms = 0
                    End If
                    ' vICMS is read as written; it is not derived from base and rate.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<vICMS>.Value IsNot Nothing Then
                        arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<vICMS>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Valicms = 0
                    End If
                    ' pRedBC fills Icmsred when present, as in ICMS20.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<pRedBC>.Value IsNot Nothing Then
                        arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS51>.<pRedBC>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Icmsred = 0
                    End If

                    ' ICMS51 has no ST, so the three ST fields are zeroed.
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS60>.Value IsNot Nothing Then

                    ' Sittrib is 3 here, yet every value field is zeroed, unlike ICMS10, ICMS30
                    ' and ICMS70, which read ST values.
                    arrItens(vntItem).Sittrib = 3

                    ' Only the CST is taken from ICMS60.
                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS60>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0


                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.Value IsNot Nothing Then

                    ' ICMS70 combines the ICMS10 reads with a base reduction.
                    arrItens(vntItem).Sittrib = 3

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<CST>.Value.ToString
                    ' vBC, pICMS and vICMS must all be present, as in ICMS10.
                    arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<vBC>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<pICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<vICMS>.Value.ToString.Replace(".", ","))
                    ' vBCST and pICMSST are required and must be set before the margin calculation
                    ' below.
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<vBCST>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).AliquotaICMSSub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<pICMSST>.Value.ToString.Replace(".", ","))


                    ' The same margin selection as in ICMS10: pMVAST when present, otherwise the
                    ' ratio of the bases.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<pMVAST>.Value IsNot Nothing Then
                        vntValor = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<pMVAST>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                    Else
                        ' The same zero guard as in ICMS10 protects the division below.
                        If (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi) = 0 Or arrItens(vntItem).Baseicmssub = 0 Then
                            arrItens(vntItem).Percicmss = 0
                        Else
                            ' Example: base 200 with freight 50 gives 250, and a vBCST of 300
                            ' gives (300 / 250 − 1) × 100 = 20.
                            vntValor = ((arrItens(vntItem).Baseicmssub / (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi)) - 1) * 100
                            arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                        End If
                    End If

                    ' vICMSST is required, and Valsub takes it as written.
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<vICMSST>.Value.ToString.Replace(".", ","))
                    ' ICMS70 requires pRedBC along with the ST elements vBCST, pICMSST and
                    ' vICMSST.
                    arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS70>.<pRedBC>.Value.ToString.Replace(".", ","))
                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.Value IsNot Nothing Then
                    ' Sittrib is 1 for ICMS90, even when the group carries ST values.
                    arrItens(vntItem).Sittrib = 1

                    ' The CST is required in this group; every other element is optional.
                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<CST>.Value.ToString

                    ' vBC and pICMS are read only when vICMS is present, and they must then exist
                    ' too. Without vICMS, the three ICMS fields are not assigned on this path.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vICMS>.Value IsNot Nothing Then
                        arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vBC>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<pICMS>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vICMS>.Value.ToString.Replace(".", ","))
                    End If


                    ' vICMSST is read together with vBCST and must be present whenever vBCST is.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vBCST>.Value IsNot Nothing Then
                        ' Percicmss and AliquotaICMSSub are not assigned on the ICMS90 path, even
                        ' when vBCST is present.
                        arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vBCST>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<vICMSST>.Value.ToString.Replace(".", ","))
                    End If


                    ' Icmsred is assigned only when pRedBC is present.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<pRedBC>.Value IsNot Nothing Then
                        ' For example, pRedBC "33.33" gives Icmsred 33.33.
                        arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMS90>.<pRedBC>.Value.ToString.Replace(".", ","))
                    End If

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.Value IsNot Nothing Then
                    ' ICMSPart reads the own ICMS and the ST values, with Sittrib 1.
                    arrItens(vntItem).Sittrib = 1

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<CST>.Value.ToString
                    ' ICMSPart requires vBC, pICMS, vICMS, vBCST, pICMSST and vICMSST, read here
                    ' and below.
                    arrItens(vntItem).Baseicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<vBC>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<vICMS>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<vBCST>.Value.ToString.Replace(".", ","))
                    ' Must be read before the margin calculation below, which passes it to
                    ' fnCalculaPecICMSS.
                    arrItens(vntItem).AliquotaICMSSub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pICMSST>.Value.ToString.Replace(".", ","))
                    ' The same margin selection as in ICMS10: pMVAST when present, otherwise the
                    ' ratio of the bases.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pMVAST>.Value IsNot Nothing Then
                        vntValor = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pMVAST>.Value.ToString.Replace(".", ","))
                        arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                    Else
                        ' The same zero guard as the other ST groups.
                        If (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi) = 0 Or arrItens(vntItem).Baseicmssub = 0 Then
                            arrItens(vntItem).Percicmss = 0
                        Else
                            vntValor = ((arrItens(vntItem).Baseicmssub / (arrItens(vntItem).Baseicms + arrItens(vntItem).Valfrete + arrItens(vntItem).Valseguro + arrItens(vntItem).Valdespacess + arrItens(vntItem).Valipi)) - 1) * 100
                            arrItens(vntItem).Percicmss = fnCalculaPecICMSS(vntValor, arrItens(vntItem).AliquotaICMSSub)
                        End If
                    End If

                    ' Valsub is read after the margin so that both margin paths end with the same
                    ' vICMSST value.
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<vICMSST>.Value.ToString.Replace(".", ","))

                    ' Icmsred is assigned only when pRedBC is present; otherwise it is not set on
                    ' this path.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pRedBC>.Value IsNot Nothing Then
                        arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSPart>.<pRedBC>.Value.ToString.Replace(".", ","))
                    End If

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSST>.Value IsNot Nothing Then

                    ' ICMSST keeps only its CST, with Sittrib 3 and every value field zeroed.
                    arrItens(vntItem).Sittrib = 3

                    arrItens(vntItem).Codsittrib = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSST>.<CST>.Value.ToString
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN101>.Value IsNot Nothing Then

                    ' pCredSN and vCredICMSSN go into the ICMS rate and value fields, under
                    ' Codsittrib "00".
                    arrItens(vntItem).Sittrib = 0
                    ' Fixed "00" whatever CSOSN the group holds.
                    arrItens(vntItem).Codsittrib = "00"
                    arrItens(vntItem).Baseicms = 0
                    ' For example, pCredSN "1.25" gives Percicms 1.25; both pCredSN and
                    ' vCredICMSSN must be present.
                    arrItens(vntItem).Percicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN101>.<pCredSN>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valicms = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN101>.<vCredICMSSN>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN102>.Value IsNot Nothing Then
                    ' Every CSOSN in this group leaves all value fields at zero.
                    arrItens(vntItem).Sittrib = 0
                    ' CSOSN maps to a Codsittrib: 102 to "50", 103 and 300 to "40", and any other
                    ' value in this group to "41".
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN102>.<CSOSN>.Value.ToString.Trim = "102" Then
                        arrItens(vntItem).Codsittrib = "50"
                    ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN102>.<CSOSN>.Value.ToString.Trim = "103" Then
                        arrItens(vntItem).Codsittrib = "40"
                    ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN102>.<CSOSN>.Value.ToString.Trim = "300" Then
                        arrItens(vntItem).Codsittrib = "40"
                    Else
                        ' For example, a CSOSN of "400" falls through to "41".
                        arrItens(vntItem).Codsittrib = "41"
                    End If
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.Value IsNot Nothing Then
                    ' Sittrib 3 applies whether or not pRedBCST is present.
                    arrItens(vntItem).Sittrib = 3
                    ' A present pRedBCST selects Codsittrib "70" and fills Icmsred; without it the
                    ' code is "10". Percicmss takes pICMSST directly, without fnCalculaPecICMSS.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.<pRedBCST>.Value IsNot Nothing Then
                        ' The presence of pRedBCST alone decides the code; its value then fills
                        ' Icmsred.
                        arrItens(vntItem).Codsittrib = "70"
                        arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.<pRedBCST>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Codsittrib = "10"
                        arrItens(vntItem).Icmsred = 0
                    End If

                    ' The own ICMS fields stay zero for this group; only the ST fields are read.
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    ' ICMSSN201 requires vBCST, pICMSST and vICMSST.
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.<vBCST>.Value.ToString.Replace(".", ","))
                    ' Per3 later copies this raw ST rate, since no margin is applied here.
                    arrItens(vntItem).Percicmss = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.<pICMSST>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN201>.<vICMSST>.Value.ToString.Replace(".", ","))

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.Value IsNot Nothing Then
                    ' ICMSSN202 reads the same elements as ICMSSN201.
                    arrItens(vntItem).Sittrib = 3
                    ' Same as the group above, except the code is "30" instead of "10" when
                    ' pRedBCST is absent.
                    If p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.<pRedBCST>.Value IsNot Nothing Then
                        ' As in ICMSSN201, pRedBCST forces code "70" and fills Icmsred.
                        arrItens(vntItem).Codsittrib = "70"
                        arrItens(vntItem).Icmsred = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.<pRedBCST>.Value.ToString.Replace(".", ","))
                    Else
                        arrItens(vntItem).Codsittrib = "30"
                        arrItens(vntItem).Icmsred = 0
                    End If
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    ' vBCST, pICMSST and vICMSST are required here as well.
                    arrItens(vntItem).Baseicmssub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.<vBCST>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Percicmss = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.<pICMSST>.Value.ToString.Replace(".", ","))
                    arrItens(vntItem).Valsub = CDbl(p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN202>.<vICMSST>.Value.ToString.Replace(".", ","))

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN500>.Value IsNot Nothing Then

                    ' ICMSSN500 maps to the fixed code "60", with every value field zeroed.
                    arrItens(vntItem).Sittrib = 0
                    arrItens(vntItem).Codsittrib = "60"
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                ElseIf p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<imposto>.<ICMS>.<ICMSSN900>.Value IsNot Nothing Then

                    ' ICMSSN900 maps to the fixed code "90", and any ICMS values the group carries
                    ' are not read.
                    arrItens(vntItem).Sittrib = 0
                    arrItens(vntItem).Codsittrib = "90"
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                Else
                    ' When no known ICMS group is present, the item is stored as Codsittrib "40"
                    ' with every ICMS and ST field zeroed.
                    arrItens(vntItem).Sittrib = 0
                    arrItens(vntItem).Codsittrib = "40"
                    arrItens(vntItem).Baseicms = 0
                    arrItens(vntItem).Percicms = 0
                    arrItens(vntItem).Valicms = 0
                    arrItens(vntItem).Baseicmssub = 0
                    arrItens(vntItem).Percicmss = 0
                    arrItens(vntItem).Valsub = 0
                    arrItens(vntItem).Icmsred = 0

                End If

                ' The fields from here on have no source in the invoice, so each item resets them.
                arrItens(vntItem).Valacresc = 0
                arrItens(vntItem).Percpmf = 0
                arrItens(vntItem).Perirpj = 0

                arrItens(vntItem).Percssl = 0
                ' Desc1 is zeroed here and overwritten at the end of the loop body with the
                ' computed percentage.
                arrItens(vntItem).Desc1 = 0
                arrItens(vntItem).Desc2 = 0
                arrItens(vntItem).Desc3 = 0
                arrItens(vntItem).Desc4 = 0
                arrItens(vntItem).Desc5 = 0
                arrItens(vntItem).Desc6 = 0
                arrItens(vntItem).Desc7 = 0
                arrItens(vntItem).Desc8 = 0
                arrItens(vntItem).Encfin = 0
                arrItens(vntItem).Emb = 0
                arrItens(vntItem).Fretefob = 0
                arrItens(vntItem).Multvend = 0
                ' Header-level freight amounts are zeroed; the line freight read from vFrete stays
                ' in Valfrete.
                arrItens(vntItem).Frete = 0
                ' Grpmat always takes cProd, even when Codmat came from cEAN or cEANTrib.
                arrItens(vntItem).Grpmat = p_entradaXml.<nfeProc>.<NFe>.<infNFe>.<det>(vntItem).<prod>.<cProd>.Value.Trim
                ' Sttr is reset to 0, separately from Sittrib set in the ICMS block.
                arrItens(vntItem).Sttr = 0
                arrItens(vntItem).Percusfixo = 0
                arrItens(vntItem).Freteembut = 0
                ' Pricing percentages start at zero for each item.
                arrItens(vntItem).Permargem = 0
                arrItens(vntItem).Pericmsvenda = 0
                arrItens(vntItem).Pericmsfrete = 0
                arrItens(vntItem).Peripivenda = 0
                arrItens(vntItem).Per1 = 0
                arrItens(vntItem).Per2 = 0
                ' Per3 copies the ST percentage, so it must stay after the ICMS block that sets
                ' Percicmss.
                arrItens(vntItem).Per3 = arrItens(vntItem).Percicmss
                ' FOB freight value starts at zero.
                arrItens(vntItem).Valfretefob = 0
                arrItens(vntItem).Icmsdesp = 0
                arrItens(vntItem).Despacess = 0
                arrItens(vntItem).Seguro = 0
                arrItens(vntItem).Acrescimo = 0
                ' The ICMS credit reduction starts at zero, separately from Icmsred.
                arrItens(vntItem).Redcredicms = 0
                ' Cost center starts empty.
                arrItens(vntItem).Ccusto = ""

                ' Must stay after the block that zeroes Desc1. With the discount check off this is
                ' always 0; with it on it is the percentage from the check.
                arrItens(vntItem).Desc1 = valor_desconto_calculado

            Next

            ' Written only after every det line has been built without an exception.
            NegLog.sbGravaLog(Config.Usuario, "final da função que monta os itens", "final da função fnMontaItens", "xmlnfe", "fnMontaItens")

            ' When det exists, the array holds exactly det.Count items, none of them Nothing, in
            ' document order.
            Return arrItens

        Catch ex As Exception
            ' A failure on any line aborts the whole build, and no partial array reaches the
            ' caller.
            Throw ex
        End Try
    End Function

End Class
