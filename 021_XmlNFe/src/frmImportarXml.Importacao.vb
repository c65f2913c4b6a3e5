' Imports an NF-e XML into a purchase order and then confirms it. The XML comes from a file dialog
' or from a path returned by the barcode screen. sbImportarXML checks the recipient company and
' the supplier, optionally links existing purchase orders, and asks Negocio to build
' oPedidoCompra. It rejects keys that were already imported, then fills the header fields, the
' item grid and the detail panel. Confirmation works only on that loaded oPedidoCompra. After
' marks and associations pass the checks, it creates the order, follows up on reconciliation and
' NF-e data, and clears the screen. Form state shared across these steps includes oPedidoCompra
' (Nothing means nothing loaded), objListaPedidosConcilia and blnTarefaVACFOP.
Imports System.Xml.Linq
Imports System.Data.SqlClient
Imports sa_cad_Produto
Imports sa_cad_fornecedor
Imports sa_cad_TipoMovimento
Imports sa_glo_Componentes
Imports Configuracao
Imports System.Math
Imports sa_seg_Seguranca
Imports System.Data.OleDb
Imports sa_glo_Browser
Imports sa_glo_FuncoesGlobais

Partial Class frmImportarXml
    Inherits System.Windows.Forms.Form

#Region " CodigoBarras "

    ''' <summary>
    ''' Unlike the file-dialog path, this path requires only a comprador that resolves to a name,
    ''' not a tipo de movimento. The barcode form supplies the NF-e file path, and an empty path
    ''' means nothing is imported.
    ''' </summary>
    Private Sub sbImportarCodigoDebarras()
        Try

            If txComprador.Text.Trim <> "" Then
                If Negocio.fnBuscaNomeComprador(txComprador.Text.Trim).Trim <> "" Then
                    blnXmlOnline = False


                    Dim frm As New frmCodigoBarra(Config.Empresa, Config.Usuario)
                    frm.ShowDialog()

                    Dim strArq As String = frm.CaminhoNFe
                    frm.Dispose()

                    If strArq.Trim <> "" Then
                        Negocio.sbValidaXmlOnline(True)
                        sbImportarXML(strArq)
                        ' The file is deleted only when sbImportarXML returns normally. If the
                        ' import throws, control jumps to Catch and the file stays on disk.
                        My.Computer.FileSystem.DeleteFile(strArq)
                    End If


                Else
                    MostraMsg.sbMsgOk("Comprador não encontrado.", "Importador de NF-e")
                End If
            Else
                MostraMsg.sbMsgOk("Informar o comprador para importação.", "Importador de NF-e")
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao importar o Xml via código de barras.", ex)
        Finally
            ' This method never starts the waiting message, but sbImportarXML does (and
            ' sbConfirmarXml/sbAbrirXml do too), so it is always closed here even on errors.
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

#End Region

#Region " Confirmar "

    ''' <summary>
    ''' Does nothing at all when no XML has been loaded (oPedidoCompra is Nothing). Otherwise the
    ''' type of movement must be typed and found before items are checked.
    ''' </summary>
    Private Sub sbConfirmarXml()
        Try

            If oPedidoCompra Is Nothing = False Then
                If txTipoMovimento.Text.Trim = "" = False Then
                    If objTipoMovimento.Count > 0 Then
                        ' VB's And does not short-circuit, so sbVerificaAbatimento always runs. It
                        ' recomputes the abatement values and may show its own message even when
                        ' fnVerificaItens has already failed.
                        If fnVerificaItens() And sbVerificaAbatimento() Then

                            Dim strRetorno As String
                            Dim ContinuaconciliacaoItens As Boolean
                            Dim vNumped As Integer = 0

                            ' Only the first entry of objTipoMovimento is used as the order's
                            ' movement type.
                            oPedidoCompra.Pedido.Tpmov = objTipoMovimento.Item(0).Codigo
                            ' Builds the entry date as yyyyMMdd with zero padding, so month 3
                            ' becomes "03" and day 5 becomes "05".
                            oPedidoCompra.Pedido.Dtent = Format(dpDataEntrada.Value.Year, "0000") & Format(dpDataEntrada.Value.Month, "00") & Format(dpDataEntrada.Value.Day, "00")
                            ' The note observation is padded or cut to exactly 200 characters, so
                            ' the order observation always starts at character 201. For example, a
                            ' note of "ABC" becomes "ABC" plus 197 spaces.
                            oPedidoCompra.Pedido.Obs = Strings.Left(objTelaObservacao.Observacao_Nota & Space(200), 200) & objTelaObservacao.Observacao_Pedido


                            ' The duplicates screen is shown before the waiting message starts.
                            sbMostraTelaDuplicatas()

                            MostraMsg.sbIniciaMsgAguarde()
                            If objListaPedidosConcilia Is Nothing = False Then
                                ' With linked orders, the reconciliation screen decides whether to
                                ' continue, and the first linked order's number is passed as
                                ' vNumped. Without them vNumped stays 0 and creation continues.
                                ContinuaconciliacaoItens = fnMostraTelaConciliacao(True)
                                vNumped = objListaPedidosConcilia(0).Pedido.Numped

                            Else
                                ContinuaconciliacaoItens = True
                            End If

                            If ContinuaconciliacaoItens Then
                                ' A non-empty return is read as "order number,document number"; an
                                ' empty string means the order was not created.
                                strRetorno = Negocio.fnCriaPedidoDeCompra(oPedidoCompra, vNumped, xmlConciliacao)
                                If Not strRetorno = "" Then


                                    MostraMsg.sbMsgOk("Pedido criado com sucesso." & vbCrLf &
                                  "Numero do pedido: " & strRetorno.Split(","c)(0) & " Numero do documento: " & strRetorno.Split(","c)(1),
                                  "Importador de Xml", ImagemMsg.Sucesso)

                                    sbRemomeiaArquivo()

                                    If objListaPedidosConcilia Is Nothing = False Then

                                        ' Reconciliation and NF-e data each have their own Try. A
                                        ' failure in either is logged and reported, but the
                                        ' already-created order stands and the screen is still
                                        ' cleared.
                                        Try
                                            Negocio.sbAtualizaPedidosConciliacao(objListaPedidosConcilia, objListaPedidosOrigem)
                                        Catch ex As Exception
                                            MostraMsg.sbMsgOk("Erro ao efetivar a conciliação do(s) pedido(s), verificar log.", "Importador de XML de NFe")
                                            NegLog.sbGravaLog(Config.Usuario, ex)
                                        End Try

                                    End If

                                    Try
                                        ' The document number (second part of strRetorno) links
                                        ' the stored NF-e data to the new document.
                                        Negocio.sbInsereDocNE(CInt(strRetorno.Split(","c)(1)), oPedidoCompra)
                                    Catch ex As Exception
                                        MostraMsg.sbMsgOk("Erro ao gravar dados da NF-e, verificar log.", "Importador de XML de NFe")
                                        NegLog.sbGravaLog(Config.Usuario, ex)
                                    End Try


                                    sbLimparTela()

                                Else
                                    MostraMsg.sbMsgErro("Erro ao inserir pedido de compra, repetir operação.",
                                                        "Importador de NF-e.",
                                                        "Erro indefinido.",
                                                        Config.Usuario,
                                                        "sbConfirmarXml", 278, "")
                                End If

                            End If


                        Else
                            MostraMsg.sbMsgOk("Existem itens sem associações, ou com divergencias.", "Importador de NF-e")
                        End If

                    Else
                        MostraMsg.sbMsgOk("Tipo de movimento não encontrado.", "Importador de NF-e")
                    End If

                Else
                    MostraMsg.sbMsgOk("Informar o tipo de movimento para confirmação.", "Importador de NF-e")
                    txTipoMovimento.Focus()

                End If


            End If
        Catch ex As Exception
            ' The Finally below closes the waiting message started before reconciliation, whether
            ' or not creation succeeded.
            Throw New Exception("Erro ao confirmar o Xml", ex)

        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the warranty-shipment abatement from the grid checkboxes and returns False when
    ''' every row is marked. Grid row i is matched to Itens(i), which holds because
    ''' sbCarregaGridItens fills rows in item order. ValorAbatimento is reset first so repeated
    ''' confirmations do not add up. Marked rows of 10 × 3 and 5 × 2 give 40.
    ''' </summary>
    Private Function sbVerificaAbatimento() As Boolean
        Dim blnretorno As Boolean = True
        Dim i As Integer
        Dim TotalItemAbatimento As Integer
        Try

            oPedidoCompra.Pedido.ValorAbatimento = 0
            For i = 0 To grdItens.RowCount - 1

                ' The checkbox value is stored on the item as the text "SIM" or "NAO", and that
                ' text decides the sum below.
                oPedidoCompra.Itens(i).ItemAbatimento = IIf(grdItens("chkRemessaGarantia", i).Value = True, "SIM", "NAO")

                If oPedidoCompra.Itens(i).ItemAbatimento = "SIM" Then

                    oPedidoCompra.Pedido.ValorAbatimento = oPedidoCompra.Pedido.ValorAbatimento + (oPedidoCompra.Itens(i).Valunit * oPedidoCompra.Itens(i).Qtdmat)
                    TotalItemAbatimento = TotalItemAbatimento + 1

                End If

            Next

            ' UsuarioAbatimento is recorded, and the all-items check is made, only when at least
            ' one row is marked.
            If TotalItemAbatimento > 0 Then

                oPedidoCompra.Pedido.UsuarioAbatimento = Config.Usuario

                ' Confirmation is refused when the marked count equals RowCount.
                If TotalItemAbatimento = grdItens.RowCount Then
                    MostraMsg.sbMsgOk("Não é possível marcar todos os itens como ""Remessa Garantia"" .", "Importador de NF-e")
                    blnretorno = False
                End If

            End If


            ' An empty grid counts 0 marks, so it returns True.
            Return blnretorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Unlike the barcode path, opening a file also requires a tipo de movimento. The ICMS ST
    ''' fields are locked before any check runs.
    ''' </summary>
    Private Sub sbAbrirXml()
        Try

            sbBloquearCamposICMSS()

            If txComprador.Text.Trim <> "" Then
                If Negocio.fnBuscaNomeComprador(txComprador.Text.Trim).Trim <> "" Then
                    If txTipoMovimento.Text.Trim <> "" Then


                        Dim abrir As New OpenFileDialog()

                        abrir.Title = "Abrir XML de NF-e"
                        abrir.DefaultExt = "Xml"
                        abrir.Filter = "Arquivos XML (*.XML) | *.XML"

                        If abrir.ShowDialog = Windows.Forms.DialogResult.OK Then
                            MostraMsg.sbIniciaMsgAguarde()
                            sbImportarXML(abrir.FileName)

                        End If
                    Else
                        MostraMsg.sbMsgOk("Informar o tipo de movimento para importação.", "Importador de NF-e")

                    End If
                Else
                    MostraMsg.sbMsgOk("Comprador não encontrado.", "Importador de NF-e")
                End If
            Else
                MostraMsg.sbMsgOk("Informar o comprador para importação.", "Importador de NF-e")
            End If


        Catch ex As Exception
            ' Any failure discards the order being built. Messages starting with "FORNECEDOR" in
            ' any letter case are shown to the user instead of being rethrown.
            oPedidoCompra = Nothing
            If ex.Message.ToUpper.StartsWith("FORNECEDOR", StringComparison.Ordinal) Then
                MostraMsg.sbMsgErro(ex.Message, "Importador de NF-e", Config.Usuario)
            Else
                Throw New Exception("Erro ao abrir o Xml.", ex)
            End If
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    ''' <summary>
    ''' The screen is disabled during the import and re-enabled on both the normal and the error
    ''' path. The result is left in oPedidoCompra, or Nothing when the NF-e is rejected.
    ''' </summary>
    Private Sub sbImportarXML(ByVal p_Caminho As String)

        Try
            Dim strChave As String
            Dim oXml As XDocument
            Dim strPedidoComplemento As String

            sbHabilitarTela(False)

            ' That character is removed from the raw file text before parsing, so Parse sees the
            ' cleaned text.
            oXml = XDocument.Parse(My.Computer.FileSystem.ReadAllText(p_Caminho).Replace("�", ""))

            ' The path is kept in form state so later steps can reach the same file.
            strCaminhoArquivo = p_Caminho


            If Negocio.fnVerificaEmpresa(oXml) Then

                Dim p_CodFor As Long

                '0 - consulta se não encontrou o fornecedor retorna 0
                p_CodFor = Negocio.fnVerificaFornecedor(oXml)

                ' 0 and -1 both mean the supplier was not found. If the user agrees,
                ' fnAdicionarFornecedor tries to add it from the XML, and the result is checked
                ' again below.
                If p_CodFor = 0 Or p_CodFor = -1 Then
                    If MostraMsg.sbMsgSimNao("Fornecedor não encontrado, deseja incluí-lo com os dados da NF-e?", "Importador de NF-e") = MsgBoxResult.Yes Then
                        If Config.IN_EmpresaGera.Count > 0 Then
                            p_CodFor = fnAdicionarFornecedor(oXml)
                        Else
                            p_CodFor = fnAdicionarFornecedor(oXml)
                        End If

                    End If
                End If

                ' Without a supplier code, no order association is offered and any earlier
                ' reconciliation list is dropped.
                If p_CodFor = 0 Or p_CodFor = -1 Then
                    objListaPedidosConcilia = Nothing
                Else
                    If MostraMsg.sbMsgSimNao("Deseja associar algum pedido de compra a este XML?", "Importador de NF-e") = MsgBoxResult.Yes Then
                        sbMostraTelaBuscaPedidos(p_CodFor)
                    Else
                        objListaPedidosConcilia = Nothing
                    End If
                End If

                'MontarComplemento

                strPedidoComplemento = ""
                Dim i As Integer
                ' Joins the cbPedidos entries with commas: entries 101 and 102 give ",101,102",
                ' and the leading comma is then cut to "101,102". An empty combo leaves "".
                For i = 0 To cbPedidos.Items.Count - 1
                    strPedidoComplemento = strPedidoComplemento & "," & cbPedidos.Items(i)
                Next

                If Not strPedidoComplemento = "" Then

                    'retirar primeiro caracter
                    strPedidoComplemento = strPedidoComplemento.Substring(1)

                End If

                MostraMsg.sbIniciaMsgAguarde()
                Dim objNegTarefa As New sa_seg_Seguranca.negTarefa(Config.Empresa, Config.Usuario)

                ' The VACFOP task flag is on when fnConsulta01 returns at least one entry for
                ' these codes. Later it limits CFOP editing and requires CFOPs for the movement
                ' type.
                blnTarefaVACFOP = objNegTarefa.fnConsulta01(1, "PJOLEPEV", "VACFOP").FirstOrDefault() Is Nothing = False

                ' CodigoTipoMovimento stays 0 unless the task is active. In that case the text box
                ' is converted implicitly, which throws if the text is not numeric.
                Dim CodigoTipoMovimento As Integer
                If blnTarefaVACFOP Then
                    CodigoTipoMovimento = txTipoMovimento.Text
                End If

                oPedidoCompra = Negocio.fnCriaPedido(oXml, txComprador.Text.Trim, txDepartamento.Text.Trim, chkUsoConsumo.Checked, objListaPedidosConcilia, chkVerificaDescontos.Checked, strPedidoComplemento, CodigoTipoMovimento)

                ' A non-empty result means this access key was imported before, and the result
                ' holds that order's number.
                strChave = Negocio.fnConsultaPedido(oPedidoCompra.XmlNfe.Chvnfe)

                If strChave.Trim = "" Then


                    ' With the task active, loading requires the first item's association to offer
                    ' at least one CFOP for the movement type. Otherwise the order is discarded.
                    If blnTarefaVACFOP = False Or (blnTarefaVACFOP And oPedidoCompra.Associacoes(0).CFOPsPossiveis.Count > 0) Then

                        sbCarregaXml()

                        txTipoMovimento.Focus()
                    Else
                        MostraMsg.sbMsgOk("O tipo de movimento " & txTipoMovimento.Text.Trim & " não possui CFOPs associados.", "Importador de NF-e")
                        oPedidoCompra = Nothing
                    End If
                Else
                    MostraMsg.sbMsgOk("Esta NF-e já foi importada, com o numero de pedido: " & strChave, "Importador de NF-e")
                    oPedidoCompra = Nothing

                End If

            Else
                MostraMsg.sbMsgOk("O CNPJ do destinatário da NF-e não corresponde ao da empresa atual.", "Importador de NF-e")

                oPedidoCompra = Nothing
            End If
            sbHabilitarTela(True)
        Catch ex As Exception
            sbHabilitarTela(True)
            Throw ex
        End Try

    End Sub

    Private Sub sbCarregaTela()
        Try
            ' The title bar shows the file version of the running assembly, plus the current user
            ' and company.
            Titulo1.Versao = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString
            Titulo1.Usuario = Config.Usuario
            Titulo1.Empresa = Config.Empresa

            txComprador.Focus()

            ' Clears any reconciliation data left over in auxPedidosConciliacao.
            auxPedidosConciliacao = Nothing

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the built order onto the header fields and then loads the grid and the detail panel.
    ''' It does nothing when oPedidoCompra is Nothing.
    ''' </summary>
    Private Sub sbCarregaXml()
        Try
            If oPedidoCompra Is Nothing = False Then

                txCodEmit.Text = oPedidoCompra.Pedido.Codfor
                TxNomeEmit.Text = oPedidoCompra.Pedido.Nomefor.Trim
                txCnpjEmit.Text = oPedidoCompra.CNPJ.Trim
                txIEemit.Text = oPedidoCompra.InscEstad.Trim
                txUf.Text = oPedidoCompra.UF.Trim.ToUpper


                txNumeroNf.Text = oPedidoCompra.XmlNfe.Numnf
                txSerieNf.Text = oPedidoCompra.XmlNfe.Serienf
                TxChaveNfe.Text = oPedidoCompra.XmlNfe.Chvnfe
                ' Dtemiss is stored as yyyyMMdd and shown as ddMMyyyy by reordering substrings:
                ' "12345678" becomes "78563412". This requires at least 8 characters after Trim.
                txDataNf.Text = oPedidoCompra.Pedido.Dtemiss.Trim.Substring(6, 2) _
                                    & oPedidoCompra.Pedido.Dtemiss.Trim.Substring(4, 2) _
                                    & oPedidoCompra.Pedido.Dtemiss.Trim.Substring(0, 4)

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

                Dim i As Integer
                Dim dblValorTotalItens As Double = 0
                Dim dblBasePisTotal As Double = 0
                Dim dblValPisTotal As Double = 0
                Dim dblBaseCofinsTotal As Double = 0
                Dim dblValCofinsTotal As Double = 0

                ' The items total is the sum of Valunit × Qtdmat, without discounts. Items of 2 ×
                ' 10 and 1 × 5 give 25. PIS and COFINS totals are plain sums of the item values.
                For i = 0 To oPedidoCompra.Itens.Length - 1
                    dblValorTotalItens = dblValorTotalItens + (oPedidoCompra.Itens(i).Valunit * oPedidoCompra.Itens(i).Qtdmat)

                    dblBasePisTotal = dblBasePisTotal + oPedidoCompra.Itens(i).BasePis
                    dblValPisTotal = dblValPisTotal + oPedidoCompra.Itens(i).ValPis

                    dblBaseCofinsTotal = dblBaseCofinsTotal + oPedidoCompra.Itens(i).BaseCofins
                    dblValCofinsTotal = dblValCofinsTotal + oPedidoCompra.Itens(i).ValCofins
                Next

                txValorTotalItens.Text = dblValorTotalItens
                txValorPISTotal.Text = dblValPisTotal
                txValorCofinsTotal.Text = dblValCofinsTotal


                ' The observation screen starts with an empty note observation and the order's
                ' Obs. sbConfirmarXml reads both back to build the final Obs.
                objTelaObservacao = New frmObservacao("", oPedidoCompra.Pedido.Obs)

                sbCarregaGridItens()
                ' The grid must be loaded first, because sbSelecionaItem reads row 0 of the grid
                ' to find the item.
                sbSelecionaItem(0)


            End If

        Catch ex As Exception
            Throw ex
        End Try


    End Sub


    ''' <summary>
    ''' Rebuilds the item grid with one row per item in item order. Rows.Add(count) creates the
    ''' empty rows, which are then filled by index.
    ''' </summary>
    Private Sub sbCarregaGridItens()

        Try
            Dim i As Integer

            grdItens.Rows.Clear()

            grdItens.Rows.Add(oPedidoCompra.Itens.Length)


            For i = 0 To oPedidoCompra.Itens.Length - 1

                ' An association index of 0 or more shows the OK icon. -1 shows a warning icon and
                ' leaves the linked product code blank.
                If oPedidoCompra.Associacoes(i).ItemSelecionado >= 0 Then
                    grdItens.Rows(i).Cells(0).Value = My.Resources.Ok_P
                    grdItens.Rows(i).Cells(10).Value = 1

                Else
                    grdItens.Rows(i).Cells(0).Value = My.Resources.warning
                    grdItens.Rows(i).Cells(10).Value = 0
                End If

                ' Column 1 holds the 1-based item position, which sbSelecionaItem uses to find the
                ' item again.
                grdItens.Rows(i).Cells(1).Value = i + 1

                grdItens.Rows(i).Cells(2).Value = oPedidoCompra.Itens(i).Codmat

                If oPedidoCompra.Associacoes(i).ItemSelecionado <> -1 Then
                    grdItens.Rows(i).Cells(3).Value = oPedidoCompra.Associacoes(i).ItensPossiveis(oPedidoCompra.Associacoes(i).ItemSelecionado).Codigo
                Else
                    grdItens.Rows(i).Cells(3).Value = ""
                End If

                grdItens.Rows(i).Cells(4).Value = oPedidoCompra.Itens(i).Dscmat
                grdItens.Rows(i).Cells(5).Value = oPedidoCompra.Itens(i).Valunit
                grdItens.Rows(i).Cells(6).Value = oPedidoCompra.Itens(i).Qtdmat
                grdItens.Rows(i).Cells(5).Value = oPedidoCompra.Itens(i).Valunit
                grdItens.Rows(i).Cells(7).Value = oPedidoCompra.Itens(i).Valdesc

                'Calcula valor total

                grdItens.Rows(i).Cells(8).Value = oPedidoCompra.Itens(i).ValTotal


                ' The CFOP shown is the entry at the association's selected CFOP index.
                grdItens.Rows(i).Cells(9).Value = oPedidoCompra.Associacoes(i).CFOPsPossiveis(oPedidoCompra.Associacoes(i).CFOPSelecionado)
                grdItens.Rows(i).Cells(10).Value = oPedidoCompra.Itens(i).Percicms

                grdItens.Rows(i).Cells(11).Value = oPedidoCompra.Itens(i).Codsittrib

                ' Warranty marks are cleared on every load, so a reload drops earlier marks.
                grdItens.Rows(i).Cells("chkRemessaGarantia").Value = False

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shows the item of a grid row in the detail panel and rebuilds its combos. p_Indice is a grid
    ''' row; the item comes from that row's column 1 value minus 1, so a row showing 3 loads
    ''' Itens(2). Val gives 0 for a blank cell, so i is -1 and nothing changes.
    ''' </summary>
    Private Sub sbSelecionaItem(ByVal p_Indice As Integer)

        Try

            If p_Indice >= 0 And oPedidoCompra Is Nothing = False Then
                Dim i As Integer

                Dim dblIndice As Double = Val(grdItens.Rows.Item(p_Indice).Cells(1).Value)

                i = dblIndice - 1

                If i > -1 Then
                    txDescricaoItem.Text = oPedidoCompra.Itens(i).Codmat & " - " & oPedidoCompra.Itens(i).Dscmat
                    txCSTItem.Text = oPedidoCompra.Itens(i).Codsittrib
                    txValUnitItem.Text = oPedidoCompra.Itens(i).Valunit
                    txQuantidadeItem.Text = oPedidoCompra.Itens(i).Qtdmat

                    'Calcula valor total
                    txValorTotalItem.Text = oPedidoCompra.Itens(i).ValTotal

                    txAliquotaIcmsItem.Text = oPedidoCompra.Itens(i).Percicms
                    txBaseICMSItem.Text = oPedidoCompra.Itens(i).Baseicms
                    txValorICMSItem.Text = oPedidoCompra.Itens(i).Valicms
                    txBaseICMSSItem.Text = oPedidoCompra.Itens(i).Baseicmssub
                    txValorICMSSItem.Text = oPedidoCompra.Itens(i).Valsub

                    txAliquotaIPIItem.Text = oPedidoCompra.Itens(i).Percipi
                    txBaseIPIItem.Text = oPedidoCompra.Itens(i).Baseipi
                    txValorIPIItem.Text = oPedidoCompra.Itens(i).Valipi

                    txAliquotaPISItem.Text = oPedidoCompra.Itens(i).AliquotaPis
                    txBasePISItem.Text = oPedidoCompra.Itens(i).BasePis
                    txValorPISItem.Text = oPedidoCompra.Itens(i).ValPis

                    txAliquotaCofinsItem.Text = oPedidoCompra.Itens(i).AliquotaCofins
                    txBaseCofinsItem.Text = oPedidoCompra.Itens(i).BaseCofins
                    txValorCofinsItem.Text = oPedidoCompra.Itens(i).ValCofins

                    txValDescPecit.Text = oPedidoCompra.Itens(i).Valdesc

                    Dim j As Integer
                    cbCFOPItem.Items.Clear()


                    For j = 0 To oPedidoCompra.Associacoes(i).CFOPsPossiveis.Length - 1
                        cbCFOPItem.Items.Add(oPedidoCompra.Associacoes(i).CFOPsPossiveis(j).Trim)
                    Next

                    ' The combos are filled in array order, so the association's stored selection
                    ' index points to the matching entry.
                    cbCFOPItem.SelectedIndex = oPedidoCompra.Associacoes(i).CFOPSelecionado

                    ' With the VACFOP task active, no CFOP can be added from this panel.
                    If blnTarefaVACFOP Then
                        btnAdicionaCFOP.Enabled = False
                    End If

                    cbProdAssocItem.Items.Clear()
                    If oPedidoCompra.Associacoes(i).ItensPossiveis Is Nothing = False Then
                        For j = 0 To oPedidoCompra.Associacoes(i).ItensPossiveis.Length - 1
                            ' Empty entries in ItensPossiveis are skipped and get no line in the
                            ' combo.
                            If oPedidoCompra.Associacoes(i).ItensPossiveis(j) Is Nothing = False Then
                                cbProdAssocItem.Items.Add(oPedidoCompra.Associacoes(i).ItensPossiveis(j).Codigo & " - " &
                                                            oPedidoCompra.Associacoes(i).ItensPossiveis(j).Descricao & " - " &
                                                            oPedidoCompra.Associacoes(i).ItensPossiveis(j).Unidade & "  " &
                                                            oPedidoCompra.Associacoes(i).ItensPossiveis(j).QuantidadeDaEmbalagem)
                            End If


                        Next
                    End If
                    ' An ItemSelecionado of -1 leaves the combo with no product selected.
                    cbProdAssocItem.SelectedIndex = oPedidoCompra.Associacoes(i).ItemSelecionado

                    cbCSTPISItem.Items.Clear()
                    For j = 0 To oPedidoCompra.Associacoes(i).CSTsPISPossiveis.Length - 1
                        cbCSTPISItem.Items.Add(oPedidoCompra.Associacoes(i).CSTsPISPossiveis(j).Trim)
                    Next
                    cbCSTPISItem.SelectedIndex = oPedidoCompra.Associacoes(i).CSTPISSelecionado


                    cbCSTCofinsItem.Items.Clear()
                    For j = 0 To oPedidoCompra.Associacoes(i).CSTsCofinsPossiveis.Length - 1
                        cbCSTCofinsItem.Items.Add(oPedidoCompra.Associacoes(i).CSTsCofinsPossiveis(j).Trim)
                    Next
                    cbCSTCofinsItem.SelectedIndex = oPedidoCompra.Associacoes(i).CSTCofinsSelecionado

                    ' ItemSelecionado is set only after every field and combo is filled, so a
                    ' failure partway leaves the previous index in place.
                    ItemSelecionado = i

                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o item.", ex)
        End Try


    End Sub


End Class
