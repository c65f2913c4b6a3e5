' Lets the user spread the not-yet-distributed units of one peripheral material code across the
' items of the loaded lot, using the shared lot business object handed in by the caller. Each row
' of the grid is one lot item, showing how many units of that code it holds. Clicking the plus
' column moves the last matching entry from the lot's undistributed list into that item, and
' clicking the minus column moves one back. After every move the grid is rebuilt from the lot, so
' the on-screen counts always come from the lists themselves. Codes are matched after trimming and
' upper-casing both sides.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Friend Class frmDistribuicao

    ''' <summary>
    ''' Shared with the caller and changed in place, so the caller can read the new distribution
    ''' through Negocio once the form closes.
    ''' </summary>
    Private objNegocio As negProducaoLote
    Private strCodPeriferico As String
    'Construtor
    Public Sub New(p_objnegocio As negProducaoLote, p_strCodPeriferico As String, p_strDescricao As String)

        Try
            Me.InitializeComponent()
            objNegocio = p_objnegocio
            strCodPeriferico = p_strCodPeriferico
            lblDescricao.Text = p_strDescricao

        Catch ex As Exception
            ' The bare Throw passes the original exception to the code creating the form and keeps
            ' its stack trace.
            Throw
        End Try

    End Sub

    Private Sub frmDistribuicao_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            sbCarregar()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            ' If loading fails, the error is shown and the form closes instead of staying open
            ' with an incomplete grid.
            Call sbSair()
        End Try

    End Sub

    Private Sub grdDistribuicao_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdDistribuicao.CellMouseClick
        Try
            ' A click on the header row reports RowIndex -1, so it is ignored.
            If e.RowIndex < 0 Then Exit Sub
            ' Column 2 holds the plus image and column 3 the minus image set in sbCarregar; a
            ' click on any other column does nothing.
            If e.ColumnIndex = 2 Then
                Call sbAdicionar(e.RowIndex)
            ElseIf e.ColumnIndex = 3 Then
                Call sbRemover(e.RowIndex)
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmDistribuicao_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair()
            End If
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                ' Enter moves focus to the next control, the same as Tab.
                SendKeys.Send("{TAB}")
            End If

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try


    End Sub

    Private Sub sbCarregar()

        Try
            Titulo.Empresa = Configuracao.Config.Empresa
            ' The label shows how many units of this code are still undistributed. For example,
            ' three matching entries show 3, and after one plus click it shows 2.
            lblQuantidade.Text = objNegocio.LoteCarregado.NaoDistribuidos.FindAll(Function(ByVal Item As basProducaoNaoDistribuidos) Item.Codmat.Trim.ToUpper = strCodPeriferico.Trim.ToUpper).Count
            Dim intSelect As Integer = -1
            ' The selected row index is saved before the rebuild and restored after it. Add and
            ' remove change only each item's Perifericos, not the item list, so the row count
            ' stays the same and the saved index is still valid.
            If grdDistribuicao.SelectedRows.Count > 0 Then
                intSelect = grdDistribuicao.SelectedRows(0).Index
            End If
            grdDistribuicao.Rows.Clear()
            For Each Item In objNegocio.LoteCarregado.Itens
                Dim intNro As Integer
                intNro = grdDistribuicao.Rows.Add()
                grdDistribuicao.Rows(intNro).Cells("colItem").Value = Item.Iditem
                grdDistribuicao.Rows(intNro).Cells("colQuantidade").Value = Item.Perifericos.FindAll(Function(ByVal Per As basProducaoPeriferico) Per.Codmat.Trim.ToUpper = strCodPeriferico.Trim.ToUpper).Count
                grdDistribuicao.Rows(intNro).Cells("colAdicionar").Value = My.Resources.navigate_plus
                grdDistribuicao.Rows(intNro).Cells("colRemover").Value = My.Resources.navigate_minus
            Next
            If intSelect <> -1 Then
                grdDistribuicao.ClearSelection()
                grdDistribuicao.Rows(intSelect).Selected = True
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)

        End Try

    End Sub

    Private Sub sbAdicionar(p_intIndex As Integer)
        Try
            'Verifica se Tem saldo
            If objNegocio.LoteCarregado.NaoDistribuidos.FindAll(Function(ByVal Item As basProducaoNaoDistribuidos) Item.Codmat.Trim.ToUpper = strCodPeriferico.Trim.ToUpper).Count > 0 Then
                'MultiBuscar o Item
                Dim intItem As Integer = fnToDbl(grdDistribuicao.Rows(p_intIndex).Cells("colItem").Value)
                Dim Item = objNegocio.LoteCarregado.Itens.Find(Function(ByVal finder As basProducaoItemExtendido) finder.Iditem = intItem)
                If Item IsNot Nothing Then
                    ' The last matching entry is taken. That same object is wrapped into the
                    ' item's new peripheral and then removed from the undistributed list, so the
                    ' unit moves from one list to the other and is never counted twice.
                    Dim objProdNaoDis As basProducaoNaoDistribuidos = objNegocio.LoteCarregado.NaoDistribuidos.FindLast(Function(ByVal p_item As basProducaoNaoDistribuidos) p_item.Codmat.Trim.ToUpper = strCodPeriferico.Trim.ToUpper)
                    Item.Perifericos.Add(New basProducaoPeriferico(objProdNaoDis, Item.Iditem))
                    If objProdNaoDis IsNot Nothing Then
                        objNegocio.LoteCarregado.NaoDistribuidos.Remove(objProdNaoDis)
                    End If
                    sbCarregar()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao adicionar ao item.", ex)

        End Try

    End Sub

    Private Sub sbRemover(p_intIndex As Integer)
        Try
            'MultiBuscar o Item
            Dim intItem As Integer = fnToDbl(grdDistribuicao.Rows(p_intIndex).Cells("colItem").Value)
            Dim Item = objNegocio.LoteCarregado.Itens.Find(Function(ByVal finder As basProducaoItemExtendido) finder.Iditem = intItem)
            If Item IsNot Nothing Then
                ' This mirrors sbAdicionar: the item's last peripheral of this code becomes a new
                ' undistributed entry. An item with none of this code is left unchanged.
                Dim objProducaoPeriferico As basProducaoPeriferico = Item.Perifericos.FindLast(Function(ByVal p_item As basProducaoPeriferico) p_item.Codmat.Trim.ToUpper = strCodPeriferico.Trim.ToUpper)
                If objProducaoPeriferico IsNot Nothing Then
                    objNegocio.LoteCarregado.NaoDistribuidos.Add(New basProducaoNaoDistribuidos(objProducaoPeriferico))
                    Item.Perifericos.Remove(objProducaoPeriferico)
                    sbCarregar()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao remover ao item.", ex)

        End Try

    End Sub

    Private Sub sbSair()
        Try
            Call Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    Public ReadOnly Property Negocio As negProducaoLote
        Get
            Return objNegocio
        End Get
    End Property
End Class
