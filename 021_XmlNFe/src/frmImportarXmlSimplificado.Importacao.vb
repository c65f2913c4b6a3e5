' Imports an NF-e XML file into a purchase order kept in the form field oPedidoCompra, then shows
' its header, totals and items for review. sbAbrirXml checks the buyer and movement type and asks
' for a file. sbImportarXML then checks the recipient company and resolves or creates the
' supplier. It can also link purchase orders, builds the order through Negocio.fnCriaPedido and
' refuses access keys that were already imported. sbCarregaXml fills the screen, and
' sbCarregaGridItens lays one grid row per item before sbSelecionaItem reads row 0 back, so that
' order of calls matters. sbVerificaAbatimento later reads the grid's "Remessa Garantia"
' checkboxes back into the same items.
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_fornecedor
Imports sa_glo_Browser
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_seg_Seguranca
Imports objConfig = Configuracao.Config

Partial Friend Class frmImportarXmlSimplificado
    Inherits Form

    ''' <summary>
    ''' Recomputes the order's abatement total from the grid checkboxes and returns False when every
    ''' row is checked. Row i is matched to Itens(i), which holds because sbCarregaGridItens adds
    ''' rows in item order.
    ''' </summary>
    Private Function sbVerificaAbatimento() As Boolean

        Try

            Dim blnVerifica As Boolean = True
            Dim intItem As Integer
            Dim intQtdItensAbatimento As Integer

            ' Reset first so that repeated calls rebuild the total instead of adding to the
            ' previous one.
            oPedidoCompra.Pedido.ValorAbatimento = 0

            For intItem = 0 To grdItens.RowCount - 1
                ' Each item gets the text flag "SIM" or "NAO", and the rest of the loop tests that
                ' text rather than the checkbox.
                oPedidoCompra.Itens(intItem).ItemAbatimento = IIf(grdItens("chkRemessaGarantia", intItem).Value = True, "SIM", "NAO")

                If oPedidoCompra.Itens(intItem).ItemAbatimento = "SIM" Then
                    ' Adds unit price times quantity for each flagged item. For example, flagging
                    ' 10.00 x 3 and 5.00 x 2 gives 30 + 10 = 40.
                    oPedidoCompra.Pedido.ValorAbatimento = oPedidoCompra.Pedido.ValorAbatimento +
                                                           (oPedidoCompra.Itens(intItem).Valunit *
                                                            oPedidoCompra.Itens(intItem).Qtdmat)

                    intQtdItensAbatimento += 1
                End If

            Next

            ' The user is recorded, and the all-items check runs, only when at least one item
            ' is flagged.
            If intQtdItensAbatimento > 0 Then
                oPedidoCompra.Pedido.UsuarioAbatimento = objConfig.Usuario

                ' When every row is checked, the message is shown and False is returned. The item
                ' flags, total and user are already written by then and stay on the order.
                If intQtdItensAbatimento = grdItens.RowCount Then
                    MostraMsg.sbMsgOk("Não é possível marcar todos os itens como ""Remessa Garantia"" .", "Importador de NF-e", ImagemMsg.Alerta)
                    blnVerifica = False
                End If

            End If

            Return blnVerifica

        Catch ERR As Exception
            Throw ERR
        End Try
    End Function

    ''' <summary>
    ''' The guards run in a fixed order: buyer code filled, buyer found by name, movement type
    ''' filled. The file dialog opens only when all three pass.
    ''' </summary>
    Private Sub sbAbrirXml()

        Try
            ' Runs before any check, so it takes effect even when the import is then refused.
            sbBloquearCamposICMSS()

            If txComprador.Text.Trim <> "" Then
                If Negocio.fnBuscaNomeComprador(txComprador.Text.Trim).Trim <> "" Then
                    If txTipoMovimento.Text.Trim <> "" Then
                        Dim objOpenDialog As New OpenFileDialog

                        objOpenDialog.Title = "Abrir XML de NF-e"
                        objOpenDialog.DefaultExt = "Xml"
                        objOpenDialog.Filter = "Arquivos XML (*.XML) | *.XML"

                        If objOpenDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The Finally block closes the wait message on every path, including a
                            ' cancelled dialog and a failed check.
                            MostraMsg.sbIniciaMsgAguarde()
                            sbImportarXML(objOpenDialog.FileName)
                        End If
                    Else
                        MostraMsg.sbMsgOk("Informar o tipo de movimento para importação.", "Importador de NF-e", ImagemMsg.Alerta)

                    End If
                Else
                    MostraMsg.sbMsgOk("Comprador não encontrado.", "Importador de NF-e", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Informar o comprador para importação.", "Importador de NF-e", ImagemMsg.Alerta)
            End If

        Catch ERR As Exception
            ' Any failure discards the partly built order so that later steps do not see it.
            oPedidoCompra = Nothing

            ' An error whose message starts with "FORNECEDOR", in any letter case, is shown to the
            ' user; every other error is wrapped and thrown again.
            If ERR.Message.ToUpper.StartsWith("FORNECEDOR", StringComparison.Ordinal) Then
                MostraMsg.sbMsgErro(ERR.Message, "Importador de NF-e", objConfig.Usuario)
            Else
                Throw New Exception("Erro ao abrir o Xml.", ERR)
            End If
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    ''' <summary>
    ''' Parses the file, checks that the NF-e belongs to the current company and resolves the
    ''' supplier. It builds the order and rejects duplicates, and leaves oPedidoCompra Nothing
    ''' whenever the import is refused.
    ''' </summary>
    Private Sub sbImportarXML(p_Caminho As String)
        Try
            ' The screen stays disabled while importing and is enabled again both on success and
            ' in the Catch block.
            sbHabilitarTela(False)

            Dim strCaminho As String
            Dim xNFe As XDocument
            Dim scNumeroPedido As String
            Dim lngCodigoFornecedor As Long
            Dim indice As Integer
            Dim strNumPedidos As String

            strCaminho = p_Caminho

            ' Removes the Unicode replacement character from the text before parsing.
            ' XDocument.Parse throws on malformed XML, so nothing below runs for a bad file.
            xNFe = XDocument.Parse(My.Computer.FileSystem.ReadAllText(p_Caminho).Replace("�", ""))
            ' The path is stored only after the file has parsed.
            strCaminhoArquivo = strCaminho

            If Negocio.fnVerificaEmpresa(xNFe) Then
                lngCodigoFornecedor = Negocio.fnVerificaFornecedor(xNFe)

                ' Both 0 and -1 from the supplier lookup mean "not found", and in that case the
                ' user is offered to create the supplier from the NF-e data.
                If lngCodigoFornecedor = 0 Or lngCodigoFornecedor = -1 Then

                    If MostraMsg.sbMsgSimNao("Fornecedor não encontrado, deseja incluí-lo com os dados da NF-e?",
                                             "Importador de NF-e", ImagemMsg.Pergunta) = MsgBoxResult.Yes Then

                        Dim strEmpresaGera = objConfig.IN_EmpresaGera
                        lngCodigoFornecedor = fnAdicionarFornecedor(xNFe)

                    End If
                End If

                ' Checked again after the possible creation. If the user declined, the code is
                ' still 0 or -1, no purchase order is linked and the association list is cleared.
                If lngCodigoFornecedor <> 0 And lngCodigoFornecedor <> -1 Then
                    If MostraMsg.sbMsgSimNao("Deseja associar algum pedido de compra a este XML?", "Importador de NF-e", ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                        sbMostraTelaBuscaPedidos(lngCodigoFornecedor)
                    Else
                        objListaPedidosConcilia = Nothing
                    End If

                Else
                    objListaPedidosConcilia = Nothing
                End If

                strNumPedidos = ""
                ' Joins the combo's order numbers with a leading comma, which is then cut off.
                ' Items 101 and 205 give ",101,205" and then "101,205"; an empty combo leaves "".
                ' The combo is read whether or not the user chose to link orders.
                For indice = 0 To cbPedidos.Items.Count - 1

                    strNumPedidos = strNumPedidos + "," & cbPedidos.Items.Item(indice)

                Next

                If strNumPedidos <> "" Then
                    strNumPedidos = strNumPedidos.Substring(1)

                End If

                MostraMsg.sbIniciaMsgAguarde()

                Dim objTarefa As negTarefa = New negTarefa(objConfig.Empresa, objConfig.Usuario)

                ' The task flag is true when the consultation returns at least one record.
                blnTarefaVACFOP = objTarefa.fnConsulta01(1, "PJOLEPEV", "VACFOP").FirstOrDefault IsNot Nothing

                Dim intCodigoTipoMovimento As Integer

                ' When the flag is off, the movement type code stays 0 and is passed to
                ' fnCriaPedido as 0.
                If blnTarefaVACFOP Then
                    intCodigoTipoMovimento = CInt(txTipoMovimento.Text)
                End If

                ' CInt throws on non-numeric buyer or department text. Only the buyer has been
                ' checked as non-empty before this point.
                oPedidoCompra = Negocio.fnCriaPedido(xNFe, CInt(txComprador.Text.Trim), CInt(txDepartamento.Text.Trim), chkUsoConsumo.Checked, objListaPedidosConcilia, chkVerificaDescontos.Checked, strNumPedidos, intCodigoTipoMovimento)

                ' The duplicate check uses the access key of the order just built, so an already
                ' imported NF-e is detected only after fnCriaPedido has run.
                scNumeroPedido = Negocio.fnConsultaPedido(oPedidoCompra.XmlNfe.Chvnfe)

                If scNumeroPedido.Trim = "" Then

                    ' With the task flag on, only the first item's association is checked for
                    ' possible CFOPs.
                    If (Not blnTarefaVACFOP) Or (blnTarefaVACFOP And oPedidoCompra.Associacoes(0).CFOPsPossiveis.Count > 0) Then

                        sbCarregaXml()
                        txTipoMovimento.Focus()

                    Else
                        MostraMsg.sbMsgOk("O tipo de movimento " + txTipoMovimento.Text.Trim + " não possui CFOPs associados.", "Importador de NF-e", ImagemMsg.Alerta)
                        oPedidoCompra = Nothing
                    End If

                Else
                    MostraMsg.sbMsgOk("Esta NF-e já foi importada, com o numero de pedido: " + scNumeroPedido, "Importador de NF-e", ImagemMsg.Alerta)
                    oPedidoCompra = Nothing
                End If

            Else
                MostraMsg.sbMsgOk("O CNPJ do destinatário da NF-e não corresponde ao da empresa atual.", "Importador de NF-e", ImagemMsg.Alerta)
                oPedidoCompra = Nothing
            End If

            ' Set on every path that reaches here, including rejected imports where oPedidoCompra
            ' is Nothing.
            xmlImportado = xNFe

            sbHabilitarTela(True)

            sbLiberarAlteracaoValoresNota()
        Catch ERR As Exception
            sbHabilitarTela(True)

            Throw ERR
        End Try
    End Sub

    ''' <summary>
    ''' Fills the title bar with the running assembly's file version, user and company, and clears
    ''' the pending order conciliation.
    ''' </summary>
    Private Sub sbCarregaTela()
        Try
            Titulo1.Versao = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
            Titulo1.Usuario = objConfig.Usuario
            Titulo1.Empresa = objConfig.Empresa

            txComprador.Focus()

            auxPedidosConciliacao = Nothing

        Catch ERR As Exception
            Throw New Exception("Erro ao carregar tela.", ERR)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the built order into the header fields, totals and item grid, and does nothing when
    ''' no order exists.
    ''' </summary>
    Private Sub sbCarregaXml()
        Try
            If oPedidoCompra IsNot Nothing Then
                txCodEmit.Text = oPedidoCompra.Pedido.Codfor
                TxNomeEmit.Text = oPedidoCompra.Pedido.Nomefor.Trim
                txCnpjEmit.Text = oPedidoCompra.CNPJ.Trim
                txIEemit.Text = oPedidoCompra.InscEstad.Trim
                txUf.Text = oPedidoCompra.UF.Trim.ToUpper

                txNumeroNf.Text = oPedidoCompra.XmlNfe.Numnf
                txSerieNf.Text = oPedidoCompra.XmlNfe.Serienf
                TxChaveNfe.Text = oPedidoCompra.XmlNfe.Chvnfe
                ' Reads Dtemiss as YYYYMMDD and rearranges it to DDMMYYYY by taking characters
                ' 6–7, 4–5 and 0–3. A shorter value makes Substring throw.
                txDataNf.Text = oPedidoCompra.Pedido.Dtemiss.Trim.Substring(6, 2) +
                                oPedidoCompra.Pedido.Dtemiss.Trim.Substring(4, 2) +
                                oPedidoCompra.Pedido.Dtemiss.Trim.Substring(0, 4)

                txFrete.Text = oPedidoCompra.Pedido.Valfrete
                txSeguro.Text = oPedidoCompra.Pedido.Valseguro
                txAcrescimo.Text = oPedidoCompra.Pedido.Valacresc
                txDesconto.Text = oPedidoCompra.Pedido.Valdesc
                txValorTotalNota.Text = oPedidoCompra.Pedido.Valped
                txBaseIcmsTotal.Text = oPedidoCompra.Pedido.Baseicms
                txValICMSTotal.Text = oPedidoCompra.Pedido.Icms
                txBaseICMSSTotal.Text = oPedidoCompra.Pedido.Basesub
                txValorICMSSTotal.Text = oPedidoCompra.Pedido.Valsub
                txBaseIPITotal.Text = oPedidoCompra.Pedido.Baseipi
                txValorIPITotal.Text = oPedidoCompra.Pedido.Valipi

                Dim intItem As Integer
                Dim dcTotalProdutosPis As Double = 0
                Dim dcTotalValorPis As Double = 0
                Dim dcTotalProdutosCofins As Double = 0
                Dim dcTotalValorCofins As Double = 0

                ' PIS and COFINS totals are not on the order header, so they are summed from the
                ' items.
                For intItem = 0 To oPedidoCompra.Itens.Length - 1
                    dcTotalProdutosPis = dcTotalProdutosPis + oPedidoCompra.Itens(intItem).BasePis
                    dcTotalValorPis = dcTotalValorPis + oPedidoCompra.Itens(intItem).ValPis
                    dcTotalProdutosCofins = dcTotalProdutosCofins + oPedidoCompra.Itens(intItem).BaseCofins
                    dcTotalValorCofins = dcTotalValorCofins + oPedidoCompra.Itens(intItem).ValCofins

                Next

                txQuantidadeTotalItens.Text = oPedidoCompra.Itens.Count
                txValorPISTotal.Text = dcTotalValorPis
                txValorCofinsTotal.Text = dcTotalValorCofins

                ' Keeps the summed totals as numbers, apart from the text boxes that show them.
                auxTxValorPISTotal = dcTotalValorPis
                auxTxValorCofinsTotal = dcTotalValorCofins

                objTelaObservacao = New frmObservacao("", oPedidoCompra.Pedido.Obs)

                ' The grid must be filled before sbSelecionaItem(0), because that method reads the
                ' item number from grid row 0.
                sbCarregaGridItens()
                sbSelecionaItem(0)

                sbFormatarValoresCamposItens()

                sbFormatarValoresCamposNota()

                sbRecarregarValoresItensParaGrid()
            End If

        Catch ERR As Exception
            Throw ERR
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one row per item at the same index. Column 0 holds a status icon, 1
    ''' the 1-based item number, 3 the chosen product code and 9 the chosen CFOP.
    ''' </summary>
    Private Sub sbCarregaGridItens()
        Try
            Dim intIndice As Integer

            grdItens.Rows.Clear()

            grdItens.Rows.Add(oPedidoCompra.Itens.Length)

            For intIndice = 0 To oPedidoCompra.Itens.Length - 1

                ' A non-negative ItemSelecionado means a product is associated (OK icon); -1 means
                ' none (warning icon).
                If oPedidoCompra.Associacoes(intIndice).ItemSelecionado >= 0 Then
                    grdItens.Rows(intIndice).Cells(0).Value = My.Resources.Ok_P
                    grdItens.Rows(intIndice).Cells(10).Value = 1
                Else
                    grdItens.Rows(intIndice).Cells(0).Value = My.Resources.warning
                    grdItens.Rows(intIndice).Cells(10).Value = 0
                End If

                ' The 1-based number is what sbSelecionaItem turns back into an item index by
                ' subtracting 1.
                grdItens.Rows(intIndice).Cells(1).Value = intIndice + 1
                grdItens.Rows(intIndice).Cells(2).Value = oPedidoCompra.Itens(intIndice).Codmat

                If oPedidoCompra.Associacoes(intIndice).ItemSelecionado <> -1 Then
                    grdItens.Rows(intIndice).Cells(3).Value = oPedidoCompra.Associacoes(intIndice).ItensPossiveis(oPedidoCompra.Associacoes(intIndice).ItemSelecionado).Codigo
                Else
                    grdItens.Rows(intIndice).Cells(3).Value = ""
                End If

                grdItens.Rows(intIndice).Cells(4).Value = oPedidoCompra.Itens(intIndice).Dscmat
                grdItens.Rows(intIndice).Cells(5).Value = oPedidoCompra.Itens(intIndice).Valunit

                grdItens.Rows(intIndice).Cells(6).Value = oPedidoCompra.Itens(intIndice).Qtdmat
                grdItens.Rows(intIndice).Cells(5).Value = oPedidoCompra.Itens(intIndice).Valunit

                grdItens.Rows(intIndice).Cells(7).Value = oPedidoCompra.Itens(intIndice).Valdesc
                grdItens.Rows(intIndice).Cells(8).Value = oPedidoCompra.Itens(intIndice).ValTotal
                ' CFOPSelecionado is an index into CFOPsPossiveis for the same item.
                grdItens.Rows(intIndice).Cells(9).Value = oPedidoCompra.Associacoes(intIndice).CFOPsPossiveis(oPedidoCompra.Associacoes(intIndice).CFOPSelecionado)
                ' This assignment replaces the 1 or 0 written to cell 10 above, so the cell ends
                ' up holding the ICMS rate.
                grdItens.Rows(intIndice).Cells(10).Value = oPedidoCompra.Itens(intIndice).Percicms
                grdItens.Rows(intIndice).Cells(11).Value = oPedidoCompra.Itens(intIndice).Codsittrib

                ' Every load starts with the warranty box unchecked, so earlier abatement marks
                ' are not carried into a new import.
                grdItens.Rows(intIndice).Cells("chkRemessaGarantia").Value = False
            Next

        Catch ERR As Exception
            Throw ERR
        End Try
    End Sub

    ''' <summary>
    ''' Shows the details of the item in grid row p_Indice. The item index comes from cell 1, so row
    ''' 0 holding 1 maps to item 0, and an empty cell gives Val 0, index -1, and nothing is loaded.
    ''' </summary>
    Private Sub sbSelecionaItem(p_Indice As Integer)
        Try
            If p_Indice >= 0 And oPedidoCompra IsNot Nothing Then

                Dim intIndice As Integer
                Dim intItem As Integer

                intItem = Val(grdItens.Rows(p_Indice).Cells(1).Value) - 1

                If intItem > -1 Then

                    txDescricaoItem.Text = oPedidoCompra.Itens(intItem).Codmat + " - " + oPedidoCompra.Itens(intItem).Dscmat
                    txCSTItem.Text = oPedidoCompra.Itens(intItem).Codsittrib
                    txValUnitItem.Text = oPedidoCompra.Itens(intItem).Valunit
                    txQuantidadeItem.Text = oPedidoCompra.Itens(intItem).Qtdmat
                    txValorTotalItem.Text = oPedidoCompra.Itens(intItem).ValTotal
                    txAliquotaIcmsItem.Text = oPedidoCompra.Itens(intItem).Percicms
                    txBaseICMSItem.Text = oPedidoCompra.Itens(intItem).Baseicms
                    txValorICMSItem.Text = oPedidoCompra.Itens(intItem).Valicms

                    txBaseICMSSItem.Text = oPedidoCompra.Itens(intItem).Baseicmssub
                    txValorICMSSItem.Text = oPedidoCompra.Itens(intItem).Valsub

                    txAliquotaIPIItem.Text = oPedidoCompra.Itens(intItem).Percipi
                    txBaseIPIItem.Text = oPedidoCompra.Itens(intItem).Baseipi
                    txValorIPIItem.Text = oPedidoCompra.Itens(intItem).Valipi

                    txAliquotaPISItem.Text = oPedidoCompra.Itens(intItem).AliquotaPis
                    txBasePISItem.Text = oPedidoCompra.Itens(intItem).BasePis
                    txValorPISItem.Text = oPedidoCompra.Itens(intItem).ValPis

                    txAliquotaCofinsItem.Text = oPedidoCompra.Itens(intItem).AliquotaCofins
                    txBaseCofinsItem.Text = oPedidoCompra.Itens(intItem).BaseCofins
                    txValorCofinsItem.Text = oPedidoCompra.Itens(intItem).ValCofins

                    txValDescPecit.Text = oPedidoCompra.Itens(intItem).Valdesc

                    cbCFOPItem.Items.Clear()

                    For intIndice = 0 To oPedidoCompra.Associacoes(intItem).CFOPsPossiveis.Length - 1
                        cbCFOPItem.Items.Add(oPedidoCompra.Associacoes(intItem).CFOPsPossiveis(intIndice).Trim)
                    Next

                    ' An index of -1 leaves the combo with no selection.
                    cbCFOPItem.SelectedIndex = oPedidoCompra.Associacoes(intItem).CFOPSelecionado

                    ' While the task flag is on, the add-CFOP button is turned off; this method
                    ' never turns it back on.
                    If blnTarefaVACFOP Then
                        btnAdicionaCFOP.Enabled = False
                    End If

                    cbProdAssocItem.Items.Clear()
                    If oPedidoCompra.Associacoes(intItem).ItensPossiveis IsNot Nothing Then
                        For intIndice = 0 To oPedidoCompra.Associacoes(intItem).ItensPossiveis.Length - 1
                            ' Nothing entries are skipped. After a skipped entry, combo positions
                            ' no longer line up with ItensPossiveis indexes, yet SelectedIndex
                            ' below uses ItemSelecionado directly.
                            If oPedidoCompra.Associacoes(intItem).ItensPossiveis(intIndice) IsNot Nothing Then

                                cbProdAssocItem.Items.Add(oPedidoCompra.Associacoes(intItem).ItensPossiveis(intIndice).Codigo +
                                                    " - " + oPedidoCompra.Associacoes(intItem).ItensPossiveis(intIndice).Descricao + " - " + oPedidoCompra.Associacoes(intItem).ItensPossiveis(intIndice).Unidade + "  " & oPedidoCompra.Associacoes(intItem).ItensPossiveis(intIndice).QuantidadeDaEmbalagem)
                            End If
                        Next
                    End If

                    cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(intItem).ItemSelecionado

                    cbCSTPISItem.Items.Clear()

                    For intIndice = 0 To oPedidoCompra.Associacoes(intItem).CSTsPISPossiveis.Length - 1
                        cbCSTPISItem.Items.Add(oPedidoCompra.Associacoes(intItem).CSTsPISPossiveis(intIndice).Trim)
                    Next

                    cbCSTPISItem.SelectedIndex = oPedidoCompra.Associacoes(intItem).CSTPISSelecionado

                    cbCSTCofinsItem.Items.Clear()

                    For intIndice = 0 To oPedidoCompra.Associacoes(intItem).CSTsCofinsPossiveis.Length - 1
                        cbCSTCofinsItem.Items.Add(oPedidoCompra.Associacoes(intItem).CSTsCofinsPossiveis(intIndice).Trim)
                    Next

                    cbCSTCofinsItem.SelectedIndex = oPedidoCompra.Associacoes(intItem).CSTCofinsSelecionado

                    ' Records which item the detail fields now show, for the form's other
                    ' handlers.
                    ItemSelecionado = intItem

                    sbLiberarAlteracaoValoresItens()
                End If
            End If

            ' Runs even when no item was loaded.
            sbFormatarValoresCamposItens()

        Catch ERR As Exception
            Throw New Exception("Erro ao selecionar o item.", ERR)
        End Try
    End Sub

    ''' <summary>
    ''' Calls a late-bound COM object whose ZProcessa fills the code, name and department through
    ''' its by-reference arguments. Any non-zero return code is treated as failure.
    ''' </summary>
    Private Sub sbBuscaComprador()
        Try
            Dim intCodigoVendedor As Integer = 0
            Dim strNomeVendedor As String = ""
            Dim intCodigoDepartamento As Integer = 0
            Dim sinRetorno As Short = 0
            Dim strMensagem As String = ""
            Dim strWhere As String = ""
            Dim shEmpresa As Short = objConfig.Empresa
            Dim strUsuario As String = objConfig.Usuario

            Dim objVendedor As Object = CreateObject("zoleven.vendedor")
            objVendedor.ZProcessa(shEmpresa, strUsuario, strWhere, 2, intCodigoVendedor, strNomeVendedor, intCodigoDepartamento, sinRetorno, strMensagem)

            If sinRetorno Then
                Throw New Exception("Erro ao buscar comprador: " + strMensagem)
            Else
                ' A code of 0 means no buyer was chosen, so the field is left empty instead of
                ' showing 0.
                txComprador.Text = IIf(intCodigoVendedor = 0, "", intCodigoVendedor)
                txNomeComprador.Text = strNomeVendedor
                txDepartamento.Text = intCodigoDepartamento
            End If

        Catch ERR As Exception
            Throw New Exception("Erro ao pesquisar o comprador.", ERR)
        End Try
    End Sub

    ''' <summary>
    ''' An empty name from the lookup means the buyer does not exist. The code is cleared and the
    ''' name box shows the message.
    ''' </summary>
    Private Sub sbVerificaComprador()
        Try
            If txComprador.Text.Trim <> "" Then
                Dim strNome As String
                strNome = ""

                strNome = Negocio.fnBuscaNomeComprador(txComprador.Text.Trim)

                If strNome.Trim = "" Then
                    txNomeComprador.Text = "Comprador não existe."
                    txComprador.Text = ""
                Else
                    txNomeComprador.Text = strNome.Trim
                    txDepartamento.Text = Negocio.fnBuscaDepartamento(txComprador.Text.Trim)
                End If
            End If
        Catch ERR As Exception
            Throw New Exception("Erro ao verificar o comprador.", ERR)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects an unknown or outgoing (Flges = 2) movement type by clearing the field. For valid
    ''' ones, a tooltip says whether stock cost will be generated.
    ''' </summary>
    Private Sub sbVerificaTipoMovimento()
        Try

            If txTipoMovimento.Text.Trim <> "" Then

                objTipoMovimento = objNegTipoMovimento.fnConsulta01(Configuracao.Config.Empresa, txTipoMovimento.Text.Trim)

                If objTipoMovimento.Count = 0 Then
                    MostraMsg.sbMsgOk("Tipo de movimento não encontrado", "importador de NF-e", ImagemMsg.Alerta)
                    txTipoMovimento.Text = ""
                    txTipoMovimento.Focus()
                ElseIf objTipoMovimento(0).Flges = 2 Then
                    MostraMsg.sbMsgOk("Tipo de movimento deve ser de entrada", "importador de NF-e", ImagemMsg.Alerta)
                    txTipoMovimento.Text = ""
                    txTipoMovimento.Focus()
                ElseIf objTipoMovimento(0).Flgcunit = "0" And objTipoMovimento(0).Flgcpad = "0" And objTipoMovimento(0).Flgcmed = "0" Or objTipoMovimento(0).Ctaest.Trim <> "1" Then
                    ToolTip1.Show("Tipo de movimento não gera custo.", txTipoMovimento, 3000)
                Else

                    ' Cost is only really generated when the automatic sale-price setting is
                    ' "SIM"; otherwise a longer warning stays up for 10 seconds.
                    If objConfig.IN_PrecoVendaAutomatico.Trim.ToUpper = "SIM" Then
                        ToolTip1.Show("Tipo de movimento GERA custo.", txTipoMovimento, 3000)
                    Else
                        ToolTip1.Show("Tipo de movimento GERA custo." + Chr(13) + Chr(10) + "Porém a configuração de preço de venda automático não está marcada." + Chr(13) + Chr(10) + "Não será gerado custo.", txTipoMovimento, 10000)
                    End If

                End If
            End If

        Catch ERR As Exception
            ' The field is cleared before rethrowing, so a failed lookup never leaves an unchecked
            ' movement type in place.
            txTipoMovimento.Text = ""
            Throw New Exception("Erro ao verificar o tipo de movimento", ERR)
        End Try
    End Sub

End Class
