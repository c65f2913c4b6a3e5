' Windows Forms screen for creating and managing a production lot: the user picks a client, a
' product and a quantity to create a lot, then maintains its items and peripherals until the lot
' is concluded, finalized or cancelled. Every button, key and grid click goes through an event
' handler that wraps one action method in Try/Catch and shows any error. The action methods
' disable the form, call the negProducaoLote business object, usually save, and then refresh the
' screen. The shared state is objNegocio.LoteCarregado plus the cached client and product codes.
' sbSelecionaCampos sets enabled controls and the two editable colors from the lot status, and
' sbCarregarGrids rebuilds both grids and applies those colors, so the first must run before the
' second for the colors to match the status.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao

Friend Class frmDigitacao
    ''' <summary>
    ''' Business object that holds the lot in LoteCarregado; every action reads the lot from here.
    ''' sbDetalheProduto and sbDistribuicaoPeriferico replace this reference with the Negocio
    ''' instance their dialogs hand back, so later calls use that instance.
    ''' </summary>
    Dim objNegocio As negProducaoLote

    ''' <summary>
    ''' Last client code that fnVerificaCliente (or sbConsultaCliente) accepted or cleared; when the
    ''' text box still holds this non-empty code, validation returns True without querying again.
    ''' </summary>
    Dim strCodClienteAnt As String
    ''' <summary>
    ''' Last product code, after zero padding, that fnVerificaProduto looked up; it plays the same
    ''' skip-the-query role as strCodClienteAnt, but only fnVerificaProduto writes it.
    ''' </summary>
    Dim strCodProdAnt As String

    ''' <summary>
    ''' Background for the item edit and cancel columns; sbSelecionaCampos sets it only when a lot
    ''' is loaded (LightYellow in every status), and sbCarregarGrids applies it.
    ''' </summary>
    Dim clrCorEditavelItens As Color
    ''' <summary>
    ''' Background for colRemoverItem and the peripheral action columns: LightYellow only while the
    ''' lot is pending and White once it is concluded, finalized or cancelled, which makes the
    ''' disabled areas look read-only.
    ''' </summary>
    Dim clrCorEditavelPerifericos As Color

    ''' <summary>
    ''' Builds the form with no lot requested, so on Load sbSelecionaCampos takes the entry branch
    ''' whenever LoteCarregado is Nothing.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        MyBase.New()

        Try
            'Chamada necessária ao Windows Form Designer.
            InitializeComponent()
            'Adicione qualquer inicialização depois da chamada a InitializeComponent().
            objNegocio = New negProducaoLote(p_intEmpresa, p_strUsuario)

            ' Empty caches make the first validation of any typed code always run a lookup.
            strCodClienteAnt = ""
            strCodProdAnt = ""

        Catch ex As Exception
            ' A plain Throw rethrows the original exception unchanged, so the caller constructing
            ' the form sees the designer or business-object failure directly.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens an existing lot: the business object loads it by id, and construction fails unless
    ''' LoteCarregado is filled afterwards.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intIdLote As Integer)
        MyBase.New()

        Try
            'Chamada necessária ao Windows Form Designer.
            InitializeComponent()
            'Adicione qualquer inicialização depois da chamada a InitializeComponent().
            objNegocio = New negProducaoLote(p_intEmpresa, p_strUsuario)
            objNegocio.sbCarregarLote(p_intIdLote)

            ' Throwing here means the caller never receives a form for an unknown lot id. For
            ' example, id 57 with no match raises "Lote 57 não encontrado.".
            If objNegocio.LoteCarregado Is Nothing Then
                Throw New Exception("Lote " & p_intIdLote & " não encontrado.")
            End If

            ' Cleared so that the fnVerificaCliente and fnVerificaProduto calls made by
            ' sbSelecionaCampos during Load really query and fill the description labels.
            strCodClienteAnt = ""
            strCodProdAnt = ""

        Catch ex As Exception
            Throw
        End Try
    End Sub

#Region "Eventos de Formulário"

    ''' <summary>
    ''' Runs the full screen setup once the form is shown.
    ''' </summary>
    Private Sub frmDigitacao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call sbCarregarTela()

        Catch ex As Exception
            ' Any setup failure, including an unknown lot status thrown by sbSelecionaCampos, is
            ' shown and the form closes instead of staying half filled.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            Call sbSair()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item quantity dialog; the button is enabled only while the lot is pending.
    ''' </summary>
    Private Sub btnAlteraQtdItens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlteraQtdItens.Click
        Try
            Call SbAlteraQuantidadeItens()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow key opens the client search screen instead of moving the caret.
    ''' </summary>
    Private Sub txtCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCliente.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                Call sbConsultaCliente()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow key opens the product search screen.
    ''' </summary>
    Private Sub txtProduto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProduto.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                Call sbConsultaProduto()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed client when focus leaves, filling the name label; the cached code keeps
    ''' this from querying again when nothing changed.
    ''' </summary>
    Private Sub txtCliente_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliente.LostFocus
        Try
            Call sbCarregarCliente()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Validates and zero-pads the typed product when focus leaves.
    ''' </summary>
    Private Sub txtProduto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProduto.LostFocus
        Try
            Call sbCarregarProduto()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current lot and resets the screen for a new one.
    ''' </summary>
    Private Sub btnNovaProducao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNovaProducao.Click
        Try
            Call sbNovaProducao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the stored reason of a cancelled lot; the button is visible only in the Cancelado
    ''' state.
    ''' </summary>
    Private Sub btnMotivoCancelamentoLote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMotivoCancelamentoLote.Click
        Try
            Call sbExibeMotivoCancelamento()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the client, product and quantity, then creates the lot.
    ''' </summary>
    Private Sub btnCriarLote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCriarLote.Click
        Try
            Call sbCriarProducao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Both peripheral buttons share sbAdicionarPeriferico; this one passes True as the grouping
    ''' flag to the add dialog, and btnAddPeriferico passes False.
    ''' </summary>
    Private Sub btnAgrup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgrup.Click
        Try
            Call sbAdicionarPeriferico(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    Private Sub btnAddPeriferico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPeriferico.Click
        Try
            Call sbAdicionarPeriferico(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the printable peripheral request for the loaded lot.
    ''' </summary>
    Private Sub btnSolicitarPerifericos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSolicitarPerifericos.Click
        Try
            Call sbSolicitarPerifericos()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the whole lot after confirmation and a reason.
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Try
            Call sbCancelarProducao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Prints labels for the lot items.
    ''' </summary>
    Private Sub btnImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click
        Try
            Call sbImprimirEtiquetas()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Concludes a pending lot after the quantity and series checks in sbConcluirProducao.
    ''' </summary>
    Private Sub btnConcluirProducao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConcluirProducao.Click
        Try
            Call sbConcluirProducao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Finalizes a concluded lot.
    ''' </summary>
    Private Sub btnFinalizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinalizar.Click
        Try
            Call sbFinalizarProducao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Item grid actions by column index: 4 opens the item details, 5 cancels or shows the cancel
    ''' reason, and 6 removes the item. RowIndex -1 is the header row and is ignored; other columns
    ''' do nothing.
    ''' </summary>
    Private Sub grdItens_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdItens.CellClick
        Try
            If e.ColumnIndex = 4 And e.RowIndex <> -1 Then
                Call sbDetalheProduto(e.RowIndex)

            ElseIf e.ColumnIndex = 5 And e.RowIndex <> -1 Then
                Call sbCancelarItem(e.RowIndex)

            ElseIf e.ColumnIndex = 6 And e.RowIndex <> -1 Then
                Call sbRemoverItem(e.RowIndex)

            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Peripheral grid actions by column index: 2 changes the quantity, 3 opens serialization, 4
    ''' opens distribution and 6 deletes the product. Clicks on other columns or on the header row
    ''' (-1) do nothing.
    ''' </summary>
    Private Sub grdPerifericos_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPerifericos.CellClick
        Try
            If e.ColumnIndex = 2 And e.RowIndex <> -1 Then
                Call sbAlterarPeriferico(e.RowIndex)

            ElseIf e.ColumnIndex = 3 And e.RowIndex <> -1 Then
                Call sbSerializacao(e.RowIndex)

            ElseIf e.ColumnIndex = 4 And e.RowIndex <> -1 Then
                Call sbDistribuicaoPeriferico(e.RowIndex)

            ElseIf e.ColumnIndex = 6 And e.RowIndex <> -1 Then
                Call sbExcluirPeriferico(e.RowIndex)

            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Empresa)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            Call sbSair()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole text when a field gets focus so typing replaces it; any error here is
    ''' ignored on purpose so focus changes never show a message.
    ''' </summary>
    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCliente.GotFocus, txtProduto.GotFocus, txtQtd.GotFocus
        Try
            sbSelecionaTudo(sender)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the client and quantity boxes are filtered; txtProduto is not in the Handles list, so
    ''' product codes accept any key.
    ''' </summary>
    Private Sub txtNumericos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCliente.KeyPress, txtQtd.KeyPress
        Try
            ' Rotina para evitar que sejam inseridos letras e simbolos nos campos inteiros
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, False)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Escape without modifiers closes the form, and Enter without modifiers is turned into a Tab
    ''' keystroke so the user moves to the next field.
    ''' </summary>
    Private Sub frmDigitacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If ((e.KeyCode = Keys.Escape) And (e.Modifiers = Keys.None)) Then
                Call sbSair()
            End If

            If ((e.KeyCode = Keys.Enter) And (e.Modifiers = Keys.None)) Then
                SendKeys.Send("{TAB}")
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Metodos gerais"

    ''' <summary>
    ''' Resets the header and input fields, then lets sbSelecionaCampos decide the mode. Grids are
    ''' filled only when a lot is loaded. sbNovaProducao also calls this after clearing the lot.
    ''' </summary>
    Public Sub sbCarregarTela()
        Try
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa

            Titulo.Texto = ""
            lblCliente.Text = ""
            lblDescricaoProduto.Text = ""
            txtCliente.Text = ""
            txtProduto.Text = ""
            txtQtd.Text = "1"

            ' MaxLength uses the same width that fnVerificaProduto pads to, so a padded code
            ' always fits the box.
            txtProduto.MaxLength = CInt(Config.IN_TamCodigoItem)

            ' This must run before sbCarregarGrids because it sets the column colors that the grid
            ' load applies.
            Call sbSelecionaCampos()

            If Not objNegocio.LoteCarregado Is Nothing Then
                Call sbCarregarGrids()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the screen into one of five modes. With no lot it is entry mode. With a loaded lot the
    ''' mode follows LoteCarregado.Status, trimmed and upper-cased: PENDENTE, CONCLUIDO, FINALIZADO
    ''' or CANCELADO. Any other status throws. Lot header fields are always locked once a lot
    ''' exists.
    ''' </summary>
    Private Sub sbSelecionaCampos()
        Try
            If Not objNegocio.LoteCarregado Is Nothing Then
                btnCriarLote.Enabled = False
                txtProduto.Enabled = False
                txtCliente.Enabled = False
                btnAlteraQtdItens.Enabled = False
                txtQtd.Enabled = False

                ' Computed before the status branches, but only the pending branch uses it, to
                ' enable Concluir.
                Dim blnLoteSerializado As Boolean = fnVerificarSerializacao()
                ' Shows the lot's own client, product and quantity in the locked header fields.
                txtCliente.Text = objNegocio.LoteCarregado.Codcliente
                txtProduto.Text = objNegocio.LoteCarregado.Codmat
                txtQtd.Text = objNegocio.LoteCarregado.Qtdmat

                btnNovaProducao.Enabled = True

                btnMotivoCancelamentoLote.Visible = False
                ' Refills the client and product labels through the lookup functions. When a code
                ' equals its cached value the lookup is skipped and the label keeps its current
                ' text.
                Call fnVerificaCliente()
                Call fnVerificaProduto()

                ' Pending: items and peripherals are editable, cancel item is hidden because items
                ' can still be removed, printing and finalizing are off, and Concluir is enabled
                ' only when fnVerificarSerializacao passes.
                If objNegocio.LoteCarregado.Status.Trim.ToUpper = "PENDENTE" Then
                    grdItens.Columns("colCancelarItem").Visible = False
                    grdItens.Columns("colEditarItem").Visible = True
                    grdItens.Columns("colRemoverItem").Visible = True

                    grpItens.Enabled = True
                    grpPerifericos.Enabled = True

                    btnCancelar.Enabled = True
                    btnImprimir.Enabled = False
                    btnConcluirProducao.Enabled = blnLoteSerializado
                    btnFinalizar.Enabled = False

                    btnAlteraQtdItens.Enabled = True

                    clrCorEditavelItens = Color.LightYellow
                    clrCorEditavelPerifericos = Color.LightYellow

                    Titulo.Texto = "Lote (" & objNegocio.LoteCarregado.Idlote & ") Pendente"

                ElseIf objNegocio.LoteCarregado.Status.Trim.ToUpper = "CONCLUIDO" Then
                    grdItens.Columns("colCancelarItem").Visible = True
                    grdItens.Columns("colEditarItem").Visible = False
                    grdItens.Columns("colRemoverItem").Visible = False

                    ' grpProducao is set only in the concluded and closed branches; the pending
                    ' branch leaves it at whatever value it already had.
                    grpProducao.Enabled = False
                    grpItens.Enabled = True
                    grpPerifericos.Enabled = False

                    btnCancelar.Enabled = True

                    btnImprimir.Enabled = True
                    btnConcluirProducao.Enabled = False
                    btnFinalizar.Enabled = True

                    clrCorEditavelItens = Color.LightYellow
                    clrCorEditavelPerifericos = Color.White

                    Titulo.Texto = "Lote (" & objNegocio.LoteCarregado.Idlote & ") Concluído"

                ElseIf objNegocio.LoteCarregado.Status.Trim.ToUpper = "FINALIZADO" Or objNegocio.LoteCarregado.Status.Trim.ToUpper = "CANCELADO" Then
                    grdItens.Columns("colCancelarItem").Visible = False
                    grdItens.Columns("colEditarItem").Visible = True
                    grdItens.Columns("colRemoverItem").Visible = False

                    grpProducao.Enabled = True
                    grpItens.Enabled = True
                    grpPerifericos.Enabled = False

                    btnCancelar.Enabled = False
                    btnImprimir.Enabled = False
                    btnConcluirProducao.Enabled = False
                    btnFinalizar.Enabled = False

                    clrCorEditavelItens = Color.LightYellow
                    clrCorEditavelPerifericos = Color.White

                    ' A finalized lot can still reprint labels; a cancelled one instead exposes
                    ' the button that shows its cancel reason.
                    If objNegocio.LoteCarregado.Status.Trim.ToUpper = "FINALIZADO" Then
                        Titulo.Texto = "Lote (" & objNegocio.LoteCarregado.Idlote & ") Finalizado"
                        btnImprimir.Enabled = True

                    Else
                        Titulo.Texto = "Lote (" & objNegocio.LoteCarregado.Idlote & ") Cancelado"
                        btnMotivoCancelamentoLote.Visible = True

                    End If
                Else
                    ' An unexpected status stops the refresh with an exception that names the
                    ' status and lot id, and the calling handler reports it.
                    Throw New Exception("Status inválido : " & objNegocio.LoteCarregado.Status & " do lote " & objNegocio.LoteCarregado.Idlote)
                End If
            Else
                ' Entry mode: only the creation fields and button are active, and all lot-related
                ' areas and buttons are turned off and cleared.
                btnCriarLote.Enabled = True
                txtProduto.Enabled = True
                txtCliente.Enabled = True
                txtQtd.Enabled = True

                btnNovaProducao.Enabled = False
                btnAlteraQtdItens.Enabled = False
                btnMotivoCancelamentoLote.Visible = False

                grdItens.Columns("colCancelarItem").Visible = False
                grdItens.Columns("colRemoverItem").Visible = False

                grpItens.Enabled = False
                grpPerifericos.Enabled = False

                btnCancelar.Enabled = False

                btnImprimir.Enabled = False
                btnConcluirProducao.Enabled = False
                btnFinalizar.Enabled = False

                Titulo.Texto = ""
                lblCliente.Text = ""
                lblDescricaoProduto.Text = ""
                txtQtd.Text = "1"
                txtCliente.Text = ""
                txtProduto.Text = ""

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Disables the form while the product capture screen is open; the Finally block re-enables it
    ''' even if the capture fails.
    ''' </summary>
    Private Sub sbConsultaProduto()
        Try
            Me.Enabled = False

            Dim objProduto As sa_cad_Produto.basEquivalencia = sa_cad_Produto.negProduto.fnChamarTelaCaptura

            If Not objProduto Is Nothing Then
                ' The chosen code goes through fnVerificaProduto, which pads it, fills the
                ' description and updates the product cache.
                txtProduto.Text = objProduto.Coditem

                Call fnVerificaProduto()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Consultar o produto.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    Private Sub sbCarregarProduto()
        Try
            Call fnVerificaProduto()
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar o produto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Disables the form while the client capture screen is open and re-enables it in Finally.
    ''' </summary>
    Private Sub sbConsultaCliente()
        Try
            Me.Enabled = False

            Dim objCliente As sa_cad_Cliente.basCliente = sa_cad_Cliente.negCliente.fnChamarTelaCaptura

            If Not objCliente Is Nothing Then
                txtCliente.Text = objCliente.Codcliente.ToString
                lblCliente.Text = objCliente.Razsocial

                ' Caching the picked code here lets the LostFocus validation skip a second query
                ' for the same client.
                strCodClienteAnt = objCliente.Codcliente.ToString.Trim()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Consultar o Cliente.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    Private Sub sbCarregarCliente()
        Try
            Call fnVerificaCliente()
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar o Cliente.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks in a fixed order: client, then product, then quantity &gt; 0. The first failing check
    ''' shows its own alert and stops creation. The whole step runs with the form disabled.
    ''' </summary>
    Private Sub sbCriarProducao()
        Try
            Me.Enabled = False
            If fnVerificaCliente() Then
                If fnVerificaProduto() Then
                    If fnToDbl(txtQtd.Text) > 0 Then
                        ' The quantity text is converted with fnToDbl and then CInt, so the lot is
                        ' created with a whole number of items.
                        objNegocio.sbCriarLote(txtCliente.Text, txtProduto.Text, CInt(fnToDbl(txtQtd.Text)))
                        ' A filled LoteCarregado after sbCriarLote is the only success signal. On
                        ' success the header is locked and the grids show the new items.
                        If Not objNegocio.LoteCarregado Is Nothing Then
                            Call sbSelecionaCampos()
                            Call sbCarregarGrids()
                            MostraMsg.sbMsgOk("Lote Criado com sucesso.", negProducaoLote.NomeAplicacao)
                        Else
                            MostraMsg.sbMsgOk("O lote não foi criado, favor repitir a operação.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                        End If

                    Else
                        MostraMsg.sbMsgOk("A quantidade deve ser maior que 0, favor informar uma quantidade válida.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                    End If
                Else
                    MostraMsg.sbMsgOk("Produto não encontrado, favor informar um produto válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Cliente não encontrado, favor informar um cliente válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao criar a produção.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling needs two steps: a Yes on the confirmation, then OK on the reason dialog. Only
    ''' the reason read from that dialog is passed to sbCancelarLote, and afterwards only the
    ''' control states are refreshed into the Cancelado mode.
    ''' </summary>
    Private Sub sbCancelarProducao()
        Try
            Me.Enabled = False

            If MostraMsg.sbMsgSimNao("Deseja realmente cancelar a produção?" & vbCrLf & "Esta ação não pode ser revertida.", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                Dim strMotivo As String

                Dim frmMot As New frmMotivoCancelamento("")
                If frmMot.ShowDialog = Windows.Forms.DialogResult.OK Then
                    strMotivo = frmMot.Motivo()

                    objNegocio.sbCancelarLote(strMotivo)

                    Call sbSelecionaCampos()

                    MostraMsg.sbMsgOk("Produção cancelada.", negProducaoLote.NomeAplicacao)
                Else
                    MostraMsg.sbMsgOk("Produção não cancelada.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                End If
                ' The reason dialog is disposed after its Motivo has been read, whether or not it
                ' returned OK.
                frmMot.Dispose()

                frmMot = Nothing
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao cancelar a produção.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens the add dialog with the grouping flag and the current item count. Each chosen product
    ''' is added by one of three calls. Automatic distribution with automatic quantity passes its
    ''' own quantity; automatic distribution with a manual quantity also passes the total; no
    ''' distribution uses the non-distributed call with the total. The lot is saved once, after all
    ''' products, and then the grids are rebuilt.
    ''' </summary>
    Private Sub sbAdicionarPeriferico(ByVal p_blnAgrupamento As Boolean)
        Try
            Me.Enabled = False
            Dim frmAdicionarProdutos As New frmAdicionar(p_blnAgrupamento, objNegocio.LoteCarregado.Itens.Count)

            If frmAdicionarProdutos.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Produtos and Quantidades are read by the same index, so the dialog's quantity
                ' list must line up with its product list.
                For intCont As Integer = 0 To frmAdicionarProdutos.Produtos.Count - 1
                    If frmAdicionarProdutos.DistribuicaoAutomatica Then
                        If frmAdicionarProdutos.QuantidadeAutomatica Then
                            objNegocio.sbAdicionarPeriferico(frmAdicionarProdutos.Produtos(intCont), frmAdicionarProdutos.Quantidades(intCont))
                        Else
                            objNegocio.sbAdicionarPeriferico(frmAdicionarProdutos.Produtos(intCont), frmAdicionarProdutos.Quantidades(intCont), frmAdicionarProdutos.QuantidadeTotal)
                        End If
                    Else
                        objNegocio.sbAdicionarPerifericoNaoDistribuido(frmAdicionarProdutos.Produtos(intCont), frmAdicionarProdutos.QuantidadeTotal)
                    End If
                Next

                objNegocio.sbSalvarLote()
                Call sbCarregarGrids()
            End If
            frmAdicionarProdutos.Dispose()

        Catch ex As Exception
            Throw New Exception("Erro ao adicionar agrupamento.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Hands the lot's peripheral list to the request print dialog; nothing is saved or reloaded
    ''' afterwards.
    ''' </summary>
    Private Sub sbSolicitarPerifericos()
        Try
            Me.Enabled = False

            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim frmImprimir As New frmImprimeSolicitacao(objNegocio.LoteCarregado.Perifericos)
                frmImprimir.ShowDialog()
                frmImprimir.Dispose()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao solicitar periféricos.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens label printing with the lot items and the business object; the screen is not refreshed
    ''' afterwards.
    ''' </summary>
    Private Sub sbImprimirEtiquetas()
        Try
            Me.Enabled = False
            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim frmImp As New frmImprimir(objNegocio.LoteCarregado.Itens, objNegocio)
                frmImp.ShowDialog()
                frmImp.Dispose()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Imprimir as etiquetas.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Concluding a lot: confirm; check that every item row has the same peripheral count and, if
    ''' not, ask whether to go on; run the global series check under a wait message. With no
    ''' conflicts the lot is concluded and the screen refreshed. Otherwise the conflicting lot ids
    ''' are listed and nothing is concluded.
    ''' </summary>
    Private Sub sbConcluirProducao()
        Dim lstPerifericos As List(Of basProducaoPeriferico)

        Try
            Me.Enabled = False

            If MostraMsg.sbMsgSimNao("Deseja realmente concluir a produção?", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                Dim blnContinua As Boolean
                Dim strLotes As String

                blnContinua = True
                ' This check reads grdItens rather than the lot, so it relies on the grid having
                ' been rebuilt from the current lot.
                If Not fnVerificaQuantidesPerifericos() Then
                    If MostraMsg.sbMsgSimNao("Existem itens com quantidades diferentes de periféricos." & vbCrLf & "Deseja concluir a produção mesmo assim?", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta) = MsgBoxResult.Yes Then
                        blnContinua = True

                    Else
                        blnContinua = False

                    End If
                Else
                    blnContinua = True
                End If

                If blnContinua Then
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Verificando séries")
                    ' The returned list holds peripherals whose series clash with other lots; an
                    ' empty list means concluding may proceed.
                    lstPerifericos = objNegocio.fnVerificaSeriesGlobal()
                    MostraMsg.sbFinalizaMsgAguarde()

                    If lstPerifericos.Count = 0 Then
                        MostraMsg.sbIniciaMsgAguarde(-1, -1, "Concluindo lote")
                        objNegocio.sbConcluirLote()

                        sbSelecionaCampos()
                        sbCarregarGrids()
                        MostraMsg.sbFinalizaMsgAguarde()

                    Else
                        ' Builds a distinct list of lot ids as "id, id, " with a trailing
                        ' separator. Prefixing ", " and searching for ", id, " matches whole ids
                        ' only. Example: with strLotes "12, ", id 2 searches ", 2, " in ", 12, "
                        ' and finds nothing, so it is appended; id 12 is found and skipped.
                        strLotes = ""
                        For Each per As basProducaoPeriferico In lstPerifericos
                            If (", " & strLotes).IndexOf(", " & per.Idlote & ", ") = -1 Then
                                strLotes &= per.Idlote & ", "
                            End If
                        Next

                        ' Drops the trailing ", ", for example "12, 2, " becomes "12, 2". The
                        ' string is never empty here because this branch runs only when the list
                        ' has at least one entry.
                        strLotes = strLotes.Substring(0, strLotes.Length - 2)

                        MostraMsg.sbMsgOk("Existem produtos com séries ja utilizadas em outros lotes de produção pendentes e/ou concluídos." & vbCrLf & "Favor verificar serialização." & vbCrLf & "Lote(s): " & strLotes, negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)

                        ' The screen is refreshed even though conclusion was refused, so controls
                        ' and grids reflect the current lot.
                        sbSelecionaCampos()
                        sbCarregarGrids()
                    End If
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao concluir a produção.", ex)
        Finally
            ' Closes the wait message on every path, including errors raised while it was shown.
            MostraMsg.sbFinalizaMsgAguarde()
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Finalizes after confirmation under a wait message. The text returned by fnFinalizarLote is
    ''' appended to the success message, and the wait message is closed before that message box
    ''' appears.
    ''' </summary>
    Private Sub sbFinalizarProducao()
        Try
            Me.Enabled = False
            If MostraMsg.sbMsgSimNao("Deseja realmente finalizar a produção?", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                Dim strPerifericosInativos As String

                MostraMsg.sbIniciaMsgAguarde(-1, -1, "Finalizando lote")

                strPerifericosInativos = objNegocio.fnFinalizarLote()

                sbSelecionaCampos()
                sbCarregarGrids()

                MostraMsg.sbFinalizaMsgAguarde()

                MostraMsg.sbMsgOk("Lote finalizado com sucesso." & vbCrLf & strPerifericosInativos, negProducaoLote.NomeAplicacao)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao finalizar a produção.", ex)
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens serialization only for the entries of the clicked product whose Serializa is "SIM".
    ''' For a product with no serialized entries nothing happens. After the dialog closes the lot is
    ''' always saved and the screen refreshed.
    ''' </summary>
    Private Sub sbSerializacao(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False
            If Not objNegocio.LoteCarregado Is Nothing Then
                ' Codes are compared trimmed and upper-cased on both sides, so case and padding
                ' spaces in the grid or the lot do not block a match.
                Dim strItem As String = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                Dim lstPerifericos As List(Of basProducaoPeriferico)

                lstPerifericos = objNegocio.LoteCarregado.Perifericos
                lstPerifericos = lstPerifericos.FindAll(Function(per) per.Codmat.Trim.ToUpper = strItem.Trim.ToUpper And per.Serializa.Trim.ToUpper = "SIM")

                If lstPerifericos.Count > 0 Then
                    Dim frmSer As New frmSerializacao(lstPerifericos, objNegocio, True)
                    frmSer.ShowDialog()

                    lstPerifericos = frmSer.Perifericos
                    frmSer.Dispose()
                    objNegocio.sbSalvarLote()

                    sbSelecionaCampos()
                    sbCarregarGrids()
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir serialização.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' An item whose status is "OK" goes through confirmation and a reason dialog before
    ''' sbCancelarItem. Any other status means the item was already cancelled, so its stored reason
    ''' is shown read-only instead.
    ''' </summary>
    Private Sub sbCancelarItem(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False

            ' The item id is read back from the hidden grid cell that sbCarregarGrids filled with
            ' Iditem.
            Dim intItem As Integer = fnToDbl(grdItens.Rows(p_intListIndex).Cells("colIDItem").Value.ToString.Trim.ToUpper)
            Dim strMotivo As String

            If grdItens.Rows(p_intListIndex).Cells("colStatusItem").Value.ToString.Trim.ToUpper = "OK" Then
                If MostraMsg.sbMsgSimNao("Deseja realmente cancelar o item " & intItem & "?" & vbCrLf & "Esta ação não pode ser revertida.", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                    Dim frmMot As New frmMotivoCancelamento("")
                    If frmMot.ShowDialog = Windows.Forms.DialogResult.OK Then
                        strMotivo = frmMot.Motivo()

                        objNegocio.sbCancelarItem(strMotivo, intItem)

                        sbSelecionaCampos()
                        sbCarregarGrids()

                        MostraMsg.sbMsgOk("Item " & CStr(intItem) & " cancelado.", negProducaoLote.NomeAplicacao)

                    Else
                        MostraMsg.sbMsgOk("Item " & CStr(intItem) & " não cancelado.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)

                    End If
                    frmMot.Dispose()

                    frmMot = Nothing
                End If
            Else

                Dim objItem As basProducaoItemExtendido
                ' The lookup is by Iditem; if no item matches, Find returns Nothing and no dialog
                ' opens.
                objItem = objNegocio.LoteCarregado.Itens.Find(Function(Item) Item.Iditem = intItem)

                If Not objItem Is Nothing Then
                    Dim frmMot As New frmMotivoCancelamento(objItem.Motcancelamento)
                    frmMot.ShowDialog()
                    frmMot.Dispose()

                    frmMot = Nothing
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao excluir item.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Removal is refused while the grid has one row or fewer, so a lot always keeps at least one
    ''' item. Only items with status "OK" can be removed, and for other statuses nothing happens and
    ''' no message is shown.
    ''' </summary>
    Private Sub sbRemoverItem(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False
            If grdItens.Rows.Count > 1 Then
                Dim intItem As Integer = fnToDbl(grdItens.Rows(p_intListIndex).Cells("colIDItem").Value.ToString.Trim.ToUpper)

                If grdItens.Rows(p_intListIndex).Cells("colStatusItem").Value.ToString.Trim.ToUpper = "OK" Then
                    If MostraMsg.sbMsgSimNao("Deseja realmente remover o item " & CStr(intItem) & "?" & vbCrLf & "Esta ação não pode ser revertida.", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                        ' After removal both the control states and the grids are rebuilt from the
                        ' lot.
                        objNegocio.sbRemoverItem(intItem)

                        sbSelecionaCampos()
                        sbCarregarGrids()
                        MostraMsg.sbMsgOk("Item " & CStr(intItem) & " removido.", negProducaoLote.NomeAplicacao)
                    Else
                        MostraMsg.sbMsgOk("Item " & CStr(intItem) & " não removido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                    End If
                End If
            Else
                MostraMsg.sbMsgOk("Não é possível remover o último item.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Remover item.", ex)
        Finally
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' After confirmation, the single-argument sbRemoverPeriferico is called with the clicked row's
    ''' code. The lot is then saved and the grids rebuilt, so the row shows whatever units of that
    ''' code remain.
    ''' </summary>
    Private Sub sbExcluirPeriferico(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False

            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim strItem As String = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                If MostraMsg.sbMsgSimNao("Deseja realmente excluir o produto " & strItem & "?" & vbCrLf & "Esta ação não pode ser revertida.", negProducaoLote.NomeAplicacao, ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                    objNegocio.sbRemoverPeriferico(strItem)
                    objNegocio.sbSalvarLote()

                    sbCarregarGrids()
                    MostraMsg.sbMsgOk("Periférico removido.", negProducaoLote.NomeAplicacao)
                Else
                    MostraMsg.sbMsgOk("Periférico não removido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao excluir periférico.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Works from the difference between the current and the new item count. For example, current 5
    ''' and new 3 removes 2 items, while current 5 and new 8 adds 3. The current count is read from
    ''' txtQtd, which holds the lot quantity.
    ''' </summary>
    Private Sub SbAlteraQuantidadeItens()
        Try
            Me.Enabled = False
            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim intQtdAtual As Integer = CInt(fnToDbl(txtQtd.Text))

                Dim frmAlteraQtd As New frmAlteraQuantidade(intQtdAtual)
                If frmAlteraQtd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim intNovaQtd As Integer = frmAlteraQtd.NovaQuantidade

                    If intNovaQtd <> intQtdAtual Then
                        If intNovaQtd < intQtdAtual Then
                            objNegocio.sbRemoverItens(intQtdAtual - intNovaQtd)
                        Else
                            objNegocio.sbAdicionarItens(intNovaQtd - intQtdAtual)
                        End If

                        txtQtd.Text = intNovaQtd
                    End If

                    ' Qtdmat is taken from the real item count rather than the typed value, and
                    ' the lot is saved even when the count did not change.
                    objNegocio.LoteCarregado.Qtdmat = objNegocio.LoteCarregado.Itens.Count
                    objNegocio.sbSalvarLote()

                    Call sbCarregarGrids()

                End If
                frmAlteraQtd.Dispose()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar a quantidade de itens.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Same difference logic for one peripheral row. For example, 4 to 1 calls
    ''' sbRemoverPeriferico(code, 3), and 4 to 6 adds 2 through the non-distributed call. The row
    ''' quantity counts both distributed and non-distributed units, as built by sbCarregarGrids.
    ''' </summary>
    Private Sub sbAlterarPeriferico(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False
            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim strMat As String = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                Dim intQtdAtual As Integer = CInt(fnToDbl(grdPerifericos.Rows(p_intListIndex).Cells("colQuantidadeMat").Value.ToString.Trim.ToUpper))

                Dim frmAlteraQtd As New frmAlteraQuantidade(intQtdAtual)
                If frmAlteraQtd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim intNovaQtd As Integer = frmAlteraQtd.NovaQuantidade

                    If intNovaQtd <> intQtdAtual Then
                        If intNovaQtd < intQtdAtual Then
                            objNegocio.sbRemoverPeriferico(strMat, intQtdAtual - intNovaQtd)
                        Else
                            objNegocio.sbAdicionarPerifericoNaoDistribuido(strMat, intNovaQtd - intQtdAtual)
                        End If
                    End If

                    objNegocio.sbSalvarLote()
                    Call sbCarregarGrids()
                End If
                frmAlteraQtd.Dispose()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar periférico.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Items with status "OK" open the editor. It works on the business object while the lot is
    ''' neither finalized nor cancelled, and otherwise on the lot alone as a read-only view. Non-OK
    ''' items are routed to sbCancelarItem, which shows their cancel reason.
    ''' </summary>
    Private Sub sbDetalheProduto(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False

            If grdItens.Rows(p_intListIndex).Cells("colStatusItem").Value.ToString.Trim.ToUpper = "OK" Then
                Dim frmDetalhes As frmEditarItem
                Dim intItem As Integer = fnToDbl(grdItens.Rows(p_intListIndex).Cells("colIDItem").Value.ToString.Trim.ToUpper)

                If objNegocio.LoteCarregado.Status.Trim.ToUpper <> "FINALIZADO" And objNegocio.LoteCarregado.Status.Trim.ToUpper <> "CANCELADO" Then
                    frmDetalhes = New frmEditarItem(objNegocio, intItem)
                Else
                    frmDetalhes = New frmEditarItem(objNegocio.LoteCarregado, intItem)
                End If

                frmDetalhes.ShowDialog()
                ' The editor's Negocio replaces objNegocio, so the rest of the screen works on the
                ' instance the dialog used.
                objNegocio = frmDetalhes.Negocio
                frmDetalhes.Dispose()

                frmDetalhes = Nothing
                ' Saving and refreshing happen only in editable states, so a read-only view writes
                ' nothing back.
                If objNegocio.LoteCarregado.Status.Trim.ToUpper <> "FINALIZADO" And objNegocio.LoteCarregado.Status.Trim.ToUpper <> "CANCELADO" Then
                    objNegocio.sbSalvarLote()

                    Call sbCarregarGrids()
                    Call sbSelecionaCampos()
                End If
            Else
                Call sbCancelarItem(p_intListIndex)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao exibir detalhes do item.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Opens distribution for the clicked product code and description, adopts the dialog's
    ''' business object, then always saves and refreshes the grids and control states.
    ''' </summary>
    Private Sub sbDistribuicaoPeriferico(ByVal p_intListIndex As Integer)
        Try
            Me.Enabled = False

            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim strCodigo As String
                Dim strDescricao As String

                strCodigo = grdPerifericos.Rows(p_intListIndex).Cells("colCodMat").Value.ToString.Trim.ToUpper
                strDescricao = grdPerifericos.Rows(p_intListIndex).Cells("colDescricaoMat").Value.ToString.Trim.ToUpper

                Dim frmDist As New frmDistribuicao(objNegocio, strCodigo, strDescricao)
                frmDist.ShowDialog()
                objNegocio = frmDist.Negocio
                frmDist.Dispose()
                frmDist = Nothing

                objNegocio.sbSalvarLote()

                Call sbCarregarGrids()
                Call sbSelecionaCampos()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao exibir distribuicao de periféricos.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Saves and reloads the grids only when a lot is loaded; with no lot it does nothing.
    ''' </summary>
    Private Sub sbSalvarProducao()
        Try
            If Not objNegocio.LoteCarregado Is Nothing Then
                objNegocio.sbSalvarLote()
                Call sbCarregarGrids()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the current lot is saved first, then dropped. The grids are emptied and the
    ''' screen goes back to entry mode through sbCarregarTela.
    ''' </summary>
    Private Sub sbNovaProducao()
        Try
            Me.Enabled = False

            Call sbSalvarProducao()

            objNegocio.LoteCarregado = Nothing

            ' With LoteCarregado set to Nothing this only clears the rows, because Rows.Clear runs
            ' before the lot check.
            Call sbCarregarGrids()
            Call sbCarregarTela()

        Catch ex As Exception
            Throw New Exception("Erro ao criar uma nova producao.", ex)
        Finally
            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds both grids from the lot. Items get one row each with their peripheral count and
    ''' status icons. Peripherals are grouped into one row per Codmat, and every entry adds 1 unit:
    ''' first the distributed Perifericos, then NaoDistribuidos. For example, 3 distributed and 2
    ''' non-distributed entries of one code give a single row with quantity 5 and the attention
    ''' icon.
    ''' </summary>
    Private Sub sbCarregarGrids()
        Try
            Dim intRowIndex As Integer
            Dim colPerifericos As List(Of basProducaoPeriferico)

            grdItens.Rows.Clear()
            grdPerifericos.Rows.Clear()

            If Not objNegocio.LoteCarregado Is Nothing Then
                For Each item As basProducaoItemExtendido In objNegocio.LoteCarregado.Itens
                    ' Rows.Add returns the new row index, which is used to fill the cells by
                    ' column name.
                    Dim intLinha As Integer = grdItens.Rows.Add()
                    grdItens.Rows(intLinha).Cells("colIDItem").Value = item.Iditem
                    ' The item description is the lot description followed by the item id, for
                    ' example "KIT (7)".
                    grdItens.Rows(intLinha).Cells("colDescricaoItem").Value = objNegocio.LoteCarregado.Descricao.Trim & " (" & item.Iditem & ")"
                    grdItens.Rows(intLinha).Cells("colQtdPerifericos").Value = item.Perifericos.Count
                    grdItens.Rows(intLinha).Cells("colStatusItem").Value = item.Status

                    ' Items that are not "OK" show the delete icon in both the edit and the cancel
                    ' columns, which marks them as cancelled.
                    If item.Status.Trim.ToUpper = "OK" Then
                        grdItens.Rows(intLinha).Cells("colEditarItem").Value = My.Resources.document_edit
                    Else
                        grdItens.Rows(intLinha).Cells("colEditarItem").Value = My.Resources.document_delete
                    End If

                    If item.Status.Trim.ToUpper = "OK" Then
                        grdItens.Rows(intLinha).Cells("colCancelarItem").Value = My.Resources.Cancelar_p
                    Else
                        grdItens.Rows(intLinha).Cells("colCancelarItem").Value = My.Resources.document_delete
                    End If

                    grdItens.Rows(intLinha).Cells("colRemoverItem").Value = My.Resources.navigate_minus

                    grdItens.Rows(intLinha).Tag = item
                Next

                colPerifericos = objNegocio.LoteCarregado.Perifericos
                For Each periferico As basProducaoPeriferico In colPerifericos
                    ' Returns the existing row for this code, or -1 to create one, so repeated
                    ' codes add to the quantity instead of making new rows.
                    intRowIndex = fnVerificaGridPerifericos(periferico.Codmat)
                    If intRowIndex = -1 Then
                        intRowIndex = grdPerifericos.Rows.Add()

                        grdPerifericos.Rows(intRowIndex).Cells("colCodMat").Value = periferico.Codmat
                        grdPerifericos.Rows(intRowIndex).Cells("colDescricaoMat").Value = periferico.Descricao.Trim
                        ' A new row starts at quantity 1 because each peripheral entry counts as
                        ' one unit.
                        grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value = 1
                        grdPerifericos.Rows(intRowIndex).Cells("colDistribuir").Value = My.Resources.box_Ok
                        grdPerifericos.Rows(intRowIndex).Cells("colExcluirMat").Value = My.Resources.Cancelar_p
                    Else
                        grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value = CInt(fnToDbl(grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value)) + 1
                    End If
                Next

                For Each naodistribuido As basProducaoNaoDistribuidos In objNegocio.LoteCarregado.NaoDistribuidos
                    intRowIndex = fnVerificaGridPerifericos(naodistribuido.Codmat)
                    If intRowIndex = -1 Then
                        intRowIndex = grdPerifericos.Rows.Add()

                        grdPerifericos.Rows(intRowIndex).Cells("colCodMat").Value = naodistribuido.Codmat
                        grdPerifericos.Rows(intRowIndex).Cells("colDescricaoMat").Value = naodistribuido.Descricao.Trim
                        grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value = 1
                        grdPerifericos.Rows(intRowIndex).Cells("colExcluirMat").Value = My.Resources.Cancelar_p
                    Else
                        grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value = CInt(fnToDbl(grdPerifericos.Rows(intRowIndex).Cells("colQuantidadeMat").Value)) + 1
                    End If

                    ' Set on every non-distributed entry, so any non-distributed unit turns the
                    ' whole row's distribution icon to attention, even over a box_Ok set by the
                    ' distributed loop.
                    grdPerifericos.Rows(intRowIndex).Cells("colDistribuir").Value = My.Resources.boxAtencao_p
                Next

                ' The colors chosen by sbSelecionaCampos are applied to both normal and selected
                ' cells, so selecting a row does not hide the editable hint.
                grdItens.Columns("colEditarItem").DefaultCellStyle.BackColor = clrCorEditavelItens
                grdItens.Columns("colEditarItem").DefaultCellStyle.SelectionBackColor = clrCorEditavelItens

                grdItens.Columns("colCancelarItem").DefaultCellStyle.BackColor = clrCorEditavelItens
                grdItens.Columns("colCancelarItem").DefaultCellStyle.SelectionBackColor = clrCorEditavelItens

                grdItens.Columns("colRemoverItem").DefaultCellStyle.BackColor = clrCorEditavelPerifericos
                grdItens.Columns("colRemoverItem").DefaultCellStyle.SelectionBackColor = clrCorEditavelPerifericos

                grdPerifericos.Columns("colQuantidadeMat").DefaultCellStyle.BackColor = clrCorEditavelPerifericos
                grdPerifericos.Columns("colQuantidadeMat").DefaultCellStyle.SelectionBackColor = clrCorEditavelPerifericos

                grdPerifericos.Columns("colDistribuir").DefaultCellStyle.BackColor = clrCorEditavelPerifericos
                grdPerifericos.Columns("colDistribuir").DefaultCellStyle.SelectionBackColor = clrCorEditavelPerifericos

                grdPerifericos.Columns("colExcluirMat").DefaultCellStyle.BackColor = clrCorEditavelPerifericos
                grdPerifericos.Columns("colExcluirMat").DefaultCellStyle.SelectionBackColor = clrCorEditavelPerifericos

                grdPerifericos.Columns("colSerializado").DefaultCellStyle.BackColor = clrCorEditavelPerifericos
                grdPerifericos.Columns("colSerializado").DefaultCellStyle.SelectionBackColor = clrCorEditavelPerifericos
                ' Both checks walk the finished peripheral rows, so they must run after the rows
                ' are built.
                Call sbVerificarSerializacaoGrid()
                Call sbVerificarEstoqueGrid()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index of the first peripheral row whose code matches, trimmed and
    ''' case-insensitive, or -1 when there is none; the scan is linear over all rows.
    ''' </summary>
    Private Function fnVerificaGridPerifericos(p_strCodigo As String) As Integer
        Try
            Dim intRowIndex As Integer = -1

            For intCont As Integer = 0 To grdPerifericos.Rows.Count - 1
                If grdPerifericos.Rows(intCont).Cells("colCodMat").Value.ToString.Trim.ToUpper = p_strCodigo.Trim.ToUpper Then
                    intRowIndex = intCont
                    Exit For
                End If
            Next

            fnVerificaGridPerifericos = intRowIndex

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the lot has at least one item, every item has at least one
    ''' peripheral, and no peripheral with Serializa "SIM" has an empty Serie. With no lot loaded it
    ''' returns True. The inner Exit For leaves only the peripheral loop, but blnRet stays False, so
    ''' the result is the same.
    ''' </summary>
    Private Function fnVerificarSerializacao() As Boolean
        Try
            Dim blnRet As Boolean = True

            If Not objNegocio.LoteCarregado Is Nothing Then
                If objNegocio.LoteCarregado.Itens.Count > 0 Then
                    For Each item As basProducaoItemExtendido In objNegocio.LoteCarregado.Itens
                        If item.Perifericos.Count > 0 Then
                            For Each per As basProducaoPeriferico In item.Perifericos
                                If per.Serie.Trim = "" And per.Serializa.Trim.ToUpper = "SIM" Then
                                    blnRet = False
                                    Exit For
                                End If

                                If Not blnRet Then
                                    Exit For
                                End If
                            Next
                        Else
                            blnRet = False
                            Exit For
                        End If
                    Next
                Else
                    blnRet = False
                End If
            End If

            fnVerificarSerializacao = blnRet

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sets each peripheral row's icon and hidden colSerializadoOk flag. Rows start at attention
    ''' with flag "NAO". Any serialized entry without a series forces attention and stops the loop;
    ''' otherwise the last entry decides: "NAO" gives a blank icon, and any other value gives OK
    ''' with flag "SIM". Only distributed Perifericos are checked, so a code with only
    ''' non-distributed units keeps the attention icon.
    ''' </summary>
    Private Sub sbVerificarSerializacaoGrid()
        Try
            Dim colPerifericosItem As List(Of basProducaoPeriferico)
            Dim colPerifericos As List(Of basProducaoPeriferico)
            Dim strItem As String

            colPerifericos = objNegocio.LoteCarregado.Perifericos

            For intCont As Integer = 0 To grdPerifericos.Rows.Count - 1
                strItem = grdPerifericos.Rows(intCont).Cells("colCodMat").Value.ToString.Trim
                colPerifericosItem = colPerifericos.FindAll(Function(per) per.Codmat.Trim.ToUpper = strItem.Trim.ToUpper)

                grdPerifericos.Rows(intCont).Cells("colSerializado").Value = My.Resources.PodutoAtencao_p
                grdPerifericos.Rows(intCont).Cells("colSerializadoOk").Value = "NAO"

                For Each per As basProducaoPeriferico In colPerifericosItem
                    If per.Serie.Trim = "" And per.Serializa.Trim.ToUpper = "SIM" Then
                        grdPerifericos.Rows(intCont).Cells("colSerializado").Value = My.Resources.PodutoAtencao_p
                        grdPerifericos.Rows(intCont).Cells("colSerializadoOk").Value = "NAO"

                        Exit For
                    ElseIf per.Serializa.Trim.ToUpper = "NAO" Then
                        grdPerifericos.Rows(intCont).Cells("colSerializado").Value = My.Resources.branco
                        grdPerifericos.Rows(intCont).Cells("colSerializadoOk").Value = "NAO"

                    Else
                        grdPerifericos.Rows(intCont).Cells("colSerializado").Value = My.Resources.ProdutoOK
                        grdPerifericos.Rows(intCont).Cells("colSerializadoOk").Value = "SIM"
                    End If
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Asks the business object for the production stock of each row's code and marks the row OK
    ''' when the row quantity fits. For example, quantity 5 with stock 4 gets the warning icon.
    ''' There is one stock query per row.
    ''' </summary>
    Private Sub sbVerificarEstoqueGrid()
        Try
            Dim strItem As String
            Dim intQtd As Integer
            Dim intEstoque As Integer

            For intCont As Integer = 0 To grdPerifericos.Rows.Count - 1
                strItem = grdPerifericos.Rows(intCont).Cells("colCodMat").Value.ToString.Trim
                intQtd = fnToDbl(grdPerifericos.Rows(intCont).Cells("colQuantidadeMat").Value.ToString.Trim)

                intEstoque = objNegocio.fnConsultaEstoqueProducao(strItem)

                If intQtd <= intEstoque Then
                    grdPerifericos.Rows(intCont).Cells("colEstoque").Value = My.Resources.Ok_p
                Else
                    grdPerifericos.Rows(intCont).Cells("colEstoque").Value = My.Resources.Cuidado
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Compares every item row's peripheral count with the first row's; for example, counts 2, 2, 3
    ''' give False. Cancelled items are rows too, so they take part, and an empty grid also returns
    ''' False.
    ''' </summary>
    Private Function fnVerificaQuantidesPerifericos() As Boolean
        Try
            Dim blnRet As Boolean = True
            Dim intQtd As Integer

            If grdItens.Rows.Count > 0 Then
                intQtd = fnToDbl(grdItens.Rows(0).Cells("colQtdPerifericos").Value)

                For intCont As Integer = 0 To grdItens.Rows.Count - 1
                    If intQtd <> CInt(fnToDbl(grdItens.Rows(intCont).Cells("colQtdPerifericos").Value)) Then
                        blnRet = False
                        Exit For
                    End If
                Next
            Else
                blnRet = False
            End If

            fnVerificaQuantidesPerifericos = blnRet

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' When the typed client equals the cached one and is not empty, it returns True at once.
    ''' Otherwise it clears the name, returns False for an empty box, or looks the client up. A miss
    ''' clears the box, and the cache always takes the final text. For example, cache "15" and text
    ''' "16" not found leaves the box empty, sets the cache to "" and returns False.
    ''' </summary>
    Private Function fnVerificaCliente() As Boolean
        Try
            Dim blnOk As Boolean = False

            If strCodClienteAnt.Trim <> txtCliente.Text.Trim Or txtCliente.Text.Trim = "" Then
                lblCliente.Text = ""

                If txtCliente.Text.Trim <> "" Then
                    Dim negCliente As New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)
                    ' Quotes, double dashes and asterisks are stripped from the code before it is
                    ' passed to the lookup.
                    Dim objCliente As sa_cad_Cliente.basCliente = negCliente.fnConsultaUnico(Config.Empresa, txtCliente.Text.Replace("'", "").Replace("--", "").Replace("*", ""))
                    negCliente.Dispose()

                    If Not objCliente Is Nothing Then
                        lblCliente.Text = objCliente.Razsocial.Trim
                        blnOk = True
                    Else
                        txtCliente.Text = ""
                    End If

                    strCodClienteAnt = txtCliente.Text.Trim
                End If
            Else
                blnOk = True
            End If

            fnVerificaCliente = blnOk

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same cache logic as fnVerificaCliente, but the code is first left-padded with zeros to
    ''' Config.IN_TamCodigoItem. For example, width 6 turns "123" into "000123" before the lookup,
    ''' and that padded text becomes the cache. Retyping "123" differs from the cache, so it is
    ''' looked up again. PadLeft never shortens longer codes.
    ''' </summary>
    Private Function fnVerificaProduto() As Boolean
        Try
            Dim blnOk As Boolean = False

            If strCodProdAnt.Trim <> txtProduto.Text.Trim Or txtProduto.Text.Trim = "" Then
                lblDescricaoProduto.Text = ""

                If txtProduto.Text.Trim <> "" Then
                    txtProduto.Text = txtProduto.Text.PadLeft(CInt(Config.IN_TamCodigoItem), "0"c)

                    Dim negProduto As New sa_cad_Produto.negProduto(Config.Empresa, Config.Usuario)
                    Dim objProduto As List(Of sa_cad_Produto.basProduto) = negProduto.fnConsulta01(Config.Empresa, txtProduto.Text.Replace("'", "").Replace("--", "").Replace("*", ""))
                    negProduto.Dispose()

                    ' The lookup returns a list; any match counts as found, and the first entry
                    ' supplies the description.
                    If objProduto.Count > 0 Then
                        lblDescricaoProduto.Text = objProduto.First.Dscitem.Trim
                        blnOk = True
                    Else
                        txtProduto.Text = ""
                    End If

                    strCodProdAnt = txtProduto.Text.Trim
                End If
            Else
                blnOk = True
            End If


            fnVerificaProduto = blnOk

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Shows the lot's stored cancel reason in the reason dialog; it does nothing when no lot is
    ''' loaded.
    ''' </summary>
    Private Sub sbExibeMotivoCancelamento()
        Try
            If Not objNegocio.LoteCarregado Is Nothing Then
                Dim frmMot As New frmMotivoCancelamento(objNegocio.LoteCarregado.Motcancelamento)
                frmMot.ShowDialog()
                frmMot.Dispose()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao exibir o motivo do cancelamento do lote.", ex)
        End Try
    End Sub

#End Region

#Region "Metodos de finalização"

    ''' <summary>
    ''' Public so that the Load failure path, the Escape key and the Sair button all close the form
    ''' the same way.
    ''' </summary>
    Public Sub sbSair()
        Try
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

End Class
