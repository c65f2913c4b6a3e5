' Sends each purchase-order item to the tax calculator as an XML request and writes the returned
' values back onto the item, the item text boxes, its grid row and the order totals. sbCalculaXml
' drives the loop: for each index it builds an ENTRADATRIBUTACAO document, passes it with the
' configured company and user to fnCalc_Tributacao, parses the reply and hands it to
' sbTransferirValoresCalculados with the same index. That method updates oPedidoCompra.Itens at
' that index, refreshes and formats the item boxes, and copies four of them into the grid row. It
' then re-sums every item into oPedidoCompra.Pedido and the total boxes and formats those. The
' item boxes are overwritten on each pass, so after the loop they show the last item.
Partial Friend Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

    Public Sub sbCalculaXml()

        Try

            ' One calculator instance serves every item in the loop below.
            Dim obCalculo As New Calculo.Calculo

            ' The empty document is only a starting value; each iteration replaces it with the
            ' parsed reply.
            Dim xmlSaida As XDocument = New XDocument

            ' The loop index also selects the grid row later, so Itens and the grid rows must be
            ' in the same order. With an empty Itens array the body never runs and no totals are
            ' refreshed.
            For aux As Integer = 0 To oPedidoCompra.Itens.Length - 1

                ' The request carries fixed markers for an entrada operation (ENT, no coupon,
                ' participant type FOR), the supplier code from the order header, and this item's
                ' product code and monetary values; the comment inside VALORES is written into the
                ' XML. The CFOP comes from cbCFOPItem, so every item in this run is sent with the
                ' same CFOP, and with nothing selected the element is empty.
                Dim tributacao = New XElement() {New XElement("ENTRADATRIBUTACAO", New XElement("OPERACAO", "ENT"), New XElement("CUPOM", "NAO"), New XElement("TIPOPARTICIPANTE", "FOR"),
                  New XElement("CODIGOPARTICIPANTE", oPedidoCompra.Pedido.Codfor),
                  New XElement("CODIGOPRODUTO", oPedidoCompra.Itens(aux).Codmat2),
                  New XElement("VALORES", New XComment("Apenas valores"),
                       New XElement("VALORUNITARIO", oPedidoCompra.Itens(aux).Valunit),
                       New XElement("QUANTIDADE", oPedidoCompra.Itens(aux).Qtdmat),
                       New XElement("FRETE", oPedidoCompra.Itens(aux).Frete),
                       New XElement("SEGURO", oPedidoCompra.Itens(aux).Seguro),
                       New XElement("DESCONTO", oPedidoCompra.Itens(aux).Valdesc),
                       New XElement("ACRESCIMO", oPedidoCompra.Itens(aux).Acrescimo)),
                  New XElement("CFOP", cbCFOPItem.SelectedItem)
               )
                }

                ' The array holds a single element, which becomes the document's root.
                Dim document As XDocument = New XDocument(tributacao)

                ' The calculator takes the request as text, so the document is serialized here.
                ' The reply also comes back as a string and is parsed, which throws if it is not
                ' well-formed XML.
                Dim xmlfrete As String = document.ToString

                xmlSaida = XDocument.Parse(obCalculo.fnCalc_Tributacao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, xmlfrete))

                ' Values are transferred right after each item's calculation, so the order totals
                ' are recomputed once per item.
                sbTransferirValoresCalculados(xmlSaida, aux)

            Next

        Catch ex As Exception
            ' Any failure in building, calculating, parsing or transferring goes to the caller;
            ' items already processed keep their new values.
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Reads SAIDATRIBUTACAO values from a calculator reply and applies them to item p_Indice. The
    ''' reply's root element must be RETORNO, and each lookup takes the first matching descendant. A
    ''' missing element yields Nothing, whose ToString throws and stops the transfer after the
    ''' earlier fields have already been written.
    ''' </summary>
    Private Sub sbTransferirValoresCalculados(p_xmlEntrada As XDocument, p_Indice As Integer)
        Try

            Dim vlAuxIndice As Integer = p_Indice
            Dim vlAuxValUNItem As Double
            Dim vlAuxValTotalItem As Double
            Dim vlAuxAliquotaICMS As Double
            Dim vlAuxBase As Double
            Dim vlAuxIcms As Double
            Dim vlAuxBaseSub As Double
            Dim vlAuxIcmsSub As Double
            Dim vlAuxAliquotaIPI As Double
            Dim vlAuxBaseIPI As Double
            Dim vlAuxIPI As Double
            Dim vlAuxAliquotaPis As Double
            Dim vlAuxBasePis As Double
            Dim vlAuxPis As Double
            Dim vlAuxAliquotaCofins As Double
            Dim vlAuxBaseCOfins As Double
            Dim vlAuxCOfins As Double

            ' When no order is loaded the method does nothing.
            If oPedidoCompra IsNot Nothing Then

                Dim auxSittrib As Object
                ' The tax situation is kept as text, without the decimal conversion used for the
                ' numbers below.
                auxSittrib = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<SITTRIB>.Value.ToString
                oPedidoCompra.Itens(vlAuxIndice).Sittrib = auxSittrib

                ' Periods become commas before the implicit String-to-Double conversion, which
                ' follows the current culture. With a comma decimal separator, a reply value of
                ' 12.50 becomes 12,50 and converts to 12.5. Every numeric field below uses the
                ' same pattern.
                vlAuxValUNItem = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORUNITARIO>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Valunit = vlAuxValUNItem
                txValUnitItem.Text = oPedidoCompra.Itens(vlAuxIndice).Valunit

                ' Quantity is not part of the reply; the box shows the item's existing quantity.
                txQuantidadeItem.Text = oPedidoCompra.Itens(vlAuxIndice).Qtdmat

                vlAuxValTotalItem = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORTOTAL>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).ValTotal = vlAuxValTotalItem
                txValorTotalItem.Text = oPedidoCompra.Itens(vlAuxIndice).ValTotal

                vlAuxAliquotaICMS = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<ALIQUOTAICMS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Percicms = vlAuxAliquotaICMS
                txAliquotaIcmsItem.Text = oPedidoCompra.Itens(vlAuxIndice).Percicms

                vlAuxBase = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<BASEICMS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Baseicms = vlAuxBase
                txBaseICMSItem.Text = oPedidoCompra.Itens(vlAuxIndice).Baseicms

                vlAuxIcms = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORICMS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Valicms = vlAuxIcms
                txValorICMSItem.Text = oPedidoCompra.Itens(vlAuxIndice).Valicms

                vlAuxBaseSub = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<BASEICMSS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Baseicmssub = vlAuxBaseSub
                txBaseICMSSItem.Text = oPedidoCompra.Itens(vlAuxIndice).Baseicmssub

                vlAuxIcmsSub = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORICMSS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Valsub = vlAuxIcmsSub
                txValorICMSSItem.Text = oPedidoCompra.Itens(vlAuxIndice).Valsub

                vlAuxAliquotaIPI = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<ALIQUOTAIPI>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Percipi = vlAuxAliquotaIPI
                txAliquotaIPIItem.Text = oPedidoCompra.Itens(vlAuxIndice).Percipi

                vlAuxBaseIPI = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<BASEIPI>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Baseipi = vlAuxBaseIPI
                txBaseIPIItem.Text = oPedidoCompra.Itens(vlAuxIndice).Baseipi

                vlAuxIPI = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORIPI>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).Valipi = vlAuxIPI
                txValorIPIItem.Text = oPedidoCompra.Itens(vlAuxIndice).Valipi

                vlAuxAliquotaPis = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<ALIQUOTAPIS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).AliquotaPis = vlAuxAliquotaPis
                txAliquotaPISItem.Text = oPedidoCompra.Itens(vlAuxIndice).AliquotaPis

                vlAuxBasePis = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<BASEPIS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).BasePis = vlAuxBasePis
                txBasePISItem.Text = oPedidoCompra.Itens(vlAuxIndice).BasePis

                vlAuxPis = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORPIS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).ValPis = vlAuxPis
                txValorPISItem.Text = oPedidoCompra.Itens(vlAuxIndice).ValPis

                vlAuxAliquotaCofins = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<ALIQUOTACOFINS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).AliquotaCofins = vlAuxAliquotaCofins
                txAliquotaCofinsItem.Text = oPedidoCompra.Itens(vlAuxIndice).AliquotaCofins

                vlAuxBaseCOfins = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<BASECOFINS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).BaseCofins = vlAuxBaseCOfins
                txBaseCofinsItem.Text = oPedidoCompra.Itens(vlAuxIndice).BaseCofins

                vlAuxCOfins = p_xmlEntrada.<RETORNO>...<DADOS>...<SAIDATRIBUTACAO>...<VALORES>...<VALORCOFINS>.Value.ToString.Replace(".", ",")
                oPedidoCompra.Itens(vlAuxIndice).ValCofins = vlAuxCOfins
                txValorCofinsItem.Text = oPedidoCompra.Itens(vlAuxIndice).ValCofins

                ' The discount is not recalculated either; the box shows the value that was sent
                ' in the request.
                txValDescPecit.Text = oPedidoCompra.Itens(vlAuxIndice).Valdesc

                ' Formatting runs before the grid copy so the grid cells receive the formatted
                ' text rather than the raw numbers.
                sbFormatarValoresCamposItens()

                ' Only unit value, discount, total and ICMS rate reach the grid, in columns 5, 7,
                ' 8 and 10 of the row with the item's index. The grid needs at least as many rows
                ' as Itens.
                grdItens.Rows.Item(vlAuxIndice).Cells(5).Value = txValUnitItem.Text

                grdItens.Rows.Item(vlAuxIndice).Cells(7).Value = txValDescPecit.Text

                grdItens.Rows.Item(vlAuxIndice).Cells(8).Value = txValorTotalItem.Text

                grdItens.Rows.Item(vlAuxIndice).Cells(10).Value = txAliquotaIcmsItem.Text


                '------------------------------ Campos do Pedido

                Dim vlAuxBaseIcms As Double
                Dim vlAuxvalIcms As Double
                Dim vlAuxBaseIcmsSub As Double
                Dim vlAuxValIcmsSub As Double
                Dim vlAuxBaseIpiNota As Double
                Dim vlAuxValIpi As Double
                Dim vlAuxValPisNota As Double
                Dim vlAuxValorCofinsNota As Double
                Dim vlAuxFrete As Double
                Dim vlAuxSeguro As Double
                Dim vlAuxValDesc As Double
                Dim vlAuxAcrescimo As Double
                Dim vlAuxValorTotalNota As Double

                ' The sums are rebuilt from zero on every call rather than adjusted for the
                ' changed item. Items not yet calculated in the current run therefore still
                ' contribute their earlier values.
                vlAuxBaseIcms = 0.0
                vlAuxvalIcms = 0.0
                vlAuxBaseIcmsSub = 0.0
                vlAuxValIcmsSub = 0.0
                vlAuxBaseIpiNota = 0.0
                vlAuxValIpi = 0.0
                vlAuxValPisNota = 0.0
                vlAuxValorCofinsNota = 0.0
                vlAuxFrete = 0.0
                vlAuxSeguro = 0.0
                vlAuxValDesc = 0.0
                vlAuxAcrescimo = 0.0
                vlAuxValorTotalNota = 0.0

                For i As Integer = 0 To oPedidoCompra.Itens.Length - 1

                    vlAuxBaseIcms += oPedidoCompra.Itens(i).Baseicms
                    vlAuxvalIcms += oPedidoCompra.Itens(i).Valicms
                    vlAuxBaseIcmsSub += oPedidoCompra.Itens(i).Baseicmssub
                    vlAuxValIcmsSub += oPedidoCompra.Itens(i).Valsub
                    vlAuxBaseIpiNota += oPedidoCompra.Itens(i).Baseipi
                    vlAuxValIpi += oPedidoCompra.Itens(i).Valipi
                    vlAuxValPisNota += oPedidoCompra.Itens(i).ValPis
                    vlAuxValorCofinsNota += oPedidoCompra.Itens(i).ValCofins
                    vlAuxFrete += oPedidoCompra.Itens(i).Frete
                    vlAuxSeguro += oPedidoCompra.Itens(i).Seguro
                    vlAuxValDesc += oPedidoCompra.Itens(i).Valdesc
                    vlAuxAcrescimo += oPedidoCompra.Itens(i).Acrescimo
                    ' Each item adds its product total plus freight, insurance and surcharge,
                    ' minus the discount. For ValTotal 100, Frete 10, Seguro 5, Acrescimo 2 and
                    ' Valdesc 7 it adds 110, and two such items give 220. Tax values are not part
                    ' of this sum.
                    vlAuxValorTotalNota = vlAuxValorTotalNota + oPedidoCompra.Itens(i).ValTotal + oPedidoCompra.Itens(i).Frete + oPedidoCompra.Itens(i).Seguro + oPedidoCompra.Itens(i).Acrescimo - oPedidoCompra.Itens(i).Valdesc


                Next

                oPedidoCompra.Pedido.Baseicms = vlAuxBaseIcms
                txBaseIcmsTotal.Text = oPedidoCompra.Pedido.Baseicms

                oPedidoCompra.Pedido.Icms = vlAuxvalIcms
                txValICMSTotal.Text = oPedidoCompra.Pedido.Icms

                oPedidoCompra.Pedido.Basesub = vlAuxBaseIcmsSub
                txBaseICMSSTotal.Text = oPedidoCompra.Pedido.Basesub

                oPedidoCompra.Pedido.Valsub = vlAuxValIcmsSub
                txValorICMSSTotal.Text = oPedidoCompra.Pedido.Valsub

                oPedidoCompra.Pedido.Baseipi = vlAuxBaseIpiNota
                txBaseIPITotal.Text = oPedidoCompra.Pedido.Baseipi

                oPedidoCompra.Pedido.Valipi = vlAuxValIpi
                txValorIPITotal.Text = oPedidoCompra.Pedido.Valipi

                ' The PIS and COFINS totals go only to the text boxes; no order header field
                ' receives them here.
                txValorPISTotal.Text = vlAuxValPisNota

                txValorCofinsTotal.Text = vlAuxValorCofinsNota

                oPedidoCompra.Pedido.Valfrete = vlAuxFrete
                txFrete.Text = oPedidoCompra.Pedido.Valfrete

                oPedidoCompra.Pedido.Valseguro = vlAuxSeguro
                txSeguro.Text = oPedidoCompra.Pedido.Valseguro

                oPedidoCompra.Pedido.Valacresc = vlAuxAcrescimo
                txAcrescimo.Text = oPedidoCompra.Pedido.Valacresc

                oPedidoCompra.Pedido.Valdesc = vlAuxValDesc
                txDesconto.Text = oPedidoCompra.Pedido.Valdesc

                oPedidoCompra.Pedido.Valped = vlAuxValorTotalNota
                txValorTotalNota.Text = oPedidoCompra.Pedido.Valped


                ' The total boxes are formatted only after all of them have been assigned.
                sbFormatarValoresCamposNota()


            End If

        Catch ex As Exception
            ' Exceptions pass to sbCalculaXml, which throws them on to its own caller.
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Formats the item boxes filled by sbTransferirValoresCalculados, one sbFormataEntradaValor
    ''' call per box. The quantity box is the only filled item box left out.
    ''' </summary>
    Private Sub sbFormatarValoresCamposItens()
        Try

            'Custo
            sbFormataEntradaValor(Me.txValUnitItem)
            sbFormataEntradaValor(Me.txValorTotalItem)        'Val Produto

            'ICMS
            sbFormataEntradaValor(Me.txAliquotaIcmsItem)
            sbFormataEntradaValor(Me.txBaseICMSItem)
            sbFormataEntradaValor(Me.txValorICMSItem)
            sbFormataEntradaValor(Me.txBaseICMSSItem)
            sbFormataEntradaValor(Me.txValorICMSSItem)

            'IPI
            sbFormataEntradaValor(Me.txAliquotaIPIItem)
            sbFormataEntradaValor(Me.txBaseIPIItem)
            sbFormataEntradaValor(Me.txValorIPIItem)

            'PIS
            sbFormataEntradaValor(Me.txAliquotaPISItem)
            sbFormataEntradaValor(Me.txBasePISItem)
            sbFormataEntradaValor(Me.txValorPISItem)

            'Cofins
            sbFormataEntradaValor(Me.txAliquotaCofinsItem)
            sbFormataEntradaValor(Me.txBaseCofinsItem)
            sbFormataEntradaValor(Me.txValorCofinsItem)

            'Desconto
            sbFormataEntradaValor(Me.txValDescPecit)         'Val Desconto

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Formats the order total boxes the same way; it covers every total box that
    ''' sbTransferirValoresCalculados assigns.
    ''' </summary>
    Private Sub sbFormatarValoresCamposNota()
        Try

            'ICMS
            sbFormataEntradaValor(Me.txBaseIcmsTotal)
            sbFormataEntradaValor(Me.txValICMSTotal)
            sbFormataEntradaValor(Me.txBaseICMSSTotal)
            sbFormataEntradaValor(Me.txValorICMSSTotal)

            'IPI
            sbFormataEntradaValor(Me.txBaseIPITotal)
            sbFormataEntradaValor(Me.txValorIPITotal)

            'PIS
            sbFormataEntradaValor(Me.txValorPISTotal)

            'Cofins
            sbFormataEntradaValor(Me.txValorCofinsTotal)

            'Frete, Seguro, Acrescimo e Desconto
            sbFormataEntradaValor(Me.txFrete)
            sbFormataEntradaValor(Me.txSeguro)
            sbFormataEntradaValor(Me.txAcrescimo)
            sbFormataEntradaValor(Me.txDesconto)

            'Valor Total
            sbFormataEntradaValor(Me.txValorTotalNota)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
