' Maintains one company's group records. It lists the groups of the type picked in cbGrupo in a
' grid, loads the clicked group into edit fields bound to objFiltro plus check boxes, and inserts,
' updates or deletes through NegGrupo. On Load, sbCarretgarTela calls sbCarregarGrid to set up
' bindings and combo items, then sbCarregarTiposGrupo, whose type selection triggers sbPesquisar,
' which in turn calls sbCapturar(0). objGrupos and objFiltroGruposResumo are built in the same
' order, so a grid row index picks the matching group. Private helpers wrap failures in an
' Exception with a context message, and each event handler reports it through sbMsgErro.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmManutencaoGrupo

    Dim intEmpresa As Integer
    Dim strUsuario As String
    Dim intTipo As Integer
    Private objNegGrupo As NegGrupo
    ''' <summary>
    ''' Edit object behind objBindingFiltros; sbCapturar replaces it with a new instance on each
    ''' selection so the bound text boxes refresh.
    ''' </summary>
    Private objFiltro As basFiltrosGrupo
    ''' <summary>
    ''' Summary rows shown in grdGrupos, one per entry of objGrupos and in the same order.
    ''' </summary>
    Private objFiltroGruposResumo As List(Of basFiltrosGrupoResumo)
    Private objBinding As BindingSource
    Private objBindingFiltros As BindingSource
    ''' <summary>
    ''' Full group records for the current type, ordered by Codigo; sbCapturar indexes into this
    ''' list with the grid row index.
    ''' </summary>
    Private objGrupos As List(Of basGrupo)
    ''' <summary>
    ''' Group that Alterar and Excluir act on; it is Nothing when the last search found no rows,
    ''' which those methods check for.
    ''' </summary>
    Private objGrupoSelecionado As basGrupo
    Private objNegNivel As negNivel

    ''' <summary>
    ''' Sets objGrupoSelecionado to an empty basGrupo rather than Nothing, so sbCarregarGrid can
    ''' read its Mpdobem during Load.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        InitializeComponent()
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        objNegGrupo = New NegGrupo(p_intEmpresa, p_strUsuario)
        objFiltro = New basFiltrosGrupo
        objBindingFiltros = New BindingSource()
        objBinding = New BindingSource()
        objGrupos = New List(Of basGrupo)
        objFiltroGruposResumo = New List(Of basFiltrosGrupoResumo)
        objGrupoSelecionado = New basGrupo
        objNegNivel = New negNivel(p_intEmpresa, p_strUsuario)
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts run the same routines as the buttons and menus. Each test requires
    ''' exactly Ctrl as the modifier, so Ctrl+Shift+I, for example, does nothing.
    ''' </summary>
    Private Sub frmManutencaoGrupo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.N And e.Modifiers = Keys.Control Then
                objNegNivel.sbAbreTelaEstruturaDeNiveis(intEmpresa, strUsuario)
            End If
            If e.KeyCode = Keys.B And e.Modifiers = Keys.Control Then
                objNegGrupo.sbAbreTelaBloqueiaEstoqueNegativo(intEmpresa, strUsuario)
            End If
            If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
                sbLimpaCampos()
            End If
            If e.KeyCode = Keys.I And e.Modifiers = Keys.Control Then
                sbIncluir()
            End If
            If e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then
                sbAlterar()
            End If
            If e.KeyCode = Keys.E And e.Modifiers = Keys.Control Then
                sbExcluir()
            End If
            If e.KeyCode = Keys.G And e.Modifiers = Keys.Control Then
                objNegGrupo.sbAbreTelaRelatorioGrupo(intEmpresa, strUsuario)
            End If
            ' Escape closes the form only when no modifier key is held.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Any failure raised during setup arrives here wrapped by the helper that failed, and it is
    ''' shown instead of stopping the form from opening.
    ''' </summary>
    Private Sub frmManutencaoGrupo_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            sbCarretgarTela()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdGrupos_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdGrupos.CellClick
        Try
            ' Header clicks give RowIndex -1 and are ignored.
            If e.RowIndex >= 0 Then
                sbCapturar(e.RowIndex)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Each type change reloads the grid, filtered by the newly selected type.
    ''' </summary>
    Private Sub cbGrupo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGrupo.SelectedIndexChanged
        Try
            sbPesquisar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke in the code and level boxes is passed to fnSoValor with False as the third
    ''' argument, and the returned character replaces the typed one.
    ''' </summary>
    Private Sub GeralNumero_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress, txtNivel.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, False)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same as GeralNumero_KeyPress but passes True as the third argument of fnSoValor.
    ''' </summary>
    Private Sub GeralNumeroComVirgula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtBonificacao.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The three MP do Bem boxes act as a group where at most one can be checked, although all
    ''' three may be clear. Clearing the other two fires their handlers, but those handlers only act
    ''' when their own box is checked, so the calls do not cascade.
    ''' </summary>
    Private Sub chkMPBemItens_CheckedChanged(sender As Object, e As EventArgs) Handles chkMPBemItens.CheckedChanged
        Try
            If chkMPBemItens.Checked Then
                chkMPBemMestre.Checked = False
                chkMPBemUnico.Checked = False
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkMPBemMestre_CheckedChanged(sender As Object, e As EventArgs) Handles chkMPBemMestre.CheckedChanged
        Try
            If chkMPBemMestre.Checked Then
                chkMPBemItens.Checked = False
                chkMPBemUnico.Checked = False
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkMPBemUnico_CheckedChanged(sender As Object, e As EventArgs) Handles chkMPBemUnico.CheckedChanged
        Try
            If chkMPBemUnico.Checked Then
                chkMPBemItens.Checked = False
                chkMPBemMestre.Checked = False
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region "Botões e menus"

    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub NíveisToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NíveisToolStripMenuItem.Click
        Try
            objNegNivel.sbAbreTelaEstruturaDeNiveis(intEmpresa, strUsuario)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub BloqueiaEstoqueNegativoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BloqueiaEstoqueNegativoToolStripMenuItem.Click
        Try
            objNegGrupo.sbAbreTelaBloqueiaEstoqueNegativo(intEmpresa, strUsuario)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnIncluir_Click(sender As Object, e As EventArgs) Handles btnIncluir.Click
        Try
            sbIncluir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAlterar_Click(sender As Object, e As EventArgs) Handles btnAlterar.Click
        Try
            sbAlterar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub LimpaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LimpaToolStripMenuItem.Click
        Try
            sbLimpaCampos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Try
            sbExcluir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub IncluirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncluirToolStripMenuItem.Click
        Try
            sbIncluir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AlterarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlterarToolStripMenuItem.Click
        Try
            sbAlterar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub ExcluirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirToolStripMenuItem.Click
        Try
            sbExcluir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub ImprimirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimirToolStripMenuItem.Click
        Try
            objNegGrupo.sbAbreTelaRelatorioGrupo(intEmpresa, strUsuario)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnFoto_Click(sender As Object, e As EventArgs) Handles btnFoto.Click
        Try
            sbSelecionarFotoGrupo()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecking Etapas clears and disables the six stage boxes, so fnRetornaEtapas never sees
    ''' stale values. Checking it only re-enables the boxes; their values stay clear until the user
    ''' sets them or sbCapturar loads them.
    ''' </summary>
    Private Sub chkEtapas_CheckedChanged(sender As Object, e As EventArgs) Handles chkEtapas.CheckedChanged
        Try
            If chkEtapas.Checked = False Then
                chkDigitado.Checked = False
                chkDigitado.Enabled = False
                chkPreparacao.Checked = False
                chkPreparacao.Enabled = False
                chkPronto.Checked = False
                chkPronto.Enabled = False
                chkEntregue.Checked = False
                chkEntregue.Enabled = False
                chkAprovacao.Checked = False
                chkAprovacao.Enabled = False
                chkEnviado.Checked = False
                chkEnviado.Enabled = False
            Else
                chkDigitado.Enabled = True
                chkPreparacao.Enabled = True
                chkPronto.Enabled = True
                chkEntregue.Enabled = True
                chkAprovacao.Enabled = True
                chkEnviado.Enabled = True
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Sub & Função"

    ''' <summary>
    ''' Order matters: sbCarregarGrid must add the bindings and combo items before
    ''' sbCarregarTiposGrupo selects a type, because that selection starts a search that fills those
    ''' controls.
    ''' </summary>
    Private Sub sbCarretgarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            ' Shows the file version of the running assembly in the title bar.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            sbCarregarGrid()
            sbCarregarTiposGrupo()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must run only once. Adding a second binding to the same control property raises an exception
    ''' in Windows Forms.
    ''' </summary>
    Private Sub sbCarregarGrid()
        Try
            objBinding.DataSource = objFiltroGruposResumo
            grdGrupos.DataSource = objBinding
            objBindingFiltros.DataSource = objFiltro
            ' Each field is bound to a property of the objFiltro currently in objBindingFiltros,
            ' so assigning a new DataSource later refills all of these controls at once.
            txtCodigo.DataBindings.Add("Text", objBindingFiltros, "Codigo")
            txtNome.DataBindings.Add("Text", objBindingFiltros, "Nome")
            txtNivel.DataBindings.Add("Text", objBindingFiltros, "Nivel")
            cbGrupo.DataBindings.Add("Text", objBindingFiltros, "Tipo")
            txtFoto.DataBindings.Add("Text", objBindingFiltros, "Foto")
            cbTipoNivel.DataBindings.Add("Text", objBindingFiltros, "TipoNivel")
            cbContaCliente.DataBindings.Add("Text", objBindingFiltros, "ContaCliente")
            txtBonificacao.DataBindings.Add("Text", objBindingFiltros, "Bonificacao")
            txtMensagem.DataBindings.Add("Text", objBindingFiltros, "Mensagem")

            ' At load time this reads the empty basGrupo created in the constructor. Any value
            ' other than 1, 2 or 3 leaves all three boxes clear.
            If objGrupoSelecionado.Mpdobem = "1" Then
                chkMPBemItens.Checked = True
                chkMPBemMestre.Checked = False
                chkMPBemUnico.Checked = False
            ElseIf objGrupoSelecionado.Mpdobem = "2" Then
                chkMPBemItens.Checked = False
                chkMPBemMestre.Checked = True
                chkMPBemUnico.Checked = False
            ElseIf objGrupoSelecionado.Mpdobem = "3" Then
                chkMPBemItens.Checked = False
                chkMPBemMestre.Checked = False
                chkMPBemUnico.Checked = True
            Else
                chkMPBemItens.Checked = False
                chkMPBemMestre.Checked = False
                chkMPBemUnico.Checked = False
            End If
            ' Item order is the code that gets stored: the index (0 NÃO, 1 PRODUTO, 2 ADICIONAL)
            ' becomes ContaCliente. The items have to exist before sbPesquisar, because
            ' sbLimpaCampos sets SelectedIndex 0 on these combos.
            cbContaCliente.Items.Add("NÃO")
            cbContaCliente.Items.Add("PRODUTO")
            cbContaCliente.Items.Add("ADICIONAL")
            cbTipoNivel.Items.Add("ANALÍTICO")
            cbTipoNivel.Items.Add("SINTÉTICO")
            ' Index 0 (ANALÍTICO) maps to Tpnivel "A" and index 1 (SINTÉTICO) to "S" on save.
            cbTipoNivel.SelectedIndex = 0
            chkEtapas.Checked = True
            ' cbGrupo has no items yet, so CInt(Nothing) gives 0 and only groups of Tipo 0 would
            ' match. The real first search happens when sbCarregarTiposGrupo selects a type.
            sbPesquisar()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar Grid.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies objGrupos(p_intIndex) into a new edit object and sets the check boxes that are not
    ''' bound. The index is a grid row and relies on objGrupos having the same order as the grid.
    ''' </summary>
    Private Sub sbCapturar(p_intIndex As Integer)
        Try
            Dim objXmlDoc As XDocument
            If p_intIndex > -1 Then
                objGrupoSelecionado = objGrupos.Item(p_intIndex)
                ' A new instance, not an edit of the old one, so the form never changes the
                ' previous selection through its bindings.
                objFiltro = New basFiltrosGrupo
                objFiltro.Codigo = objGrupoSelecionado.Codigo
                objFiltro.Tipo = objGrupoSelecionado.Tipo
                objFiltro.Nome = objGrupoSelecionado.Dscgrp
                objFiltro.Nivel = objGrupoSelecionado.Nivel
                ' Only the file name is stored. The photo folder is prefixed for display and
                ' stripped again by Path.GetFileName on save. Example: a stored "a.jpg" shows as
                ' "C:/elroro/fotos/a.jpg" and saves back as "a.jpg". An empty Foto shows the bare
                ' folder and saves back as "".
                objFiltro.Foto = "C:/elroro/fotos/" & objGrupoSelecionado.Foto
                objFiltro.Bonificacao = objGrupoSelecionado.Sttr
                objFiltro.Mensagem = objGrupoSelecionado.Mensagem
                objFiltro.ContaCliente = objGrupoSelecionado.ContaCliente
                objFiltro.TipoNivel = objGrupoSelecionado.Tpnivel
                objFiltro.MPDoBem = objGrupoSelecionado.Mpdobem

                ' Maps the stored code to the single checked box: 1 Itens, 2 Mestre, 3 Unico.
                ' Anything else clears all three, matching what fnRetornarMPDoBem writes back.
                If objGrupoSelecionado.Mpdobem = 1 Then
                    chkMPBemItens.Checked = True
                    chkMPBemMestre.Checked = False
                    chkMPBemUnico.Checked = False
                ElseIf objGrupoSelecionado.Mpdobem = 2 Then
                    chkMPBemItens.Checked = False
                    chkMPBemMestre.Checked = True
                    chkMPBemUnico.Checked = False
                ElseIf objGrupoSelecionado.Mpdobem = 3 Then
                    chkMPBemItens.Checked = False
                    chkMPBemMestre.Checked = False
                    chkMPBemUnico.Checked = True
                Else
                    chkMPBemItens.Checked = False
                    chkMPBemMestre.Checked = False
                    chkMPBemUnico.Checked = False
                End If

                ' A blank Etapas means stages are off. Unchecking chkEtapas then clears and
                ' disables the six boxes through its handler.
                If objGrupoSelecionado.Etapas.Trim <> "" Then
                    objXmlDoc = XDocument.Parse(objGrupoSelecionado.Etapas)

                    ' Set before the six values so the handler enables the stage boxes first.
                    chkEtapas.Checked = True

                    ' Values are read by position 0 to 5, in the order Digitado, Preparacao,
                    ' Pronto, Entregue, Aprovacao, Enviado, which is the order fnRetornaEtapas
                    ' writes them. The text is compared with the number 1, so "1" checks the box
                    ' and "0" clears it. Six Valor elements are expected.
                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(0).Value = 1 Then
                        chkDigitado.Checked = True
                    Else
                        chkDigitado.Checked = False
                    End If

                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(1).Value = 1 Then
                        chkPreparacao.Checked = True
                    Else
                        chkPreparacao.Checked = False
                    End If

                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(2).Value = 1 Then
                        chkPronto.Checked = True
                    Else
                        chkPronto.Checked = False
                    End If

                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(3).Value = 1 Then
                        chkEntregue.Checked = True
                    Else
                        chkEntregue.Checked = False
                    End If

                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(4).Value = 1 Then
                        chkAprovacao.Checked = True
                    Else
                        chkAprovacao.Checked = False
                    End If

                    If objXmlDoc.Elements("Dicionario").Elements("Valores").Elements("Valor").ElementAtOrDefault(5).Value = 1 Then
                        chkEnviado.Checked = True
                    Else
                        chkEnviado.Checked = False
                    End If


                Else
                    chkEtapas.Checked = False
                End If

                ' Rebinding pushes the new objFiltro into every bound control, including the photo
                ' path and bonus fields.
                objBindingFiltros.DataSource = objFiltro
            Else
                ' Reached only when a negative index is passed; with no group selected, Alterar
                ' and Excluir refuse to act.
                objGrupoSelecionado = Nothing
                Call MostraMsg.sbMsgOk("Nenhum Grupo selecionado.", "Grupo", ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the fields and resets both combos to index 0. Unchecking chkEtapas also clears and
    ''' disables the stage boxes through its handler.
    ''' </summary>
    Sub sbLimpaCampos()
        Try
            txtCodigo.Text = ""
            txtNivel.Text = ""
            txtBonificacao.Text = ""
            txtNome.Text = ""
            txtMensagem.Text = ""
            txtFoto.Text = ""
            chkMPBemItens.Checked = False
            chkMPBemMestre.Checked = False
            chkMPBemUnico.Checked = False
            cbTipoNivel.SelectedIndex = 0
            cbContaCliente.SelectedIndex = 0
            chkEtapas.Checked = False
        Catch ex As Exception
            Throw New Exception("Erro ao Limpar Grid", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Offers group types 1 to 4 in cbGrupo.
    ''' </summary>
    Private Sub sbCarregarTiposGrupo()
        Try
            Dim intLista As New List(Of Integer)
            intLista.Add(1)
            intLista.Add(2)
            intLista.Add(3)
            intLista.Add(4)
            intLista.ForEach(Sub(Item) cbGrupo.Items.Add(Item))
            ' Setting the index fires cbGrupo_SelectedIndexChanged, so sbPesquisar runs again here,
            ' after sbCarregarGrid has added the bindings and the combo items that it fills.
            cbGrupo.SelectedIndex = 0
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tipo de grupos.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the groups for this company and the selected type, ordered by Codigo, and builds one
    ''' summary row per group for the grid. Example: with codes 5 and 3 for this company and type,
    ''' plus code 2 under another company, objGrupos becomes [3, 5] and row 0 shows code 3. The
    ''' first row is then loaded into the form; if there are no rows, the selection becomes Nothing
    ''' and the fields are cleared.
    ''' </summary>
    Private Sub sbPesquisar()
        Try
            ' Clear empties the summary list currently bound, before a new list replaces it below.
            objBinding.Clear()
            objGrupos = objNegGrupo.fnConsultaTodos.
                            Select(Function(Grupo) Grupo).
                            Where(Function(Grupo) Grupo.Empresa = intEmpresa AndAlso
                                  Grupo.Tipo = CInt(cbGrupo.SelectedItem)).
                            OrderBy(Function(Grupo) Grupo.Codigo).ToList()

            ' Built from objGrupos in the same order, so row i of the grid always matches
            ' objGrupos(i).
            objFiltroGruposResumo = objGrupos.
                            Select(Function(Grupo) New basFiltrosGrupoResumo(Grupo)).ToList()

            objBinding.DataSource = objFiltroGruposResumo

            grdGrupos.AutoResizeColumns()

            If objFiltroGruposResumo.Count > 0 Then
                sbCapturar(0)
            Else
                objGrupoSelecionado = Nothing
                sbLimpaCampos()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Updates objGrupoSelecionado in place from the form fields and sends it to NegGrupo. Empresa
    ''' and Tipo are not changed. The grid is then reloaded and the first row is selected again.
    ''' </summary>
    Private Sub sbAlterar()
        Try
            Dim strFoto As String = ""
            If objGrupoSelecionado IsNot Nothing Then
                With objGrupoSelecionado
                    ' The code box is overwritten with the selected group's code before
                    ' validation, so Alterar always targets the selected record and can never
                    ' change its code.
                    txtCodigo.Text = objGrupoSelecionado.Codigo
                    If fnValidarCampos() Then
                        .Dscgrp = txtNome.Text
                        .Sttr = txtBonificacao.Text
                        If cbTipoNivel.SelectedIndex = 0 Then
                            .Tpnivel = "A"
                        Else
                            .Tpnivel = "S"
                        End If
                        If chkMPBemItens.Checked = True Then
                            .Mpdobem = 1
                        ElseIf chkMPBemMestre.Checked = True Then
                            .Mpdobem = 2
                        ElseIf chkMPBemUnico.Checked = True Then
                            .Mpdobem = 3
                        Else
                            .Mpdobem = 0
                        End If
                        ' When no item is selected (index -1), ContaCliente keeps its previous
                        ' value. fnRetornarContaCliente, used for inserts, gives 0 in that case.
                        If cbContaCliente.SelectedIndex = 0 Then
                            .ContaCliente = 0
                        ElseIf cbContaCliente.SelectedIndex = 1 Then
                            .ContaCliente = 1
                        ElseIf cbContaCliente.SelectedIndex = 2 Then
                            .ContaCliente = 2
                        End If
                        .Nivel = txtNivel.Text
                        .Mensagem = txtMensagem.Text
                        ' Only the file name is saved, so a path like ".../fotos/a.jpg" is stored
                        ' as "a.jpg".
                        strFoto = System.IO.Path.GetFileName(txtFoto.Text)
                        .Foto = strFoto
                        ' Update stamp as yyyyMMdd and a six-digit HHmmss on the 24-hour clock.
                        .Dtatu = Date.Now.ToString("yyyyMMdd")
                        .Hratu = Date.Now.ToString("HHmmss")
                        ' Empty string when Etapas is unchecked, otherwise the XML built from the
                        ' six stage boxes.
                        .Etapas = fnRetornaEtapas()
                        objNegGrupo.sbAlterarGrupo(objGrupoSelecionado)
                        ' Reloading replaces objGrupos and the selection with fresh data, so the
                        ' saved values are read back.
                        Call sbPesquisar()
                        Call sa_glo_Componentes.MostraMsg.sbMsgOk("Grupo alterado com sucesso.", "Grupo", ImagemMsg.Sucesso)
                    End If
                End With
            Else
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Nenhum Grupo selecionado.", "Grupo", ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar.", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts a new group under the selected type. The insert is refused when fnConsulta01 already
    ''' returns a record for this company, type and code.
    ''' </summary>
    Private Sub sbIncluir()
        Try
            Dim objGrupo As basGrupo
            Dim strFoto As String = ""
            If fnValidarCampos() Then
                If objNegGrupo.fnConsulta01(intEmpresa, cbGrupo.SelectedItem, txtCodigo.Text).Count = 0 Then
                    strFoto = System.IO.Path.GetFileName(txtFoto.Text)
                    ' Inclusion and update stamps are both set to the current date and time.
                    ' Tpnivel, Mpdobem, ContaCliente and Etapas use the same mappings as
                    ' sbAlterar.
                    objGrupo = New basGrupo() With {.Empresa = intEmpresa, .Codigo = txtCodigo.Text,
                                            .Dscgrp = txtNome.Text, .Sttr = txtBonificacao.Text,
                                            .Tipo = cbGrupo.SelectedItem, .Tpnivel = If(cbTipoNivel.SelectedIndex = 0, "A", "S"), .Mpdobem = fnRetornarMPDoBem(),
                                            .ContaCliente = fnRetornarContaCliente(), .Nivel = txtNivel.Text, .Mensagem = txtMensagem.Text, .Foto = strFoto,
                                            .Dtatu = Date.Now.ToString("yyyyMMdd"), .Hratu = Date.Now.ToString("HHmmss"),
                                            .Dtinc = Date.Now.ToString("yyyyMMdd"), .Hrinc = Date.Now.ToString("HHmmss"), .Etapas = fnRetornaEtapas()}

                    objNegGrupo.sbInserir(objGrupo)

                    ' After the reload the first row is selected, not the row just added.
                    Call sbPesquisar()

                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("Grupo incluído com sucesso.", "Grupo", ImagemMsg.Sucesso)
                Else
                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("Código de Grupo já existente.", "Grupo", ImagemMsg.Informacao)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao incluir.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Serializes the stage boxes as a Dicionario element with parallel Chaves and Valores lists.
    ''' sbCapturar reads only the Valores, by position. Example: with only Digitado and Pronto
    ''' checked, the Valores are 1,0,1,0,0,0.
    ''' </summary>
    Private Function fnRetornaEtapas() As String
        Try
            Dim strRetorno As String = ""

            Dim objCriar(0) As Object
            ' The skeleton starts with empty Chaves and Valores elements that the steps below
            ' fill.
            objCriar(0) = New XElement("Dicionario",
                                       New XElement("Chaves", ""), New XElement("Valores", ""))

            Dim objXmlDoc As XDocument
            objXmlDoc = New XDocument(objCriar)

            ' When Etapas is unchecked, the skeleton is dropped and "" is returned, which
            ' sbCapturar reads back as stages off.
            If chkEtapas.Checked = True Then
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "DIGITADO"))
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "PREPARACAO"))
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "PRONTO"))
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "ENTREGUE"))
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "APROVACAO"))
                objXmlDoc.Elements("Dicionario").First.Elements("Chaves").First.Add(New XElement("Chave", "ENVIADO"))


                ' Values are appended in the same order as the six keys above; that position is
                ' what ties each value to its stage.
                If chkDigitado.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))

                End If

                If chkPreparacao.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))
                End If

                If chkPronto.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))
                End If

                If chkEntregue.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))
                End If

                If chkAprovacao.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))
                End If

                If chkEnviado.Checked = True Then
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "1"))
                Else
                    objXmlDoc.Elements("Dicionario").First.Elements("Valores").First.Add(New XElement("Valor", "0"))
                End If

                strRetorno = objXmlDoc.ToString()

            End If


            ' Returns "" unless the XML was built.
            Return strRetorno
        Catch ex As Exception
            Throw New Exception("Erro ao retornar etapas.", ex)
        End Try
    End Function


    ''' <summary>
    ''' The first checked box wins, in the order Itens (1), Mestre (2), Unico (3). Returns 0 when
    ''' none is checked.
    ''' </summary>
    Private Function fnRetornarMPDoBem() As Integer
        Try
            Dim intRetorno As Integer = 0
            If chkMPBemItens.Checked = True Then
                intRetorno = 1
            ElseIf chkMPBemMestre.Checked = True Then
                intRetorno = 2
            ElseIf chkMPBemUnico.Checked = True Then
                intRetorno = 3
            End If

            Return intRetorno
        Catch ex As Exception
            Throw New Exception("Erro ao retornar MP do Bem.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Maps the combo index (0, 1, 2) to the stored code. Any other index, such as -1 when nothing
    ''' is selected, gives 0.
    ''' </summary>
    Private Function fnRetornarContaCliente() As Integer
        Try
            Dim intRetorno As Integer = 0
            If cbContaCliente.SelectedIndex = 0 Then
                intRetorno = 0
            ElseIf cbContaCliente.SelectedIndex = 1 Then
                intRetorno = 1
            ElseIf cbContaCliente.SelectedIndex = 2 Then
                intRetorno = 2
            End If

            Return intRetorno
        Catch ex As Exception
            Throw New Exception("Erro ao retornar Conta Cliente.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the selected group without asking for confirmation, then reloads the grid, which
    ''' selects the new first row or clears the form.
    ''' </summary>
    Private Sub sbExcluir()
        Try
            If objGrupoSelecionado IsNot Nothing Then
                objNegGrupo.sbExcluir(objGrupoSelecionado)
                Call sbPesquisar()
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Grupo excluído com sucesso.", "Grupo", ImagemMsg.Sucesso)
            Else
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Nenhum Grupo selecionado.", "Grupo", ImagemMsg.Informacao)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao excluir.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form; both the Escape key and the exit button and menu come here.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an image, shows it in PictureBox1 and puts its full path into txtFoto.
    ''' Saving later keeps only the file name.
    ''' </summary>
    Private Sub sbSelecionarFotoGrupo()
        Try
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Title = "Selecione a Foto do Grupo"
            OpenFileDialog1.Filter = "Image Files (*.ico, *.bmp, *.jpg)|*.ico;*.bmp;*.jpg"
            OpenFileDialog1.InitialDirectory = "C:/elroro/fotos/"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim fileImage As System.Drawing.Image
                ' The loaded image is copied into a new Bitmap and the original is disposed by the
                ' Using block. This releases the file handle that FromFile keeps, while the copy
                ' stays usable for display.
                Using objImagemArquivo As System.Drawing.Image = Bitmap.FromFile(OpenFileDialog1.FileName)
                    fileImage = New Bitmap(objImagemArquivo)
                End Using
                ' The previous image is disposed only after the PictureBox has been switched to
                ' the new one, so the control never holds a disposed image.
                Dim objImagemAnterior As System.Drawing.Image = PictureBox1.Image
                PictureBox1.Image = fileImage
                If objImagemAnterior IsNot Nothing Then
                    objImagemAnterior.Dispose()
                End If
                ' Only the file name of this path is saved, and reading a group back prefixes
                ' C:/elroro/fotos/. The stored name therefore points back to this file only when
                ' it lies in that folder.
                txtFoto.Text = OpenFileDialog1.FileName
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar foto grupo.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order: code, level, name, then that the level exists. It shows
    ''' a message for the first failure and returns False. It also sets a blank bonus to "0" before
    ''' returning True.
    ''' </summary>
    Private Function fnValidarCampos() As Boolean
        Try
            If txtCodigo.Text.Trim = "" Then
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Código do Grupo não informado.", "Grupo", ImagemMsg.Informacao)
                Return False
            End If
            If txtNivel.Text.Trim = "" Then
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Nível do Grupo não informado.", "Grupo", ImagemMsg.Informacao)
                Return False
            End If
            If txtNome.Text.Trim = "" Then
                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Nome do Grupo não informado.", "Grupo", ImagemMsg.Informacao)
                Return False
            End If
            If txtNivel.Text.Trim <> "" Then
                ' The level must exist for this company and the type currently selected in
                ' cbGrupo.
                If objNegNivel.fnConsulta01(intEmpresa, cbGrupo.SelectedItem, txtNivel.Text).Count = 0 Then
                    Call sa_glo_Componentes.MostraMsg.sbMsgOk("Nível de Grupo inexistente.", "Grupo", ImagemMsg.Informacao)
                    Return False
                End If
            End If
            ' Side effect: a blank bonus is saved as "0".
            If txtBonificacao.Text.Trim = "" Then
                txtBonificacao.Text = "0"
            End If
            Return True
        Catch ex As Exception
            Throw New Exception("Erro ao validar campos.", ex)
        End Try
    End Function

#End Region
End Class
