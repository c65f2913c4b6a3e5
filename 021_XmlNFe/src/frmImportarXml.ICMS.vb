' Checks each imported note item's tax situation and ICMS rate against the linked product's
' registration, and offers to open the external material registration screen to correct any
' divergence. After a correction the check runs again on the reloaded product. The other routines
' maintain the ICMS substitution fields: they lock them, or unlock them after a permission check.
' They also copy edited text-box values back into the shared oPedidoCompra items and header. The
' remaining routines rename the processed XML file and apply a chosen CFOP to the order, its items
' and the grid.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Linq

Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports BancoDados.TADOConnection
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_cad_fornecedor.NegFornecedor
Imports sa_cad_fornecedor.clsFornecedor
Imports sa_cad_Empresa.NegEmpresa
Imports sa_cad_Empresa.clsEmpresa
Imports sa_cad_Produto.modCadProduto
Imports Impressao.modRelatorio
Imports sa_cad_TipoMovimento.NegCadTipoMovimento
Imports sa_glo_Browser.clsBrowser

Imports PedidoCompra.clsPecIt
Imports PedidoCompra.NegPedidoCompra
Imports PedidoCompra.clsPedidoCompra


Imports Configuracao

Partial Class frmImportarXml
    Inherits System.Windows.Forms.Form

#Region "Declaracoes"

#End Region

#Region "Formularios"

    ''' <summary>
    ''' Every path ends either in -1 or in an exception. Divergences are collected into strAviso,
    ''' and an empty strAviso means the item matches the product.
    ''' </summary>
    Private Function fnVerificaICMSItem(ByVal p_objItemAssociado As clsItemAssociado,
                                        ByVal p_ItemNota As clsPecIt) As Double

        Dim strAviso As String = ""
        Dim dblIcms As Double = 0
        Try

            'ICMS ST
            If p_ItemNota.Sittrib <> p_objItemAssociado.SitTrib Then
                ' Maps the note's numeric situation code to the letter label the product should
                ' carry. For example, 1 yields "T - Tributado", and an unlisted code such as 7 is
                ' shown as the raw number.
                Select Case p_ItemNota.Sittrib
                    Case 0
                        strAviso = strAviso & "Situação tributária deveria ser: I - Isento" & vbNewLine
                    Case 1
                        strAviso = strAviso & "Situação tributária deveria ser: T - Tributado" & vbNewLine
                    Case 2
                        strAviso = strAviso & "Situação tributária deveria ser: N - Não Tributado" & vbNewLine
                    Case 3
                        strAviso = strAviso & "Situação tributária deveria ser: F - Substituto" & vbNewLine
                    Case 4
                        strAviso = strAviso & "Situação tributária deveria ser: S - ISS" & vbNewLine
                    Case Else
                        strAviso = strAviso & "Situação tributária deveria ser: " & p_ItemNota.Sittrib & vbNewLine
                End Select
            End If

            ' Code 3 (Substituto) compares the substitution rate against the product's CodICMSS,
            ' and every other code compares the normal rate against CodICMS. The note rate is
            ' formatted to two decimals and parsed back, so the comparison runs at that precision,
            ' while the warning shows four decimals.
            If p_ItemNota.Sittrib = 3 Then
                If fnToDbl(fnFormataValor(p_ItemNota.Percicmss, 2)) <> Negocio.fnBuscaICMS(p_objItemAssociado.CodICMSS) Then
                    strAviso = strAviso & "Aliquota de ICMS substituto deveria ser: " & fnFormataValor(p_ItemNota.Percicmss, 4).Trim & "%" & vbNewLine
                End If
            Else
                If fnToDbl(fnFormataValor(p_ItemNota.Percicms, 2)) <> Negocio.fnBuscaICMS(p_objItemAssociado.CodICMS) Then
                    strAviso = strAviso & "Aliquota de ICMS deveria ser: " & fnFormataValor(p_ItemNota.Percicms, 4) & "%" & vbNewLine
                End If
            End If

            If strAviso.Trim <> "" Then

                ' Only a Yes answer leads to editing; No returns -1 with the divergence left in
                ' place.
                If sbMsgSimNao("Existem divergencias fiscais no cadastro do produto: " & p_objItemAssociado.Codigo.Trim & "." & vbNewLine & strAviso & "Deseja alterar o produto?", "Importador de XML", ImagemMsg.Alerta, 0) = MsgBoxResult.Yes Then

                    'Parametros passados pelo XML
                    Dim p_codemp As Int16 = Config.Empresa
                    Dim p_codusr As String = Config.Usuario

                    'Parametros passados pela Validação
                    Dim p_tipmanotr As Int16 = 1

                    'Parametros passados pela aba Preço
                    Dim p_preoperpdr As String = ""
                    Dim p_ipiperpdr As String = ""

                    'Parametros passados pela aba Observação
                    Dim p_ok As Int16 = Nothing
                    Dim p_msgerropgr As String = ""

                    ' The form stays hidden while the late-bound registration screen runs, and is
                    ' shown again both here and in the Catch, so an exception does not leave it
                    ' hidden.
                    Me.Hide()

                    Dim tela As Object = CreateObject("zolemat.material")
                    ' p_ok and p_msgerropgr are read after the call as the status and error text,
                    ' and the product is identified by CodigoMaterial.
                    tela.zprocessa(p_codemp, p_codusr, "", "", "2", p_tipmanotr, p_objItemAssociado.CodigoMaterial, p_preoperpdr, p_ipiperpdr, "", p_ok, p_msgerropgr)

                    Me.Show()

                    ' A status of 99 is turned into an exception carrying the returned message.
                    ' Any other status reloads the product by Codigo and re-verifies it
                    ' recursively, so the user is asked again until nothing diverges or they
                    ' answer No.
                    If p_ok <> 99 Then
                        p_objItemAssociado = Negocio.fnBuscaProduto(p_objItemAssociado.Codigo)

                        dblIcms = fnVerificaICMSItem(p_objItemAssociado, p_ItemNota)

                    Else
                        Throw New Exception("Erro no cadastro de materiais: " & p_msgerropgr.Trim)
                    End If
                Else
                    dblIcms = -1
                End If
            Else
                dblIcms = -1
            End If


            Return dblIcms
        Catch ex As Exception
            Me.Show()
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Renames the file in place with an IMPORTADO_ prefix, so C:\xml\nota.xml becomes
    ''' C:\xml\IMPORTADO_nota.xml. An empty path does nothing, and any error during the rename is
    ''' discarded.
    ''' </summary>
    Private Sub sbRemomeiaArquivo()
        Try
            If strCaminhoArquivo.Trim <> "" Then
                Dim infoArquivo As System.IO.FileInfo

                infoArquivo = New System.IO.FileInfo(strCaminhoArquivo)

                Dim strNomeCompleto As String = infoArquivo.DirectoryName & "\" & "IMPORTADO_" & infoArquivo.Name

                infoArquivo = Nothing

                Rename(strCaminhoArquivo, strNomeCompleto)

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes the item and total substitution fields and the note total read-only again, and clears
    ''' blnAjusteManualICMSS, reversing sbLiberarCamposICMSS.
    ''' </summary>
    Private Sub sbBloquearCamposICMSS()
        Try
            txBaseICMSSItem.ReadOnly = True
            txValorICMSSItem.ReadOnly = True
            txCSTItem.ReadOnly = True


            txBaseICMSSTotal.ReadOnly = True
            txValorICMSSTotal.ReadOnly = True
            txValorTotalNota.ReadOnly = True

            blnAjusteManualICMSS = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbLiberarCamposICMSS()
        Try
            Dim objSeguranca As New sa_seg_Seguranca.negTarefa(Config.Empresa, Config.Usuario)
            Dim dataSetSeguranca As DataSet
            Dim boolImportadorXML As Boolean

            ' The task query result is only tested for Nothing; the actual permission comes from
            ' fnChecaSeguranca.
            dataSetSeguranca = objSeguranca.fnConsulta01(Config.Empresa, "XmlNFe")

            ' Permission is checked only when the task query returns data. Otherwise
            ' boolImportadorXML stays False and nothing is unlocked or opened.
            If dataSetSeguranca IsNot Nothing Then
                boolImportadorXML = sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "NFESIM", "IFOXML")
            End If

            If boolImportadorXML Then

                ' Unlocking needs both the permission and a Yes to the warning. Only then is
                ' blnAjusteManualICMSS set and the simplified importer screen opened.
                If sbMsgSimNao("Alteração de valores pode causar problemas na geração do documento de compra. Deseja realmente desbloquear os campos de valores da Nota e de Itens ?", "Atenção", ImagemMsg.Alerta, 1) = MsgBoxResult.Yes Then

                    txBaseICMSSItem.ReadOnly = False
                    txValorICMSSItem.ReadOnly = False
                    txCSTItem.ReadOnly = False
                    txBaseICMSSTotal.ReadOnly = False
                    txValorICMSSTotal.ReadOnly = False
                    txValorTotalNota.ReadOnly = False
                    blnAjusteManualICMSS = True

                    Dim objImportado As NegXmlNfe = New NegXmlNfe(Config.Empresa, Config.Usuario)
                    objImportado.sbAbreTelaImportadorXmlSimlificado(Config.Empresa, Config.Usuario)

                End If


            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the item text boxes into the order item for the selected grid row. Each field is
    ''' written when numeric; otherwise the box is reset to the item's current value.
    ''' </summary>
    Private Sub sbTransferirValorItem()
        Try
            If grdItens.CurrentRow.Index >= 0 And oPedidoCompra IsNot Nothing Then
                ' Grid column 1 holds the 1-based item number, so "3" selects Itens(2).
                ' Non-numeric text gives Val = 0, which becomes -1, and the row is skipped.
                Dim intItem As Integer = Val(grdItens.Rows(grdItens.CurrentRow.Index).Cells(1).Value) - 1

                If intItem > -1 Then

                    If IsNumeric(txCSTItem.Text.Trim) Then
                        ' The CST is also mirrored into grid column 11, so the grid stays
                        ' consistent with the item.
                        oPedidoCompra.Itens(intItem).Codsittrib = txCSTItem.Text
                        grdItens.Rows(grdItens.CurrentRow.Index).Cells(11).Value = oPedidoCompra.Itens(intItem).Codsittrib
                    Else
                        txCSTItem.Text = oPedidoCompra.Itens(intItem).Codsittrib
                    End If


                    If IsNumeric(txBaseICMSSItem.Text.Trim) Then
                        oPedidoCompra.Itens(intItem).Baseicmssub = CDbl(txBaseICMSSItem.Text)
                    Else
                        txBaseICMSSItem.Text = oPedidoCompra.Itens(intItem).Baseicmssub
                    End If


                    If IsNumeric(txValorICMSSItem.Text.Trim) Then
                        oPedidoCompra.Itens(intItem).Valsub = CDbl(txValorICMSSItem.Text)
                    Else
                        txValorICMSSItem.Text = oPedidoCompra.Itens(intItem).Valsub
                    End If
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same write-or-restore rule as sbTransferirValorItem, applied to the order header totals.
    ''' Unlike the item routine, it does not test oPedidoCompra for Nothing before using it.
    ''' </summary>
    Private Sub sbTransferirValorTotal()
        Try
            If IsNumeric(txValorTotalNota.Text.Trim) Then
                oPedidoCompra.Pedido.Valped = CDbl(txValorTotalNota.Text)
            Else
                txValorTotalNota.Text = oPedidoCompra.Pedido.Valped
            End If


            If IsNumeric(txBaseICMSSTotal.Text.Trim) Then
                oPedidoCompra.Pedido.Basesub = CDbl(txBaseICMSSTotal.Text)
            Else
                txBaseICMSSTotal.Text = oPedidoCompra.Pedido.Basesub
            End If

            If IsNumeric(txValorICMSSTotal.Text.Trim) Then
                oPedidoCompra.Pedido.Valsub = CDbl(txValorICMSSTotal.Text)
            Else
                txValorICMSSTotal.Text = oPedidoCompra.Pedido.Valsub
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbChamaTelaCFOP()
        ' Without a UF the CFOP dialog is not opened.
        If txUf.Text <> "" Then
            Dim frmTela As frmCFOP = New frmCFOP(txUf.Text)
            frmTela.ShowDialog()
            ' A CFOP is applied only when the dialog returns one. It is set on the header, on
            ' every item, and in the grid, so all three agree.
            If frmTela.CFOP <> Nothing Then
                oPedidoCompra.Pedido.Natoper = frmTela.CFOP
                For Each piItem As clsPecIt In oPedidoCompra.Itens
                    piItem.Natoper = frmTela.CFOP
                Next
                sbAlteraCFOPgrid(frmTela.CFOP)
            End If
            frmTela.Dispose()
            frmTela = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Overwrites grid column 9 in every row with the chosen CFOP. Item values are not touched
    ''' here; sbChamaTelaCFOP updates them separately.
    ''' </summary>
    Private Sub sbAlteraCFOPgrid(ByVal numCFOP As Int32)
        If grdItens.Rows.Count > 0 Then
            For Each row As DataGridViewRow In grdItens.Rows
                row.Cells(9).Value = numCFOP
            Next
        End If
    End Sub

#End Region

#Region "Grid"

    Private Sub grpItem_Enter(sender As Object, e As EventArgs) Handles grpItem.Enter


    End Sub

#End Region

End Class
