' Shows one production item of a loaded lot and, in editable mode, lets the user change,
' serialize, substitute or remove the peripherals attached to it. Either constructor finds the
' item by id in the lot held by a negProducaoLote and sets the edit flag and the editable-cell
' colour. Load then fills the header and the grid. Each grid action disables the form, passes the
' change to the business object, saves the lot through sbSalvarLote and rebuilds the grid from
' objItem.Perifericos. The grid is a grouped view of the item's peripherals, rebuilt after each
' change.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao

Imports sa_cad_Produto
Imports sa_cad_Produto.negProduto

Friend Class frmEditarItem
    ''' <summary>
    ''' Business object that holds the loaded lot. In editable mode it is the caller's object; in
    ''' read-only mode it is created here.
    ''' </summary>
    Private objNegocio As negProducaoLote
    ''' <summary>
    ''' The item being shown, taken by id from LoteCarregado.Itens. Grid rebuilds read its
    ''' Perifericos list.
    ''' </summary>
    Private objItem As basProducaoItemExtendido
    ''' <summary>
    ''' Background for the quantity, substitute and remove columns: light yellow when editable,
    ''' white when read-only.
    ''' </summary>
    Private clrCorEditavel As Color
    ''' <summary>
    ''' True only in the constructor that takes a negProducaoLote. It gates quantity edits, saving
    ''' after serialization and which columns are visible.
    ''' </summary>
    Private blnEditavel As Boolean


    ''' <summary>
    ''' Editable mode works on the caller's business object and its already loaded lot, so saves
    ''' made here act on that same object. Throws when no item in the lot has the given id.
    ''' </summary>
    Public Sub New(ByVal p_objNegocio As negProducaoLote, ByVal p_intIdItem As Integer)
        MyBase.New()

        Try
            InitializeComponent()

            objNegocio = p_objNegocio
            clrCorEditavel = Color.LightYellow
            objItem = objNegocio.LoteCarregado.Itens.Find(Function(ByVal Item As basProducaoItemExtendido) Item.Iditem = p_intIdItem)

            If objItem Is Nothing Then
                Throw New Exception("Item não encontrado.")
            End If

            blnEditavel = True
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Read-only mode wraps the given lot in a new negProducaoLote built from the Config company
    ''' and user. It hides the remove and substitute controls and renames the title. Throws when the
    ''' id is not in the lot.
    ''' </summary>
    Public Sub New(ByVal p_objLote As basProducaoLoteExtendido, ByVal p_intIdItem As Integer)
        MyBase.New()

        Try
            InitializeComponent()

            objNegocio = New negProducaoLote(Config.Empresa, Config.Usuario)
            objNegocio.LoteCarregado = p_objLote
            clrCorEditavel = Color.White
            objItem = objNegocio.LoteCarregado.Itens.Find(Function(ByVal Item As basProducaoItemExtendido) Item.Iditem = p_intIdItem)

            If objItem Is Nothing Then
                Throw New Exception("Item não encontrado.")
            End If

            blnEditavel = False

            pctRemoverProduto.Visible = False
            lblRemoverProduto.Visible = False
            pctSusbstituir.Visible = False
            lblSubstituir.Visible = False
            Titulo.Titulo = "Detalhes do item"
        Catch ex As Exception
            Throw
        End Try
    End Sub

#Region "Propriedades"
    ''' <summary>
    ''' Lets the code that opened the form read the business object, and the lot as edited here,
    ''' once the form closes.
    ''' </summary>
    Public ReadOnly Property Negocio() As negProducaoLote
        Get
            Return objNegocio
        End Get
    End Property
#End Region

#Region "Controles"
    ''' <summary>
    ''' A loading error is shown to the user and the form closes instead of staying open
    ''' half-filled.
    ''' </summary>
    Private Sub frmEditarItem_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
            sbSair()
        End Try
    End Sub

    Private Sub btnSair_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdPerifericos_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPerifericos.CellClick
        Try
            ' Columns 2 to 5 are the quantity, serialization, substitute and remove cells. Row -1
            ' is the header, so header clicks do nothing. Wrapped errors from the actions are
            ' shown by the handler below.
            If (e.ColumnIndex = 2 And e.RowIndex <> -1) Then
                sbAlterarQuantidade(e.RowIndex)
            ElseIf (e.ColumnIndex = 3 And e.RowIndex <> -1) Then
                sbSerializacao(e.RowIndex)
            ElseIf (e.ColumnIndex = 4 And e.RowIndex <> -1) Then
                sbSubstituir(e.RowIndex)
            ElseIf (e.ColumnIndex = 5 And e.RowIndex <> -1) Then
                sbRemoverItem(e.RowIndex)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmEditarItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                'tecla ESCAPE - sai da tela
                sbSair()
            End If

            ' Turns Enter into Tab, so Enter moves focus to the next control.
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                'tecla ENTER
                SendKeys.Send("{TAB}")
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region
#Region "Métodos"

    Private Sub sbCarregar()
        Try
            Titulo.Empresa = Config.Empresa

            lblIdItem.Text = objItem.Iditem

            ' When the item has no label text, both the caption and the value are blanked so
            ' nothing shows.
            If objItem.Etiqueta.Trim <> "" Then
                lblEtiqueta.Text = objItem.Etiqueta
            Else
                lblEtiqLabel.Text = ""
                lblEtiqueta.Text = ""
            End If

            grdPerifericos.Columns("colQuantidadeMat").DefaultCellStyle.BackColor = clrCorEditavel
            grdPerifericos.Columns("colQuantidadeMat").DefaultCellStyle.SelectionBackColor = clrCorEditavel
            grdPerifericos.Columns("colSubstituir").DefaultCellStyle.BackColor = clrCorEditavel
            grdPerifericos.Columns("colSubstituir").DefaultCellStyle.SelectionBackColor = clrCorEditavel
            grdPerifericos.Columns("colExcluirMat").DefaultCellStyle.BackColor = clrCorEditavel
            grdPerifericos.Columns("colExcluirMat").DefaultCellStyle.SelectionBackColor = clrCorEditavel

            ' The serialization column keeps the same light yellow in both modes, because the
            ' serialization dialog can also be opened in read-only mode.
            grdPerifericos.Columns("colSerializado").DefaultCellStyle.BackColor = Color.LightYellow
            grdPerifericos.Columns("colSerializado").DefaultCellStyle.SelectionBackColor = Color.LightYellow

            If Not blnEditavel Then
                grdPerifericos.Columns("colExcluirMat").Visible = False
                grdPerifericos.Columns("colSubstituir").Visible = False
                ' Widened to take the space of the two hidden action columns.
                grdPerifericos.Columns("colDescricaoMat").Width = 430
            End If

            'carrega o grid
            sbCarregarGrids()
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a new quantity as a difference. Going from 3 to 1 removes 2 units of the code from
    ''' the item, and going from 3 to 5 adds 2. An unchanged value adds or removes nothing, but the
    ''' lot is still saved and the grid rebuilt. Does nothing in read-only mode.
    ''' </summary>
    Private Sub sbAlterarQuantidade(ByVal p_intListIndex As Integer)
        Dim strCodMaterial As String
        Dim intQtdeAtual As Integer
        Dim intQtdeNova As Integer
        Dim objAlteraQuantidade As frmAlteraQuantidade

        Try
            If blnEditavel Then

                ' Disabled while the dialog and the save run. The Finally block re-enables it on
                ' every path, including read-only mode, where it was never disabled.
                Me.Enabled = False

                If Not objNegocio.LoteCarregado Is Nothing Then
                    strCodMaterial = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                    ' The grid value is the unit count built by sbCarregarGrids.
                    intQtdeAtual = fnToDbl(grdPerifericos.Rows(p_intListIndex).Cells("colQuantidadeMat").Value.ToString.Trim.ToUpper)

                    objAlteraQuantidade = New frmAlteraQuantidade(intQtdeAtual)

                    If objAlteraQuantidade.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        intQtdeNova = objAlteraQuantidade.NovaQuantidade

                        If intQtdeNova <> intQtdeAtual Then
                            If intQtdeNova < intQtdeAtual Then
                                objNegocio.sbRemoverPerifericoDoItem(strCodMaterial, intQtdeAtual - intQtdeNova, objItem.Iditem)
                            Else
                                objNegocio.sbAdicionarPerifericoAoItem(strCodMaterial, intQtdeNova - intQtdeAtual, objItem.Iditem)
                            End If
                        End If

                        objNegocio.sbSalvarLote()

                        sbCarregarGrids()
                    End If
                    objAlteraQuantidade.Dispose()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar periférico.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the clicked code from the item through the overload
    ''' without a quantity, saves and rebuilds the grid. Declining only shows a notice.
    ''' </summary>
    Private Sub sbRemoverItem(ByVal p_intListIndex As Integer)
        Dim strCodMaterial As String

        Try
            Me.Enabled = False

            If Not objNegocio.LoteCarregado Is Nothing Then
                strCodMaterial = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                If MostraMsg.sbMsgSimNao("Deseja realmente remover o produto " & strCodMaterial & "?", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                    objNegocio.sbRemoverPerifericoDoItem(strCodMaterial, objItem.Iditem)
                    objNegocio.sbSalvarLote()
                    sbCarregarGrids()
                    MostraMsg.sbMsgOk("Periférico removido.", negProducaoLote.NomeAplicacao)
                Else
                    MostraMsg.sbMsgOk("Periférico não removido.", negProducaoLote.NomeAplicacao, ImagemMsg.Informacao)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao remover periférico.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmSerializacao only when the first unit of the clicked code is flagged "SIM"; clicks
    ''' on other codes do nothing. The dialog gets every unit with that code plus the edit flag.
    ''' Only editable mode saves and rebuilds afterwards.
    ''' </summary>
    Private Sub sbSerializacao(ByVal p_intListIndex As Integer)
        Dim strCodMat As String
        Dim lstPer As List(Of basProducaoPeriferico)
        Dim objFormulario As frmSerializacao

        Try
            Me.Enabled = False

            If Not objNegocio.LoteCarregado Is Nothing Then
                strCodMat = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                ' Both sides are trimmed and uppercased, the same way rows are grouped in the
                ' grid.
                lstPer = objItem.Perifericos.FindAll(Function(per) per.Codmat.Trim.ToUpper = strCodMat.Trim.ToUpper)

                If lstPer.Count > 0 Then
                    If lstPer.First.Serializa.Trim.ToUpper = "SIM" Then
                        objFormulario = New frmSerializacao(lstPer, objNegocio, blnEditavel)
                        objFormulario.ShowDialog()
                        lstPer = objFormulario.Perifericos
                        objFormulario.Dispose()

                        If blnEditavel Then
                            objNegocio.sbSalvarLote()
                            sbCarregarGrids()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir serialização.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid with one row per distinct code. Each peripheral either starts a row with
    ''' quantity 1 or adds 1 to its existing row, so three units of one code give a single row
    ''' showing 3. The serialization icons are filled in last.
    ''' </summary>
    Private Sub sbCarregarGrids()
        Dim intIndice As Integer

        Try
            ' Cleared first so that a rebuild after a change does not duplicate rows.
            grdPerifericos.Rows.Clear()

            If Not objNegocio.LoteCarregado Is Nothing Then
                For Each objPer As basProducaoPeriferico In objItem.Perifericos
                    intIndice = fnVerificaGridPerifericos(objPer.Codmat)

                    If intIndice = -1 Then
                        intIndice = grdPerifericos.Rows.Add()
                        grdPerifericos.Rows(intIndice).Cells("colCodMat").Value = objPer.Codmat
                        grdPerifericos.Rows(intIndice).Cells("colDescricaoMat").Value = objPer.Descricao.Trim
                        grdPerifericos.Rows(intIndice).Cells("colQuantidadeMat").Value = 1

                        grdPerifericos.Rows(intIndice).Cells("colSubstituir").Value = My.Resources.Atualizar
                        grdPerifericos.Rows(intIndice).Cells("colExcluirMat").Value = My.Resources.Cancelar_p
                    Else
                        grdPerifericos.Rows(intIndice).Cells("colQuantidadeMat").Value = CInt(fnToDbl(grdPerifericos.Rows(intIndice).Cells("colQuantidadeMat").Value)) + 1
                    End If
                Next

                sbVerificarSerializacaoGrid()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'busca grid de Periféricos e verifica se já contem o item, se não contem retorna -1
    Private Function fnVerificaGridPerifericos(ByVal p_strCodigo As String) As Integer
        ' Scans the rows in order and compares trimmed, uppercased codes, so " abc" and "ABC" land
        ' in the same row. Returns the first match.
        Dim intIndice As Integer = -1

        Try
            For i As Integer = 0 To grdPerifericos.Rows.Count - 1
                If grdPerifericos.Rows(i).Cells("colCodMat").Value.ToString.Trim.ToUpper = p_strCodigo.Trim.ToUpper Then
                    intIndice = i
                    Exit For
                End If
            Next

            Return intIndice
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' After confirmation and a choice in the capture screen, removes the clicked code from the
    ''' item, calls sbRemoverPeriferico with its quantity, and adds the chosen Coditem with that
    ''' same quantity: 2 units of the old code become 2 of the new one. If the capture screen
    ''' returns Nothing, nothing changes and no message is shown.
    ''' </summary>
    Private Sub sbSubstituir(ByVal p_intListIndex As Integer)
        Dim objItemPorEqui As basEquivalencia
        Dim strCodMaterial As String
        Dim intQtdeAtual As Integer

        Try
            Me.Enabled = False

            If MostraMsg.sbMsgSimNao("Deseja realmente substituir o item?", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                ' chama a tela de caputura
                objItemPorEqui = fnChamarTelaCaptura(Config.GLO_ConfiguracaoProducao.Idestoque)

                ' resultado da escolha
                If Not objItemPorEqui Is Nothing Then
                    strCodMaterial = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                    intQtdeAtual = fnToDbl(grdPerifericos.Rows(p_intListIndex).Cells("colQuantidadeMat").Value.ToString.Trim.ToUpper)

                    objNegocio.sbRemoverPerifericoDoItem(strCodMaterial, objItem.Iditem)
                    objNegocio.sbRemoverPeriferico(strCodMaterial, intQtdeAtual)
                    objNegocio.sbAdicionarPerifericoAoItem(objItemPorEqui.Coditem, intQtdeAtual, objItem.Iditem)
                    objNegocio.sbSalvarLote()
                    sbCarregarGrids()
                    MostraMsg.sbMsgOk("Item substituido com sucesso.", negProducaoLote.NomeAplicacao, ImagemMsg.Sucesso)
                End If

            Else
                MostraMsg.sbMsgOk("Item não substituido.", negProducaoLote.NomeAplicacao, ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao substituir.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Sets each row's icon from that code's units, in list order. A unit not flagged "SIM" shows
    ''' blank and stops. A "SIM" unit with an empty Serie shows the attention icon and stops.
    ''' Otherwise the row shows OK and checking continues. Two serialized units that both have
    ''' series give OK; if only the first has a series, the row shows attention.
    ''' </summary>
    Private Sub sbVerificarSerializacaoGrid()
        Try
            Dim lstPer As List(Of basProducaoPeriferico)
            Dim strCodMat As String
            Dim lstTodosPer As List(Of basProducaoPeriferico) = objItem.Perifericos

            For i As Integer = 0 To grdPerifericos.Rows.Count - 1
                strCodMat = grdPerifericos.Rows(i).Cells("colCodMat").Value.ToString.Trim
                lstPer = lstTodosPer.FindAll(Function(Per) Per.Codmat.Trim.ToUpper = strCodMat.Trim.ToUpper)

                ' Default for a row that matches no unit.
                grdPerifericos.Rows(i).Cells("colSerializado").Value = My.Resources.PodutoAtencao_p

                For Each Per As basProducaoPeriferico In lstPer
                    If Per.Serializa.Trim.ToUpper = "SIM" Then
                        If Per.Serie.Trim = "" Then
                            grdPerifericos.Rows(i).Cells("colSerializado").Value = My.Resources.PodutoAtencao_p
                            Exit For
                        Else
                            grdPerifericos.Rows(i).Cells("colSerializado").Value = My.Resources.ProdutoOK
                        End If
                    Else
                        grdPerifericos.Rows(i).Cells("colSerializado").Value = My.Resources.branco
                        Exit For

                    End If
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Single exit path for Escape, the exit button and a failed load.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region
End Class
