' Edits the item list of one service order: a product code is typed or picked, checked against the
' product, locality and serial rules, then stored through negordemServicoItm and shown in
' grdItens. listItensOS is the in-memory copy that grdItens is rebuilt from in the same order, so
' grid row indexes double as list indexes when validating and deleting. Load creates the business
' objects first and then reads the stored items, so those objects exist before any event uses
' them. Ticking the 'utilizados' column stores the item again, and closing counts the ticked rows
' to set alterarOS to "SIM" or "NAO".
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Data.SqlClient

Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_Componentes.Botao
Imports FTR = sa_log_Documento
Imports ORP = sa_cad_Produto

Imports POS = sa_est_Estoque.sa_est_ProdutoSerie
Imports sa_est_Estoque
Imports sa_cad_Produto
Imports System.Diagnostics.FileVersionInfo
Imports System.Reflection

Imports BancoDadosTI
Imports Configuracao
Imports Configuracao.Config


Friend Class frmItensOS

#Region "Declarações"
    ''' <summary>
    ''' Items of the order in grid order; replaced wholesale on load by what fnConsultaProdServOs
    ''' returns, then appended to or removed from as items change.
    ''' </summary>
    Private listItensOS As List(Of basItensOS)
    ''' <summary>
    ''' Order status. It is read in sbCarregar, so it has to be assigned before the form loads; the
    ''' two FINALIZADA values lock the 'utilizados' cells and block deletion.
    ''' </summary>
    Private strStatus As String
    ''' <summary>
    ''' Filled only by sbChecaStatus with "SIM" or "NAO" and exposed through alterarOS.
    ''' </summary>
    Private strTodosMarcados As String
    Private objNegOS As negordemServico
    Private objNegOSItm As negordemServicoItm
    Private intIDOrdemServico As Integer
    ''' <summary>
    ''' True only while sbCarregaGrdItens rebuilds the grid, so CellValueChanged can ignore the
    ''' values it sets.
    ''' </summary>
    Private blnCarregandoGrid As Boolean

    ''' <summary>
    ''' Tells sbConsultaProdutodigitado whether to run the plain product check or the
    ''' product-plus-serial check.
    ''' </summary>
    Enum OrigemEvento
        txtCodProduto = 1
        txtSerie = 2
    End Enum

#End Region

#Region "Propriedades"
    Property listaItens As List(Of basItensOS)
        Get
            Return listItensOS
        End Get
        Set(ByVal value As List(Of basItensOS))
            listItensOS = value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            strStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the outcome of the last sbChecaStatus run, which sbSair triggers just before closing,
    ''' so after closing it reflects the grid as it stood then.
    ''' </summary>
    Public Property alterarOS() As String
        Get
            Return strTodosMarcados
        End Get
        Set(ByVal value As String)
            strTodosMarcados = value
        End Set
    End Property
#End Region

#Region "Construtores"
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intIdOrdemServico As Integer)
        Try
            InitializeComponent()
            ' Only the order id is kept; the company and user arguments are not stored, and the
            ' Empresa and Usuario used later come from elsewhere.
            intIDOrdemServico = p_intIdOrdemServico
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Eventos"
    Private Sub frmItensOS_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Any failure while loading is shown to the user and the form is then closed instead
            ' of being left half filled.
            sbCarregar()

        Catch ex As Exception

            sbMsgErro(ex, Config.Usuario)
            sbSair()
        End Try

    End Sub
    Private Sub frmItensOS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try

            ' Escape closes the form only when no modifier key is held, so Shift+Escape and
            ' similar combinations do nothing.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            '
            sbSair()
            '
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodProduto.KeyDown
        Try

            ' Right arrow opens the product capture screen; Enter pads the typed code with leading
            ' zeros to IN_TamanhoCodigo before looking it up, e.g. with a length of 6, "123"
            ' becomes "000123".
            If e.KeyCode = Keys.Right Then
                sbConsultaProdutos()
            ElseIf e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                txtCodProduto.Text = txtCodProduto.Text.Trim.PadLeft(IN_TamanhoCodigo, "0"c)
                sbConsultaProdutodigitado(txtCodProduto.Text)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtCodProduto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodProduto.KeyPress

        Try

            ' The typed key is replaced by the character whose code fnSoValor returns; any
            ' exception here is swallowed so the key press simply goes through.
            e.KeyChar = ChrW(fnSoValor(txtCodProduto, Asc(e.KeyChar), False, False))

        Catch abc As Exception

        End Try

    End Sub
    Private Sub txtSerie_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSerie.KeyDown

        Try

            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                ' Enter in the serial box re-reads the product code box and follows the serial
                ' path, which checks the serial before adding the item.
                sbConsultaProdutodigitado(txtCodProduto.Text, OrigemEvento.txtSerie)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtSerie_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSerie.KeyPress

        Try

            ' Same filtering as the product code box, but through ApenasLetrasNumeros on the order
            ' business object.
            e.KeyChar = ChrW(objNegOS.ApenasLetrasNumeros(Asc(e.KeyChar)))

        Catch abc As Exception

        End Try

    End Sub
    Private Sub grdItens_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles grdItens.CellValidating

        Try

            ' The row error is cleared first so that an earlier rejection does not persist once
            ' the value is valid; a non-empty ErrorText also blocks deletion by double-click.
            grdItens.Rows(e.RowIndex).ErrorText = ""

            If grdItens.Rows(e.RowIndex).IsNewRow Then Exit Sub

            'valida quantidade
            If grdItens.Rows(e.RowIndex).Cells("colQuantidade").Selected Then

                'valida valores negativos
                Dim intQuantidade As Integer

                ' Rejects text that is not an integer as well as zero or negative values; e.Cancel
                ' keeps the user in the cell until a valid value is entered.
                If Not Integer.TryParse(e.FormattedValue.ToString(), intQuantidade) OrElse intQuantidade <= 0 Then
                    e.Cancel = True
                    grdItens.Rows(e.RowIndex).ErrorText = "A quantidade precisa ser um número inteiro maior que Zero."
                    Exit Sub
                End If

                Dim strQuantidadeAntes As String = grdItens.Rows(e.RowIndex).Cells("colQuantidade").Value.ToString()

                ' listItensOS is indexed by grid row because the grid is built from the list in
                ' order. Only items without a serial take the new quantity, and it is written
                ' straight to the database.
                If listItensOS(e.RowIndex).Serie.Trim = "" Then
                    listItensOS(e.RowIndex).Quantidade = e.FormattedValue.ToString()
                    objNegOSItm.sbAtualizarQuantidade(intIDOrdemServico, listItensOS(e.RowIndex).CodProduto, listItensOS(e.RowIndex).Quantidade)
                End If

            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    ' Evento para disparar o checkbox na grid assim que clicado
    Private Sub grdItens_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles grdItens.CurrentCellDirtyStateChanged
        Try
            If grdItens.IsCurrentCellDirty Then
                ' Committing a checkbox edit at once makes CellValueChanged fire on the click
                ' itself rather than only when the cell loses focus.
                grdItens.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub grdItens_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdItens.CellValueChanged

        Try

            ' Values set while sbCarregaGrdItens fills the grid are the items' own: nothing to write.
            If blnCarregandoGrid Then Exit Sub
            'verifica se é a linha
            If e.RowIndex >= 0 AndAlso e.ColumnIndex = grdItens.Columns("utilizados").Index Then

                ' The product code in the first column is used to find the list item, so the first
                ' item with that code is the one updated.
                Dim codProduto As String = grdItens.Rows(e.RowIndex).Cells(0).Value
                Dim myItem As basItensOS = listItensOS.Find(Function(item) item.CodProduto.Trim() = codProduto.Trim())


                ' The ticked state is copied to the item as "SIM" or "NAO", and the item is then
                ' stored again through sbIncluirItem with the new value.
                If grdItens.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True Then

                    myItem.Utilizado = "SIM"
                    sbIncluirItem(myItem)

                Else
                    myItem.Utilizado = "NAO"
                    sbIncluirItem(myItem)

                End If

            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try


    End Sub
    Private Sub grdItens_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles grdItens.CellMouseDoubleClick
        Try

            ' Deletion is allowed only while the order is not in either FINALIZADA status.
            If strStatus <> "FINALIZADA COM PENDENCIA" And strStatus <> "FINALIZADA" Then

                ' A double-click counts only on the delete column and only on a row with no
                ' validation error, and the user must then confirm.
                If e.RowIndex >= 0 AndAlso e.ColumnIndex = grdItens.Columns("colExcluir").Index And grdItens.Rows(e.RowIndex).ErrorText.Trim = "" Then
                    If sbMsgSimNao("Deseja realmente excluir o item " & grdItens.Rows(e.RowIndex).Cells("colCodProduto").Value.ToString.Trim & " ?", "Atenção", 0) = MsgBoxResult.Yes Then
                        sbExcluirItem(e.RowIndex)
                    End If
                End If
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtCampos_GotFocus(sender As Object, e As EventArgs) Handles txtCodProduto.GotFocus, txtSerie.GotFocus
        Try
            ' Selects the box contents on entry so the next keystrokes overwrite the previous code
            ' or serial.
            sbSelecionaTudo(sender)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Métodos e Funções"

    Private Sub sbCarregar()

        Try

            ' Only a warning is shown here; the actual locks are applied in sbCarregaGrdItens and
            ' the double-click handler.
            If strStatus = "FINALIZADA COM PENDENCIA" Or strStatus = "FINALIZADA" Then
                sbMsgOk("Itens não poderão ser alterados quando o status for FINALIZADA COM PENDENCIA ou FINALIZADA.", "Ordem de Serviço", ImagemMsg.Alerta, 0)
            End If

            Me.Titulo.sbAlteraMensagem(1, "Versão: " & GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion)
            Me.Titulo.sbAlteraMensagem(2, "Operador: " & Usuario)
            Me.Titulo.Empresa = Empresa

            listItensOS = New List(Of basItensOS)
            ' Both business objects are created before sbCarregarItensExistentes runs, because
            ' loading the items goes through objNegOSItm.
            objNegOS = New negordemServico(Empresa, Usuario)
            objNegOSItm = New negordemServicoItm(Empresa, Usuario)

            objNegOS.sbCarergarOrdemServico(intIDOrdemServico)
            sbCarregarItensExistentes(intIDOrdemServico)

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try

    End Sub
    Private Sub sbSair()

        Try

            ' The ticked count is taken from the grid before it closes, so alterarOS holds the
            ' final "SIM" or "NAO".
            sbChecaStatus(strStatus)
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try

    End Sub
    Private Sub sbConsultaProdutos()
        Try
            Dim objItemCap As basEquivalencia

            ' The capture screen's choice goes through the same checks as a typed code; a
            ' cancelled pick arrives as Nothing and shows "Item inexistente".
            objItemCap = negProduto.fnChamarTelaCaptura
            sbValidaProduto(objItemCap)

        Catch ex As Exception
            Throw New Exception("Erro ao tentar capturar o produto.", ex)
        End Try
    End Sub
    Private Sub sbConsultaProdutodigitado(p_strEquivalencia As String, Optional p_OrigemEvento As OrigemEvento = OrigemEvento.txtCodProduto)
        Try
            Dim objItemCap As basEquivalencia
            Dim objEquiv As negEquivalencia = New negEquivalencia(Empresa, Usuario)
            ' Only the first equivalence match is used; no match gives Nothing, which the called
            ' check reports as a nonexistent item.
            objItemCap = objEquiv.fnConsultaCodEquiv(Empresa, p_strEquivalencia.Trim).FirstOrDefault

            If p_OrigemEvento = OrigemEvento.txtCodProduto Then
                sbValidaProduto(objItemCap)
            Else
                sbVerificaSerie(objItemCap, txtSerie.Text)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar capturar o produto.", ex)
        End Try
    End Sub
    Private Sub sbValidaProduto(objItemCap As basEquivalencia)

        Try
            Dim objProduto As basProduto
            Dim objNegProduto As negProduto
            Dim blnExste As Boolean
            Dim blnSerializa As Boolean


            If Not (objItemCap Is Nothing) Then
                ' The box is rewritten with the equivalence code, so a code picked on the capture
                ' screen also appears where it was typed.
                txtCodProduto.Text = objItemCap.Codequiv.Trim
                objNegProduto = New negProduto(Empresa, Usuario)
                objProduto = objNegProduto.fnConsulta01(Empresa, objItemCap.Coditem).FirstOrDefault
                If objProduto Is Nothing Then
                    Throw New Exception("Produto/Serviço inexistente.")

                ElseIf objProduto.Sittrib.Trim = "4" Then

                    fnMoveProdutoGrid(objItemCap)

                Else
                    blnExste = objNegOS.fnProdutoExisteNaLocalidade(objItemCap)
                    If blnExste Then
                        blnSerializa = objNegOS.fnProdutoSerializa(objItemCap)
                        If blnSerializa Then
                            ' A serialized product is not added yet; focus moves to the serial
                            ' box, and Enter there resumes through sbVerificaSerie.
                            txtSerie.Focus()
                        Else
                            fnMoveProdutoGrid(objItemCap)
                        End If
                    Else
                        sbMsgOk("Produto " & objItemCap.Codequiv.Trim & " não existe na localidade configurada.", "Aviso", ImagemMsg.Alerta, 0)
                    End If
                End If
            Else
                sbMsgOk("Item inexistente", "AVISO", ImagemMsg.Alerta, 0)
            End If

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Repeats the sbValidaProduto checks, but for serialized products it also tests the serial
    ''' against the locality and passes the serial on to the grid.
    ''' </summary>
    Private Sub sbVerificaSerie(objItemCap As basEquivalencia, p_strSerie As String)

        Try
            Dim objProduto As basProduto
            Dim objNegProduto As negProduto
            Dim blnExste As Boolean
            Dim blnSerializa As Boolean


            If Not (objItemCap Is Nothing) Then
                objNegProduto = New negProduto(Empresa, Usuario)
                objProduto = objNegProduto.fnConsulta01(Empresa, objItemCap.Coditem).FirstOrDefault
                If objProduto Is Nothing Then
                    Throw New Exception("Produto/Serviço inexistente.")
                ElseIf objProduto.Sittrib.Trim = "4" Then

                    fnMoveProdutoGrid(objItemCap)

                Else
                    blnExste = objNegOS.fnProdutoExisteNaLocalidade(objItemCap)
                    If blnExste Then
                        blnSerializa = objNegOS.fnProdutoSerializa(objItemCap)
                        If blnSerializa Then
                            If objNegOS.fnSerieExistenaLocalidade(objItemCap, p_strSerie) Then
                                sbMsgOk("Série informada não existe na localidade", "Aviso", ImagemMsg.Alerta, 0)
                            Else
                                fnMoveProdutoGrid(objItemCap, p_strSerie)
                            End If
                        Else
                            fnMoveProdutoGrid(objItemCap)
                        End If
                    Else
                        sbMsgOk("Produto " & objItemCap.Codequiv.Trim & " não existe na localidade configurada.", "Aviso", ImagemMsg.Alerta, 0)
                    End If
                End If
            Else
                sbMsgOk("Item inexistente", "AVISO", ImagemMsg.Alerta, 0)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Function fnMoveProdutoGrid(ByVal objItemCap As basEquivalencia, Optional p_strSerie As String = "") As Object

        Try
            ' First looks for an item already holding this serial. With a blank serial this may
            ' match any item without a serial, which is why the test below also requires the
            ' serial to be non-blank.
            Dim it As basItensOS = listItensOS.Find(Function(item) item.Serie.Trim = p_strSerie.Trim)

            If p_strSerie.Trim <> "" And Not it Is Nothing Then
                'já existe no pedido
                sbMsgOk("Serie já existe no pedido.", "Atenção", ImagemMsg.Alerta, 0)
            Else
                it = Nothing
                ' Items are then matched by product code alone. A match has its quantity raised by
                ' one and stored; otherwise a new item with quantity 1 is stored and appended.
                it = listItensOS.Find(Function(item) item.CodProduto.Trim = objItemCap.Codequiv.Trim)
                If it Is Nothing Then

                    it = New basItensOS
                    it.CodProduto = objItemCap.Codequiv
                    it.Descricao = objItemCap.Dscitem
                    it.Quantidade = 1
                    it.Serie = p_strSerie.Trim

                    ' The item is stored before it is appended to the list, so a storage failure
                    ' leaves the list and the grid unchanged.
                    sbIncluirItem(it)

                    listItensOS.Add(it)

                Else
                    ' já incluido, alterar a quantidade
                    it.Quantidade = it.Quantidade + 1
                    objNegOSItm.sbAtualizarQuantidade(intIDOrdemServico, it.CodProduto, it.Quantidade)

                End If

                ' Limpando a linha digitada para o próximo item
                txtCodProduto.Text = ""
                txtSerie.Text = ""

                ' Rebuilding the grid from the list keeps row indexes aligned with list indexes
                ' and re-applies the read-only rules.
                sbCarregaGrdItens()

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The parameter shadows the strStatus field and is not read.
    ''' </summary>
    Private Sub sbChecaStatus(strStatus As String)

        Try

            ' Checa se todos os itens estão marcados como utilizados
            If grdItens.Rows.Count >= 0 Then
                Dim Checked As Integer = 0

                For Each dgvRow As DataGridViewRow In grdItens.Rows
                    ' Column index 5 is read by position. For example, 3 rows with 3 ticked gives
                    ' "SIM", 3 rows with 2 ticked gives "NAO", and an empty grid gives Checked = 0
                    ' and therefore "NAO".
                    If dgvRow.Cells.Item(5).Value = True Then
                        Checked += 1
                    End If
                Next

                If Checked <> 0 And Checked = grdItens.Rows.Count Then
                    'marca com SIM pois todos os itens foram usados e pode alterar status da OS
                    strTodosMarcados = "SIM"
                Else
                    'marca com NÃO pois nem todos os itens foram usados e não deve alterar status da OS
                    strTodosMarcados = "NAO"
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub sbCarregaGrdItens()
        Try

            blnCarregandoGrid = True
            'limpa grade
            grdItens.Rows.Clear()
            For Each item As basItensOS In listItensOS
                grdItens.Rows.Add(New String() {item.CodProduto.Trim, item.Descricao.Trim, item.Serie.Trim, item.Quantidade})

                'verifica se já foi checada antes de fechar o relacionamento
                If item.Utilizado = "SIM" Then
                    ' Setting the cell value raises CellValueChanged, which blnCarregandoGrid keeps from writing the item again.
                    grdItens.Rows(grdItens.RowCount - 1).Cells("utilizados").Value = True
                End If

                ' Somente quando estiver "EM ANDAMENTO" é permitido alterar 'utilizados'
                If strStatus = "FINALIZADA COM PENDENCIA" Or strStatus = "FINALIZADA" Then
                    ' In either FINALIZADA status the 'utilizados' checkbox is locked row by row;
                    ' any other status leaves it editable.
                    grdItens.Rows(grdItens.RowCount - 1).Cells("utilizados").ReadOnly = True
                Else
                    grdItens.Rows(grdItens.RowCount - 1).Cells("utilizados").ReadOnly = False
                End If


                ' Quantity can be edited only for items without a serial, and those cells are
                ' tinted light yellow; a serialized item keeps its quantity locked.
                If item.Serie.Trim = "" Then
                    grdItens.Rows(grdItens.RowCount - 1).Cells("colQuantidade").ReadOnly = False
                    grdItens.Rows(grdItens.RowCount - 1).Cells("colQuantidade").Style.BackColor = Color.LightYellow
                Else
                    grdItens.Rows(grdItens.RowCount - 1).Cells("colQuantidade").ReadOnly = True
                End If
            Next
            ' The ticked count is refreshed after each rebuild, so alterarOS follows deletions and
            ' additions even before the form closes.
            sbChecaStatus(strStatus)
            ' 
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a grid grdItens.", ex)
        Finally
            ' Cleared in Finally so that a failed rebuild does not leave later checkbox changes
            ' ignored.
            blnCarregandoGrid = False
        End Try
    End Sub

    Private Sub sbIncluirItem(p_objItensOS As basItensOS)

        Try

            ' The same record is built both for new items and for checkbox changes, so every call
            ' writes a history line beginning with "Inclusão do item".
            Dim objProdServOS As basordemServicoItm = New basordemServicoItm()
            objProdServOS.Coditem = p_objItensOS.CodProduto.Trim()
            objProdServOS.Descricao = p_objItensOS.Descricao.Trim()
            objProdServOS.Idordemservico = intIDOrdemServico
            objProdServOS.Numeroserie = p_objItensOS.Serie.Trim()
            objProdServOS.Quantidade = p_objItensOS.Quantidade
            objProdServOS.Utilizado = p_objItensOS.Utilizado.Trim()
            objProdServOS.Usuario = Usuario
            ' Time and date are stamped from the clock as digit strings, e.g. 14:05:09 becomes
            ' "140509"; every item starts as "SEM LACRE".
            objProdServOS.Hrinc = Format(Now, "HHmmss")
            objProdServOS.Dtinc = Format(Now, "yyyyMMdd")
            objProdServOS.Situacaolacre = "SEM LACRE"

            objNegOSItm.sbPersistir(objProdServOS)
            objNegOS.sbIncluirHistoricoProdServOS("Inclusão do item " & objProdServOS.Coditem.Trim() & " " & objProdServOS.Descricao.Trim())

        Catch ex As Exception
            Throw New Exception("Erro ao incluir o item " & p_objItensOS.CodProduto, ex)
        End Try

    End Sub

    Private Sub sbExcluirItem(p_intItemIndex As Integer)

        Try
            Dim objProdServOS As basordemServicoItm = New basordemServicoItm()

            ' The row index is used as a list index, which holds because the grid rows mirror
            ' listItensOS in order; deletion is keyed on order id plus product code.
            objProdServOS.Coditem = listItensOS(p_intItemIndex).CodProduto.Trim()
            objProdServOS.Idordemservico = intIDOrdemServico

            objNegOSItm.sbExcluir(objProdServOS)
            objNegOS.sbIncluirHistoricoProdServOS("Exclusão do item " & listItensOS(p_intItemIndex).CodProduto.Trim() & " " & listItensOS(p_intItemIndex).Descricao.Trim())
            ' The history line is written before the item is removed, since it reads the code and
            ' description from the list entry.
            listItensOS.Remove(listItensOS(p_intItemIndex))
            sbCarregaGrdItens()

        Catch ex As Exception
            Throw New Exception("Erro ao excluir o item " & p_intItemIndex, ex)
        End Try
    End Sub
    Private Sub sbCarregarItensExistentes(intIDOrdemServico As Integer)

        Try
            ' The list is replaced by the stored items before the grid is drawn, so the grid shows
            ' only what the database returns.
            Me.listItensOS = objNegOSItm.fnConsultaProdServOs(intIDOrdemServico)
            sbCarregaGrdItens()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
