' Calculates the tax values of the item being edited, sums the item list into the document totals
' and grand total, and opens the observations and installment dialogs of the import screen. Each
' method changes objItem or objDocumento and then calls ResetBindings on its binding source so the
' bound controls show the new values. Item taxes come first, the document totals are built from
' the items, and the installment screen reads the resulting grand total. Clearing the screen
' replaces the item and document objects and repoints their binding sources at them; errors are
' rethrown wrapped with a message.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_cad_Grupo
Imports sa_cad_Empresa
Imports sa_cad_fornecedor
Imports sa_cad_TipoMovimento
Imports sa_cad_CFOP
Imports sa_cad_Produto
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports System.Windows.Forms
Imports sa_log_Credito
Imports calnoTec
Imports System.Linq
Imports Configuracao

Partial Public Class frmImportacao
    Inherits System.Windows.Forms.Form

#Region " Atributos "

#End Region

#Region " Métodos Private "

    ''' <summary>
    ''' Computes only the tax chosen by p_impostos, as rate divided by 100 times base, and writes it
    ''' back to objItem; for example ICMS at 18 on a base of 200 gives 36, while the other taxes
    ''' keep their values.
    ''' </summary>
    Private Sub sbCalcularImpostosItem(ByVal p_impostos As enm_Impostos)

        Try

            If p_impostos = enm_Impostos.COFINS Then objItem.Valcofins = (objItem.Aliquotacofins / 100) * objItem.Basecofins
            If p_impostos = enm_Impostos.ICMS Then objItem.Valicms = (objItem.Percicms / 100) * objItem.Baseicms
            If p_impostos = enm_Impostos.ICMSS Then objItem.Valicmss = (objItem.Percicmss / 100) * objItem.Baseicmss
            If p_impostos = enm_Impostos.IPI Then objItem.Valipi = (objItem.Percipi / 100) * objItem.Baseipi
            If p_impostos = enm_Impostos.PIS Then objItem.Valpis = (objItem.Aliquotapis / 100) * objItem.Basepis

            ' Refreshes the item controls so the new tax value appears in them.
            objBindingItem.ResetBindings(False)

        Catch ex As Exception

            Throw New Exception("Erro ao calcular impostos do item.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the document totals from the item list and then recomputes the grand total from
    ''' them.
    ''' </summary>
    Private Sub sbAtualizarCamposDocumento()

        Try
            ' The seven summed totals are zeroed first because the loop adds onto them, so without
            ' this each call would add the items again; freight, insurance and discount are not
            ' touched and keep the document's own values.
            objDocumento.Valicms = 0
            objDocumento.Valicmssub = 0
            objDocumento.Valipi = 0
            objDocumento.Valtotprod = 0
            objDocumento.Valdespacess = 0
            objDocumento.Baseicms = 0
            objDocumento.Baseicmssub = 0

            For i As Integer = 0 To objItens.Count - 1
                ' Each field goes through fnToDbl before adding; with two items carrying 100 and
                ' 50 of ICMS, Valicms ends at 150, and an empty list leaves every total at zero.
                objDocumento.Valicms = fnToDbl(objDocumento.Valicms) + fnToDbl(objItens(i).ValorICMS)
                objDocumento.Valicmssub = fnToDbl(objDocumento.Valicmssub) + fnToDbl(objItens(i).ValorICMSSubstituto)
                objDocumento.Valipi = fnToDbl(objDocumento.Valipi) + fnToDbl(objItens(i).ValorIPI)
                objDocumento.Valtotprod = fnToDbl(objDocumento.Valtotprod) + fnToDbl(objItens(i).ValorTotal)
                objDocumento.Valdespacess = fnToDbl(objDocumento.Valdespacess) + fnToDbl(objItens(i).OutrasDespesas)
                objDocumento.Baseicms = fnToDbl(objDocumento.Baseicms) + fnToDbl(objItens(i).BaseICMS)
                objDocumento.Baseicmssub = fnToDbl(objDocumento.Baseicmssub) + fnToDbl(objItens(i).BaseICMSSubstituto)

            Next

            ' The count comes from the document's own Itens collection, not from the objItens list
            ' summed above.
            objDocumento.Totitens = objDocumento.Itens.Count

            ' Products, freight, other expenses, insurance, IPI and substituted ICMS are added, then
            ' the discount is taken off. For example, 1000 + 50 + 20 + 10 + 0 + 0 - 30 = 1050.
            objDocumento.Valtotnota = fnToDbl(objDocumento.Valtotprod) +
                fnToDbl(objDocumento.Valipi) +
                fnToDbl(objDocumento.Valicmssub) +
                fnToDbl(objDocumento.Valfrete) +
                fnToDbl(objDocumento.Valdespacess) +
                fnToDbl(objDocumento.Valseguro) -
                fnToDbl(objDocumento.Valdesc)

            objBindingDocumento.ResetBindings(False)


        Catch ex As Exception

            Throw New Exception("Erro ao atualizar documento.", ex)

        End Try

    End Sub


    ''' <summary>
    ''' Opens the observations dialog modally with the current text and copies its result back once
    ''' it closes; Obs must not be Nothing, since Trim is called on it.
    ''' </summary>
    Private Sub sbChamaTelaObservacao()

        Try
            Dim frmObs As New frmObservacoes(objDocumento.Obs.Trim())

            frmObs.ShowDialog()

            ' If the dialog was closed without OK, this is the trimmed text it was opened with.
            objDocumento.Obs = frmObs.Observacoes

            objBindingDocumento.ResetBindings(False)

        Catch ex As Exception

            Throw New Exception("Erro ao chamar tela de observação.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the credit screen for the installments with whatever Valtotnota holds at that moment
    ''' and the emission date.
    ''' </summary>
    Private Sub sbAbreTelaDuplicatas()

        Try

            ' With no installments yet the screen starts from only the total and date; otherwise
            ' the existing list is passed in so it can be edited.
            If objDocumento.Duplicatas1 Is Nothing Then

                objCredito = negCredito.fnAbreTela(Config.Empresa, Config.Usuario, objDocumento.Valtotnota, fnFormatarData(objDocumento.Dtemdoc))

            Else

                objCredito = negCredito.fnAbreTela(Config.Empresa, Config.Usuario, objDocumento.Duplicatas1, objDocumento.Valtotnota, fnFormatarData(objDocumento.Dtemdoc))

            End If

            ' Kept both in objCredito and on the document, so the next call reopens with this
            ' list.
            objDocumento.Duplicatas1 = objCredito


        Catch ex As Exception

            Throw New Exception("Erro ao abrir tela de duplicatas.", ex)

        End Try

    End Sub

    Private Sub sbLimparTela()

        Try

            ' Nothing changes unless the user answers Yes.
            If MostraMsg.sbMsgSimNao("Essa opção irá apagar todos os dados da tela." & vbTab & " Deseja prosseguir?", negDocumento.NomeDaAplicacao, ImagemMsg.Pergunta, 0) = MsgBoxResult.Yes Then

                Titulo1.Texto = ""

                GroupBox1.Enabled = True
                GroupBox5.Enabled = True
                grdItens.Enabled = True

                txtTipoMov.Enabled = True
                txtFornecedor.Enabled = True
                txtCFOP.Enabled = True
                dtEmissao.Enabled = True
                dtEntSaida.Enabled = True

                btnDuplicatas.Enabled = True
                btnFaturar.Enabled = True
                btnAlterar.Enabled = True
                btnIncluir.Enabled = True
                btnExcluir.Enabled = True
                btnObservacao.Enabled = True

                ' New item and document objects are created and each binding source is repointed,
                ' since it would otherwise keep showing the old instance.
                objItem = New basItemDocumentoTela

                objBindingItem.DataSource = objItem
                objBindingItem.ResetBindings(False)

                ' The item list is cleared in place rather than replaced, so objBindingItens needs
                ' no new DataSource.
                objItens.Clear()
                objBindingItens.ResetBindings(False)

                objDocumento = New basDocumentoTela

                ' A fresh document starts with today as both emission and entry date.
                objDocumento.Dtemdoc = Date.Today

                objDocumento.Dtesdoc = Date.Today

                objBindingDocumento.DataSource = objDocumento
                objBindingDocumento.ResetBindings(False)


                objCredito = New List(Of basCredito)

                txtTipoMov.Text = ""
                txtFornecedor.Text = ""
                txtFornecedorDescricao.Text = ""
                txtTipoMovDescricao.Text = ""
                txtCFOP.Text = ""
                txtCFOPDescricao.Text = ""
                txtCompradorDescricao.Text = ""
                txtDepartamento.Text = ""
                txtDepartamentoDescricao.Text = ""


            End If

        Catch ex As Exception

            Throw New Exception("Erro ao limpar tela", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Sets headers by column position, so the grid needs at least 26 columns in this order; fewer
    ''' columns make an index fail, and reordering the bound fields mislabels them.
    ''' </summary>
    Private Sub sbRenomearColunasGrid()

        Try

            grdItens.Columns(0).HeaderCell.Value = "Item"
            grdItens.Columns(1).HeaderCell.Value = "Descrição"
            grdItens.Columns(2).HeaderCell.Value = "Valor Unitário"
            grdItens.Columns(3).HeaderCell.Value = "Valor Total"
            grdItens.Columns(4).HeaderCell.Value = "Quantidade Unitária"
            grdItens.Columns(5).HeaderCell.Value = "Quantidade"
            grdItens.Columns(6).HeaderCell.Value = "Estoque"
            grdItens.Columns(7).HeaderCell.Value = "NCM"
            grdItens.Columns(8).HeaderCell.Value = "Base IPI"
            grdItens.Columns(9).HeaderCell.Value = "Percentual IPI"
            grdItens.Columns(10).HeaderCell.Value = "Valor IPI"
            grdItens.Columns(11).HeaderCell.Value = "Base ICMS"
            grdItens.Columns(12).HeaderCell.Value = "Percentual ICMS"
            grdItens.Columns(13).HeaderCell.Value = "Valor ICMS"
            grdItens.Columns(14).HeaderCell.Value = "Base ICMS Substituto"
            grdItens.Columns(15).HeaderCell.Value = "Percentual ICMS Substituto"
            grdItens.Columns(16).HeaderCell.Value = "Valor ICMS Substituto"
            grdItens.Columns(17).HeaderCell.Value = "Valor Frete"
            grdItens.Columns(18).HeaderCell.Value = "Valor Seguro"
            grdItens.Columns(19).HeaderCell.Value = "Valor Acréscimo"
            grdItens.Columns(20).HeaderCell.Value = "Unidade Produto"
            grdItens.Columns(21).HeaderCell.Value = "Situação Tributária"
            grdItens.Columns(22).HeaderCell.Value = "Sequencia"
            grdItens.Columns(23).HeaderCell.Value = "Outras Despesas"
            grdItens.Columns(24).HeaderCell.Value = "Código de Situação Tributária"
            grdItens.Columns(25).HeaderCell.Value = "Natureza da Operação"


        Catch ex As Exception

            Throw New Exception("Erro ao renomear colunas da grid.", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Picks the tax sbCalcularImpostosItem computes; values run from 0 for IPI to 4 for COFINS in
    ''' declaration order.
    ''' </summary>
    Private Enum enm_Impostos As Integer

        IPI
        ICMS
        ICMSS
        PIS
        COFINS


    End Enum

#End Region

End Class
