' Shows a read-only view of an imported NFe XML alongside the purchase order linked to it. The
' constructor loads the order through NegXmlNfe from the XML's key and order number. The Load
' event then fills the header, tax totals and item grid from that order. Entering a grid cell
' copies one item's tax details into the lower boxes. The buttons save the held XML to disk or
' open the reconciliation form for it. Helper methods wrap or rethrow their errors, and the event
' handlers show them to the configured user.
Imports sa_glo_Componentes

Public Class frmVisualizar
    ''' <summary>
    ''' Business object built with the company and user passed in; in this form it is used only
    ''' once, to load the purchase order.
    ''' </summary>
    Private Negocio As NegXmlNfe
    ''' <summary>
    ''' Can be Nothing when no order was found; sbCarregaXml and sbSelecionaItem then do nothing,
    ''' leaving the screen blank.
    ''' </summary>
    Private oPedidoCompra As clsPedidoCompra
    ''' <summary>
    ''' XML object used by the save and reconciliation actions; its Conciliacao value decides
    ''' whether the reconciliation button is enabled.
    ''' </summary>
    Private objXmlNfe As clsXmlNfe
    ''' <summary>
    ''' Holds the zero-based array index into oPedidoCompra.Itens, not the grid row index;
    ''' sbLimparTela puts it back to -1.
    ''' </summary>
    Private ItemSelecionado As Int32 'Item que está selecionado no grid (-1 -> Não há item selecionado)

    'Construtores
#Region " New "
    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any later step touches the
    ''' form. Any failure is rethrown, so the caller gets no form at all.
    ''' </summary>
    Public Sub New(ByVal p_Empresa As Int32, ByVal p_usuario As String, p_objXmlNfe As clsXmlNfe)
        Try
            InitializeComponent()
            Negocio = New NegXmlNfe(p_Empresa, p_usuario)
            ItemSelecionado = -1
            ' Reads the key and order number from the caller's object before it is cloned, so the
            ' order matches the XML that was passed in.
            oPedidoCompra = Negocio.fnCarregaPedido(p_objXmlNfe.Chvnfe, p_objXmlNfe.Numped)
            objXmlNfe = p_objXmlNfe.Clone
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    'Eventos
#Region " Eventos "

    ''' <summary>
    ''' Errors here are shown with a load message instead of being propagated, so the form can still
    ''' open even when filling fails.
    ''' </summary>
    Private Sub frmImportarXml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(New Exception("Erro no carregamento da tela", ex), Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmImportarXml_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape pressed with Shift, Control or Alt is
            ' ignored.
            If e.KeyCode = Keys.Escape And Not (e.Shift Or e.Control Or e.Alt) Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdItens_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellEnter
        Try
            ' CellEnter also fires while the grid is first filled; sbSelecionaItem ignores
            ' negative row indexes and a missing order.
            sbSelecionaItem(e.RowIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub btSair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSalvarXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalvarXml.Click
        Try
            sbSalvarXml()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnConciliacao_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConciliacao.Click
        Try
            sbConciliacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


#End Region

    'Métodos e funções
#Region " Métodos e funções "
    'Carrega a tela, preenchendo os dados do xml
    Private Sub sbCarregaTela()
        Try
            ' The title shows the file version of the running assembly, read from its file on
            ' disk.
            Titulo1.Versao = System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
            Titulo1.Usuario = Configuracao.Config.Usuario
            Titulo1.Empresa = Configuracao.Config.Empresa
            ' Reconciliation is only offered when the XML object carries reconciliation data.
            If Not objXmlNfe.Conciliacao Is Nothing Then
                btnConciliacao.Enabled = True
            Else
                btnConciliacao.Enabled = False
            End If
            'Carregando dados da aped
            sbCarregaXml()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela", ex)
        End Try
    End Sub

    'Carrega os dados do xml na tela
    Private Sub sbCarregaXml()
        Try
            If Not oPedidoCompra Is Nothing Then
                'Preenchendo cabeçalho
                txTipoMovimento.Text = oPedidoCompra.Pedido.Tpmov
                txNumPed.Text = oPedidoCompra.Pedido.Numped
                txNumeroNf.Text = oPedidoCompra.Pedido.Numnf
                txNumDoc.Text = oPedidoCompra.XmlNfe.Seq
                txCodEmit.Text = oPedidoCompra.Pedido.Codfor
                TxNomeEmit.Text = oPedidoCompra.Pedido.Nomefor.Trim()
                txCnpjEmit.Text = oPedidoCompra.CNPJ.Trim()
                txIEemit.Text = oPedidoCompra.InscEstad.Trim()
                txUf.Text = oPedidoCompra.UF.Trim.ToUpper()
                ' This second assignment overwrites the order's Numnf set above, so the box ends
                ' up showing the number from the XML.
                txNumeroNf.Text = oPedidoCompra.XmlNfe.Numnf
                txSerieNf.Text = oPedidoCompra.XmlNfe.Serienf
                TxChaveNfe.Text = oPedidoCompra.XmlNfe.Chvnfe
                ' Dataped is read as year, month and day digits (AAAAMMDD) and rearranged to day,
                ' month, year without separators, e.g. "12345678" becomes "78563412". A trimmed
                ' value shorter than 8 characters makes Substring throw, and the error reaches the
                ' Load handler.
                txDataNf.Text = oPedidoCompra.Pedido.Dataped.Trim.Substring(6, 2) + oPedidoCompra.Pedido.Dataped.Trim.Substring(4, 2) + oPedidoCompra.Pedido.Dataped.Trim.Substring(0, 4)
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

                'Totalização
                Dim ValTotalPis As Double = 0
                Dim ValTotalCofins As Double = 0
                Dim ValtotalItens As Double = 0
                Dim I As Int32 'Variável auxiliar para laço
                For I = 0 To oPedidoCompra.Itens.Length - 1 Step 1
                    ValtotalItens += oPedidoCompra.Itens(I).Valunit * oPedidoCompra.Itens(I).Qtdmat
                    ValTotalPis += oPedidoCompra.Itens(I).ValPis
                    ValTotalCofins += oPedidoCompra.Itens(I).ValCofins
                Next
                ' The Double values are converted to text implicitly, so the decimal separator
                ' follows the current culture.
                txValorTotalItens.Text = ValtotalItens
                txValorPISTotal.Text = ValTotalPis
                txValorCofinsTotal.Text = ValTotalCofins
                'Carregando itens
                sbCarregaGridItens()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Carrega o Grid de itens
    Private Sub sbCarregaGridItens()
        Try
            grdItens.Rows.Clear()
            ' Creates one empty row per item at once; the loop below then fills each row by the
            ' same index.
            grdItens.Rows.Add(oPedidoCompra.Itens.Length)
            Dim I As Int32 'Variável auxiliar para laço
            For I = 0 To oPedidoCompra.Itens.Length - 1 Step 1
                ' Column 0 stores the 1-based item position, which sbSelecionaItem turns back into
                ' the array index, so selection follows the item rather than the row position.
                grdItens.Rows(I).Cells(0).Value = I + 1
                grdItens.Rows(I).Cells(1).Value = oPedidoCompra.Itens(I).Codmat 'Código
                grdItens.Rows(I).Cells(2).Value = oPedidoCompra.Itens(I).Dscmat 'Descrição
                grdItens.Rows(I).Cells(3).Value = oPedidoCompra.Itens(I).Valunit 'Val. Unitário
                grdItens.Rows(I).Cells(4).Value = oPedidoCompra.Itens(I).Qtdmat 'Quantidade
                grdItens.Rows(I).Cells(5).Value = oPedidoCompra.Itens(I).Valunit * oPedidoCompra.Itens(I).Qtdmat 'Total do Item
                grdItens.Rows(I).Cells(6).Value = oPedidoCompra.Itens(I).Natoper 'CFOP
                grdItens.Rows(I).Cells(7).Value = oPedidoCompra.Itens(I).Percicms 'Alíquota
                grdItens.Rows(I).Cells(8).Value = oPedidoCompra.Itens(I).Codsittrib
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Seleciona um item do grid para que seja exibido
    Private Sub sbSelecionaItem(ByVal p_Indice As Int32)
        Try
            If p_Indice >= 0 And Not oPedidoCompra Is Nothing Then
                ' Val reads the number in column 0; a cell that Val reads as 0 gives -1 and is
                ' skipped by the check below.
                Dim I As Int32 = Val(grdItens.Rows(p_Indice).Cells(0).Value) - 1 'Indexador auxiliar
                If I > -1 Then
                    txDescricaoItem.Text = oPedidoCompra.Itens(I).Codmat + " - " + oPedidoCompra.Itens(I).Dscmat
                    txCSTItem.Text = oPedidoCompra.Itens(I).Codsittrib
                    txValUnitItem.Text = oPedidoCompra.Itens(I).Valunit
                    txQuantidadeItem.Text = oPedidoCompra.Itens(I).Qtdmat
                    ' The item total is recomputed as quantity times unit price, the same formula
                    ' as grid column 5 and the items total.
                    txValorTotalItem.Text = oPedidoCompra.Itens(I).Qtdmat * oPedidoCompra.Itens(I).Valunit
                    txAliquotaIcmsItem.Text = oPedidoCompra.Itens(I).Percicms 'Aliquota
                    txBaseICMSItem.Text = oPedidoCompra.Itens(I).Baseicms
                    txValorICMSItem.Text = oPedidoCompra.Itens(I).Valicms
                    txBaseICMSSItem.Text = oPedidoCompra.Itens(I).Baseicmssub
                    txValorICMSSItem.Text = oPedidoCompra.Itens(I).Valsub
                    txAliquotaIPIItem.Text = oPedidoCompra.Itens(I).Percipi
                    txBaseIPIItem.Text = oPedidoCompra.Itens(I).Baseipi
                    txValorIPIItem.Text = oPedidoCompra.Itens(I).Valipi
                    txAliquotaPISItem.Text = oPedidoCompra.Itens(I).AliquotaPis
                    txBasePISItem.Text = oPedidoCompra.Itens(I).BasePis
                    txValorPISItem.Text = oPedidoCompra.Itens(I).ValPis
                    txAliquotaCofinsItem.Text = oPedidoCompra.Itens(I).AliquotaCofins
                    txBaseCofinsItem.Text = oPedidoCompra.Itens(I).BaseCofins
                    txValorCofinsItem.Text = oPedidoCompra.Itens(I).ValCofins
                    txCFOPItem.Text = oPedidoCompra.Itens(I).Natoper
                    txCSTPisItem.Text = oPedidoCompra.Itens(I).CSTPis
                    txCSTCofinsItem.Text = oPedidoCompra.Itens(I).CSTCofins
                    txtAliquotaICMSSub.Text = oPedidoCompra.Itens(I).AliquotaICMSSub
                    ' Recorded only after every box has been filled, so a failure part-way leaves
                    ' the previous selection index in place.
                    ItemSelecionado = I
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o item.", ex)
        End Try
    End Sub

    'Limpa a tela
    Public Sub sbLimparTela()
        Try
            txCodEmit.Text = ""
            TxNomeEmit.Text = ""
            txCnpjEmit.Text = ""
            txIEemit.Text = ""
            txUf.Text = ""
            txNumeroNf.Text = ""
            txSerieNf.Text = ""
            TxChaveNfe.Text = ""
            txDataNf.Text = ""

            txFrete.Text = ""
            txSeguro.Text = ""
            txAcrescimo.Text = ""
            txDesconto.Text = ""
            txValorTotalNota.Text = ""
            txBaseIcmsTotal.Text = ""
            txValICMSTotal.Text = ""
            txBaseICMSSTotal.Text = ""
            txValorICMSSTotal.Text = ""
            txBaseIPITotal.Text = ""
            txValorIPITotal.Text = ""
            txValorTotalItens.Text = ""
            txValorPISTotal.Text = ""
            txValorCofinsTotal.Text = ""
            grdItens.Rows.Clear()

            txDescricaoItem.Text = ""
            txCSTItem.Text = ""
            txValUnitItem.Text = ""
            txQuantidadeItem.Text = ""
            txValorTotalItem.Text = ""
            txAliquotaIcmsItem.Text = ""
            txBaseICMSItem.Text = ""
            txValorICMSItem.Text = ""
            txBaseICMSSItem.Text = ""
            txValorICMSSItem.Text = ""
            txAliquotaIPIItem.Text = ""
            txBaseIPIItem.Text = ""
            txValorIPIItem.Text = ""
            txAliquotaPISItem.Text = ""
            txBasePISItem.Text = ""
            txValorPISItem.Text = ""
            txAliquotaCofinsItem.Text = ""
            txBaseCofinsItem.Text = ""
            txValorCofinsItem.Text = ""
            txtAliquotaICMSSub.Text = ""
            ItemSelecionado = -1
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Habilita/desabilita a tela
    Private Sub sbHabilitarTela(ByVal p_Habilita As Boolean)
        ' Grid, both group boxes, key preview and the form itself are switched together; any
        ' exception raised while doing so is ignored.
        Try
            If p_Habilita Then
                grdItens.Enabled = True
                grpImportar.Enabled = True
                grpItens.Enabled = True
                KeyPreview = True
                Me.Enabled = True
            Else
                grdItens.Enabled = False
                grpImportar.Enabled = False
                grpItens.Enabled = False
                KeyPreview = False
                Me.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub sbSalvarXml()
        Try
            ' The Using block disposes of the dialog whether or not the user confirms. The
            ' suggested file name is built from the trimmed access key.
            Using ofd As New SaveFileDialog
                ofd.Title = "Salvar XML NFe"
                ofd.Filter = "XML NFe (*.xml)|*.xml"
                ofd.DefaultExt = "xml"
                ofd.FileName = "NFE_" & objXmlNfe.Chvnfe.Trim & ".xml"
                ' Nothing is written and no message appears when the user cancels the dialog.
                If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Writes the held XML to the path the user picked; a write failure is wrapped
                    ' with a save message for the click handler.
                    objXmlNfe.Xmlnfe.Save(ofd.FileName)
                    Call MostraMsg.sbMsgOk("XML Salvo com sucesso.", "Visualizador de Xml NFe importado.")
                End If
            End Using
        Catch ex As Exception
            Throw New Exception("Erro ao salvar Xml de NFe.", ex)
        End Try
    End Sub

    Private Sub sbConciliacao()
        Try
            ' Opens reconciliation modally with the globally configured company and user and this
            ' form's XML object. It is disposed explicitly afterwards because a form shown with
            ' ShowDialog is not disposed when it closes.
            Dim ofrmAux As New XmlNFe.frmConciliacao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objXmlNfe)
            ofrmAux.ShowDialog()
            ofrmAux.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir conciliacão.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Closing goes through the normal form-closing events, the same path whether it comes
            ' from the button or the Escape key.
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region
End Class
