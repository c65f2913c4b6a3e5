' Lets an operator assign user classes and users to the nodes of a company's menu tree and save
' the result. Loading fetches the stored menu record for Config.Empresa, builds a checkable
' TreeView from its clsMenu hierarchy and binds the class list. Checking classes fills the user
' list with the users of those classes. Each tree check first writes the current class and user
' checks into the menus checked before (sbConfirmarSelecao), then collects the checked menus again
' and re-marks both lists from their stored classes. Saving repeats that write-back, drops classes
' without users and persists the whole tree through negMenuElroro.
Imports Configuracao
Imports Mensagem
Imports sa_seg_Seguranca
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais

Friend Class frmMenuElroro

    ''' <summary>
    ''' Root of the edited menu model. Its SubMenus become the tree's top-level nodes, and sbSalvar
    ''' persists it as a whole.
    ''' </summary>
    Private objMenu As clsMenu
    ''' <summary>
    ''' Menus whose tree nodes are checked. sbConfirmarSelecao writes the list checks into these
    ''' before sbSelecionaMenu rebuilds the list, so it always holds the previous selection at that
    ''' moment.
    ''' </summary>
    Private objMenusSelecionados As List(Of clsMenu)
    Private objNegocioMenu As negMenuElroro
    ''' <summary>
    ''' Every user loaded at startup; the pool that sbSelecionaUsuarios filters by class.
    ''' </summary>
    Private objUsuarios As List(Of basUsuario)
    ''' <summary>
    ''' Data source of lstUsuarios, so an index in lstUsuarios is an index into this list.
    ''' </summary>
    Private objUsuariosSelecionados As List(Of basUsuario)
    ''' <summary>
    ''' Data source of lstClasses, so an index in lstClasses is an index into this list.
    ''' </summary>
    Private objClassesDeUsuarios As List(Of basClasseUsuario)
    ''' <summary>
    ''' Node under the last right-click, read by the context-menu actions and cleared after each
    ''' one.
    ''' </summary>
    Private objNodeSelecionado As TreeNode
    ''' <summary>
    ''' Set by any ItemCheck on either list, including checks made in code, and cleared only after a
    ''' successful save. sbSair reads it.
    ''' </summary>
    Private blnAlterado As Boolean

#Region " Construtores "

    Public Sub New(ByVal p_intempresa As Integer,
                   ByVal p_strUsuario As String)
        Try
            InitializeComponent()
            objNegocioMenu = New negMenuElroro(p_intempresa, p_strUsuario)
            ' Starts empty because a class check appends to this list in sbSelecionaUsuarios
            ' before any rebuild has replaced it.
            objUsuariosSelecionados = New List(Of basUsuario)
            blnAlterado = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Eventos "

    Private Sub txtBuscaMenu_TextChanged(sender As Object,
                                         e As EventArgs) Handles txtBuscaMenu.TextChanged
        Try
            sbBuscar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmEditorMenuElroro_KeyDown(sender As Object,
                                            e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Escape closes the form; Escape with Shift, Ctrl or Alt is ignored.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmEditorMenuElroro_Load(sender As Object,
                                         e As EventArgs) Handles Me.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
            ' A load failure is reported and then the form is closed through sbSair.
            sbSair()
        End Try
    End Sub

    Private Sub trvMenu_AfterCheck(sender As Object,
                                   e As TreeViewEventArgs) Handles trvMenu.AfterCheck
        Try
            sbSelecionaMenu()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub trvMenu_NodeMouseClick(sender As Object,
                                       e As TreeNodeMouseClickEventArgs) Handles trvMenu.NodeMouseClick
        Try
            If e.Button = MouseButtons.Right Then
                objNodeSelecionado = e.Node
                ' Adds the click offset inside the tree to the locations of the tree, its parent
                ' and the form. For example, e.X = 10, tree X = 5, parent X = 20 and form X = 100
                ' give a menu X of 135.
                mnuMenus.Show(e.X + sender.Parent.Location.X + sender.Location.X + Me.Location.X,
                              e.Y + sender.Parent.Location.Y + sender.Location.Y + Me.Location.Y)
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub MarcarSubmenusToolStripMenuItem_Click(sender As Object,
                                                      e As EventArgs) Handles MarcarSubmenusToolStripMenuItem.Click
        Try
            sbMarcarSubmenus(True)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub DesmarcarSubmenusToolStripMenuItem_Click(sender As Object,
                                                         e As EventArgs) Handles DesmarcarSubmenusToolStripMenuItem.Click
        Try
            sbMarcarSubmenus(False)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub chkMarcarTodasClasses_CheckedChanged(sender As Object,
                                                     e As EventArgs) Handles chkMarcarTodasClasses.CheckedChanged
        Try
            sbMarcarTodasClasses()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub chkMarcarTodosUsuarios_CheckedChanged(sender As Object,
                                                      e As EventArgs) Handles chkMarcarTodosUsuarios.CheckedChanged
        Try
            sbMarcarTodosUsuarios()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub MarcarTodosOsSubmenusToolStripMenuItem_Click(sender As Object,
                                                             e As EventArgs) Handles MarcarTodosOsSubmenusToolStripMenuItem.Click
        Try
            ' sbMarcarTodosSubmenus does not clear the stored node, so this handler clears it and
            ' then refreshes the selection itself.
            sbMarcarTodosSubmenus(objNodeSelecionado, True)
            objNodeSelecionado = Nothing
            sbSelecionaMenu()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub DesmarcarTodosOsSubmenusToolStripMenuItem_Click(sender As Object,
                                                                e As EventArgs) Handles DesmarcarTodosOsSubmenusToolStripMenuItem.Click
        Try
            sbMarcarTodosSubmenus(objNodeSelecionado, False)
            objNodeSelecionado = Nothing
            sbSelecionaMenu()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub lstUsuarios_ItemCheck(sender As Object,
                                      e As ItemCheckEventArgs) Handles lstUsuarios.ItemCheck
        Try
            ' Only marks the form as changed; user checks are read later by sbConfirmarSelecao.
            blnAlterado = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstClasses_ItemCheck(sender As Object,
                                     e As ItemCheckEventArgs) Handles lstClasses.ItemCheck
        Try
            blnAlterado = True
            ' ItemCheck fires before the state changes, so e.NewValue carries the pending state
            ' and CheckedIndices still shows the old one.
            sbSelecionaUsuarios(e.Index, e.NewValue)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSalvar_Click(sender As Object,
                                e As EventArgs) Handles btnSalvar.Click
        Try
            sbSalvar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnLimpar_Click(sender As Object, e As EventArgs) Handles btnLimpar.Click
        Try
            sbLimparUsuario()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object,
                              e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Métodos "

    Private Sub sbCarregaTela()
        Try
            ' Header line shows the file version of the running assembly.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo1.Empresa = Config.Empresa

            ' With no stored record the load fails, so a form that opens always has objMenu taken
            ' from a record.
            Dim objMenuElroro As basMenuElroro = objNegocioMenu.fnConsultaUnico(Config.Empresa)

            If objMenuElroro IsNot Nothing Then
                objMenu = objMenuElroro.Menu
            Else
                Throw New Exception("Nenhum menu encontrado.")
            End If

            ' Carregar classes de usuários
            ' Carregar usuários
            Dim objNegocioClasse As New negClasseUsuario(Config.Empresa, Config.Usuario)
            Dim objNegocioUsuario As New negUsuario(Config.Empresa, Config.Usuario)
            objUsuarios = objNegocioUsuario.fnConsulta01(1)
            objClassesDeUsuarios = objNegocioClasse.fnConsulta01(1)
            objNegocioUsuario = Nothing
            objNegocioClasse = Nothing

            ' The list is bound directly to objClassesDeUsuarios, so checked indices can be mapped
            ' back to class objects in sbConfirmarSelecao and sbMarcaClasses.
            lstClasses.Items.Clear()
            lstClasses.DataSource = objClassesDeUsuarios
            lstClasses.DisplayMember = "Descls"

            sbCarregaMenus()
            sbLimpar()

            objNodeSelecionado = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.")
        End Try
    End Sub

    Private Sub sbCarregaMenus()
        Try
            If objMenu IsNot Nothing Then
                trvMenu.Nodes.Clear()
                lblCaminho.Text = ""

                ' The root menu itself gets no node; each of its submenus becomes a top-level node
                ' built recursively by fnMontaMenu.
                For intIndice As Integer = 0 To objMenu.SubMenus.Count - 1
                    trvMenu.Nodes.Add(fnMontaMenu(objMenu.SubMenus(intIndice)))
                Next

                sbLimpar()
            Else
                ' A record without a menu shows an error message instead of throwing, which leaves
                ' the tree empty.
                sbMsgOk("Menu inválido.", negMenuElroro.NomeAplicacao, ImagemMsg.Erro)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar os menus.", ex)
        End Try
    End Sub

    Private Sub sbBuscar()
        Try
            Dim objNos As TreeNode()

            ' Collapses everything first, so only the path to the found node is opened by the
            ' selection.
            sbExpandirColapsarTree(True)
            objNos = trvMenu.Nodes.Find(txtBuscaMenu.Text,
                                        True)

            If Not objNos.Count = 0 Then
                ' Walking the matches backwards leaves the first match found as the selected node.
                ' Find searches all levels and compares node names, which equal the menu names.
                For intIndex As Integer = (objNos.Count - 1) To 0 Step -1
                    trvMenu.SelectedNode = objNos(intIndex)
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar o menu.", ex)
        End Try
    End Sub

    Private Sub sbExpandirColapsarTree(ByVal p_blnColapso As Boolean)
        Try
            If p_blnColapso Then
                trvMenu.CollapseAll()
            Else
                trvMenu.ExpandAll()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao colapsar ou expandir o menu.", ex)
        End Try
    End Sub

    Private Sub sbLimpar()
        Try
            ' Clears the current menu selection so that the next sbConfirmarSelecao has nothing to
            ' write back. A selected node supplies its Tag instead.
            objMenusSelecionados = Nothing

            If trvMenu.SelectedNode IsNot Nothing Then
                objMenusSelecionados = trvMenu.SelectedNode.Tag
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnMontaMenu(ByRef p_objMenu As clsMenu) As TreeNode
        Try
            Dim objNo As New TreeNode
            objNo.Text = p_objMenu.Nome
            ' The Tag is the clsMenu object taken from objMenu's hierarchy, so edits made through
            ' a node's menu change the model that gets saved.
            objNo.Tag = p_objMenu
            ' The name is set to the menu name so that Nodes.Find in sbBuscar can locate the node
            ' by the typed text.
            objNo.Name = p_objMenu.Nome

            ' Each built node also feeds the autocomplete list of the search box.
            txtBuscaMenu.AutoCompleteCustomSource.Add(objNo.Text)

            For intIndice As Integer = 0 To (p_objMenu.SubMenus.Count - 1)
                objNo.Nodes.Add(fnMontaMenu(p_objMenu.SubMenus(intIndice)))
            Next

            Return objNo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbSelecionaMenu()
        Try
            ' Must run before the list is rebuilt. At this point the class and user lists still
            ' show the previous selection, and this call saves them into those menus.
            sbConfirmarSelecao()
            objMenusSelecionados = New List(Of clsMenu)

            For Each objNo As TreeNode In trvMenu.Nodes
                objMenusSelecionados.AddRange(fnRetornaChecados(objNo))
            Next

            sbMenuSelecionadoParaTela()
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o menu.", ex)
        End Try
    End Sub

    Private Function fnRetornaChecados(ByVal p_objNode As TreeNode) As List(Of clsMenu)
        Try
            Dim objChecados As New List(Of clsMenu)

            If p_objNode.Checked Then
                objChecados.Add(p_objNode.Tag)
            End If

            For Each objNo As TreeNode In p_objNode.Nodes
                ' Checked descendants are appended straight to the field, while the node's own
                ' menu is returned and appended afterwards by the caller. Descendants therefore
                ' come before their ancestor: with root R and child C both checked, the list is C,
                ' R, and lblCaminho shows R's path.
                objMenusSelecionados.AddRange(fnRetornaChecados(objNo))
            Next

            Return objChecados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbConfirmarSelecao()
        Try
            If objMenusSelecionados IsNot Nothing AndAlso
                objMenusSelecionados.Count > 0 Then
                For Each objMenuSelecionado As clsMenu In objMenusSelecionados
                    Dim objClassesSelecionadas As List(Of basClasseUsuario)
                    Dim objUsuariosSelecionados As List(Of basUsuario)

                    ' Zerar classes
                    objMenuSelecionado.Classes = New List(Of clsClasse)

                    ' Capturar classes selecionadas
                    objClassesSelecionadas = New List(Of basClasseUsuario)

                    ' CheckedIndices are positions in lstClasses, which are also positions in
                    ' objClassesDeUsuarios because that list is its data source.
                    For intCheckedIndex As Integer = 0 To (lstClasses.CheckedIndices.Count - 1)
                        objClassesSelecionadas.Add(objClassesDeUsuarios(lstClasses.CheckedIndices(intCheckedIndex)))
                    Next

                    ' Capturar usuarios selecionados
                    objUsuariosSelecionados = New List(Of basUsuario)

                    For intCheckedIndex As Integer = 0 To (lstUsuarios.CheckedIndices.Count - 1)
                        ' Me. selects the field (the data source of lstUsuarios) rather than the
                        ' local list of the same name.
                        objUsuariosSelecionados.Add(Me.objUsuariosSelecionados(lstUsuarios.CheckedIndices(intCheckedIndex)))
                    Next

                    ' Montar a lista de classes e usuários
                    For Each objClasseSelecionada As basClasseUsuario In objClassesSelecionadas
                        Dim objClasse As New clsClasse
                        objClasse.Ativa = True
                        ' A user goes to a class when the user's trimmed, uppercased Clasusr
                        ' contains the class code anywhere. The user is then taken out of the
                        ' pool, so a user matching two checked classes is stored only under the
                        ' first one in list order. Users matching no checked class are not stored.
                        ' A class that gets no users is still added here and removed by
                        ' sbRemoveClassesVazias.
                        objClasse.Codigo = objClasseSelecionada.Codcls
                        ' Filtrando a lista de usuários selecionados por classe.
                        Dim objUsuariosDaClasse = objUsuariosSelecionados.FindAll(Function(usuario) (usuario.Clasusr.Trim.ToUpper.IndexOf(objClasseSelecionada.Codcls.Trim.ToUpper) <> -1))
                        ' Removendo os usuários já filtrados da classe da lista de usuários.
                        ' Isso se faz necessário para não aparecerem usuários marcados em mais de uma classe
                        objUsuariosSelecionados.RemoveAll(Function(usuario) (usuario.Clasusr.Trim.ToUpper.IndexOf(objClasseSelecionada.Codcls.Trim.ToUpper) <> -1))

                        ' Montar a lista de usuários
                        For Each objUsuarioSelecionado As basUsuario In objUsuariosDaClasse
                            Dim objUsuario As New clsUsuario
                            objUsuario.Nome = objUsuarioSelecionado.Codusr
                            objUsuario.Ativo = True
                            objClasse.Usuarios.Add(objUsuario)
                        Next

                        ' The class is added to the menu that objMenu.fnBuscaMenu returns for this
                        ' menu's ID.
                        objMenu.fnBuscaMenu(objMenuSelecionado.ID).Classes.Add(objClasse)
                    Next
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMenuSelecionadoParaTela()
        Try
            If objMenusSelecionados IsNot Nothing AndAlso
                objMenusSelecionados.Count > 0 Then
                ' With several menus checked, the label shows the path of the last one in the
                ' collected order followed by " + Outro(s)".
                If objMenusSelecionados.Count = 1 Then
                    lblCaminho.Text = objMenusSelecionados.Last.fnExibeCaminho
                Else
                    lblCaminho.Text = objMenusSelecionados.Last.fnExibeCaminho & " + Outro(s)"
                End If

                ' Each uncheck raises lstClasses_ItemCheck, which rebuilds lstUsuarios from the
                ' classes still checked. The user list therefore ends up empty, and blnAlterado is
                ' set.
                sbLimparSelecao()

                ' Classes are marked when any selected menu has classes. In that case the
                ' classes of all selected menus are marked.
                If objMenusSelecionados.Exists(Function(menuSelecionado) menuSelecionado.Classes.Count > 0) Then
                    sbMarcaClasses()
                End If
            Else
                lblCaminho.Text = ""
                sbLimparSelecao()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMarcaClasses()
        Try
            If objMenusSelecionados IsNot Nothing AndAlso
                objMenusSelecionados.Count > 0 Then
                ' Runs sbMarcaUsuarios after each menu's classes are checked, and each run scans
                ' every selected menu. Users can only be found after their classes have been
                ' checked, because checking a class is what loads them into lstUsuarios.
                For Each objMenuSelecionado As clsMenu In objMenusSelecionados
                    For Each objClasseSelecionada As clsClasse In objMenuSelecionado.Classes
                        ' Seleciona classe
                        Dim intIndex As Integer = objClassesDeUsuarios.FindIndex(Function(classeusuario) (classeusuario.Codcls.Trim.ToUpper = objClasseSelecionada.Codigo.Trim.ToUpper))

                        If intIndex <> -1 Then
                            ' This check raises ItemCheck, which appends the class's users to
                            ' lstUsuarios through sbSelecionaUsuarios.
                            lstClasses.SetItemCheckState(intIndex, CheckState.Checked)
                        End If
                    Next

                    ' Seleciona usuários
                    sbMarcaUsuarios()
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSalvar()
        Try
            sbConfirmarSelecao()
            ' Empty classes are removed across the whole tree before persisting, including those
            ' just created by sbConfirmarSelecao.
            sbRemoveClassesVazias(objMenu)

            ' The record is read again. If the query returns nothing, a new record is created with
            ' creation date and time, while the alteration fields are set in both cases.
            Dim objMenuAdaptador As basMenuElroro = objNegocioMenu.fnConsultaUnico(Config.Empresa)

            If objMenuAdaptador Is Nothing Then
                objMenuAdaptador = New basMenuElroro
                objMenuAdaptador.Empresa = Config.Empresa
                objMenuAdaptador.Datacriacao = fnConverterData(Now)
                objMenuAdaptador.Horacriacao = fnConverterHora(Now)
            End If

            objMenuAdaptador.Dataalteracao = fnConverterData(Now)
            objMenuAdaptador.Horaalteracao = fnConverterHora(Now)
            objMenuAdaptador.Usuarioalteracao = Config.Usuario
            objMenuAdaptador.Menu = objMenu

            objNegocioMenu.sbPersistir(objMenuAdaptador)
            ' The changed flag is cleared only after sbPersistir returns without an exception.
            blnAlterado = False

            sbMsgOk("Menu salvo com sucesso.", negMenuElroro.NomeAplicacao)
        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try
    End Sub

    Private Sub sbLimparSelecao()
        Try
            For intIndex As Integer = 0 To (lstClasses.Items.Count - 1)
                lstClasses.SetItemCheckState(intIndex, CheckState.Unchecked)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMarcaUsuarios()
        Try
            If objMenusSelecionados IsNot Nothing AndAlso
                objMenusSelecionados.Count > 0 Then
                For Each objMenuSelecionado As clsMenu In objMenusSelecionados
                    For Each objClasseSelecionada As clsClasse In objMenuSelecionado.Classes
                        ' The index is taken from the field, which is lstUsuarios' data source.
                        ' FindIndex returns the first match, so a user listed twice gets only its
                        ' first row checked, and each check raises lstUsuarios_ItemCheck.
                        For Each objUsuarioSelecionado As clsUsuario In objClasseSelecionada.Usuarios
                            ' Seleciona usuário
                            Dim intIndex As Integer = objUsuariosSelecionados.FindIndex(Function(usuarioselecionado) (usuarioselecionado.Codusr.Trim.ToUpper = objUsuarioSelecionado.Nome.Trim.ToUpper))

                            If intIndex <> -1 Then
                                lstUsuarios.SetItemCheckState(intIndex, CheckState.Checked)
                            End If
                        Next
                    Next
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbSelecionaUsuarios(ByVal p_intIndex As Integer,
                                   ByVal p_chkEstado As CheckState)
        Try
            Dim objUsuariosPorClasse As List(Of basUsuario)
            Dim objUsuariosSelecionados As List(Of basUsuario)

            ' Checking appends the new class's users to the list already shown. A user matching
            ' two checked classes is then listed twice.
            If p_chkEstado = CheckState.Checked Then
                objUsuariosPorClasse = New List(Of basUsuario)
                objUsuariosSelecionados = New List(Of basUsuario)
                ' Users are matched by substring, as in sbConfirmarSelecao: a Clasusr that
                ' contains the code of the class being checked is enough.
                objUsuariosPorClasse = objUsuarios.FindAll(Function(usuario) (usuario.Clasusr.Trim.ToUpper.IndexOf(lstClasses.Items(p_intIndex).Codcls.Trim.ToUpper) <> -1))
                objUsuariosSelecionados.AddRange(objUsuariosPorClasse)
            Else
                ' Unchecking rebuilds the list from scratch. CheckedIndices still includes the
                ' class being unchecked at this point, so it is skipped explicitly below.
                Me.objUsuariosSelecionados = New List(Of basUsuario)
                objUsuariosPorClasse = New List(Of basUsuario)
                objUsuariosSelecionados = New List(Of basUsuario)

                For intChecked As Integer = 0 To (lstClasses.CheckedIndices.Count - 1)
                    If lstClasses.CheckedIndices(intChecked) <> p_intIndex Then
                        ' Filtra os usuários por classe
                        objUsuariosPorClasse = objUsuarios.FindAll(Function(usuario) (usuario.Clasusr.Trim.ToUpper.IndexOf(lstClasses.Items(lstClasses.CheckedIndices(intChecked)).Codcls.Trim.ToUpper) <> -1))
                        objUsuariosSelecionados.AddRange(objUsuariosPorClasse)
                    End If
                Next
            End If

            ' Filtra todos  os usuário marcados
            Me.objUsuariosSelecionados.AddRange(objUsuariosSelecionados)
            ' Detaching before clearing and rebinding keeps the list in step with the rebuilt
            ' field. Rebinding drops all user checks, so sbMarcaUsuarios re-applies them
            ' afterwards when needed.
            lstUsuarios.DataSource = Nothing
            lstUsuarios.Items.Clear()
            lstUsuarios.DataSource = Me.objUsuariosSelecionados
            lstUsuarios.DisplayMember = "Nomusr"
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar usuarios.", ex)
        End Try
    End Sub

    Private Sub sbMarcarSubmenus(ByVal p_blnMarcar As Boolean)
        Try
            If objNodeSelecionado IsNot Nothing Then
                ' Only the direct children are changed here, not the node itself or deeper levels.
                objNodeSelecionado.Expand()

                For Each objNo As TreeNode In objNodeSelecionado.Nodes
                    ' Each assignment raises AfterCheck, and so sbSelecionaMenu runs once per
                    ' child. Each run writes the displayed classes and users into the menus
                    ' selected so far, so the newly checked submenus take on the current
                    ' assignment.
                    objNo.Checked = p_blnMarcar
                Next

                objNodeSelecionado = Nothing
                sbSelecionaMenu()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao marcar submenus.", ex)
        End Try
    End Sub

    Private Sub sbMarcarTodosSubmenus(ByVal p_objNode As TreeNode,
                                      ByVal p_blnMarcar As Boolean)
        Try
            If p_objNode IsNot Nothing Then
                p_objNode.Expand()

                For Each objNo As TreeNode In p_objNode.Nodes
                    ' Changes every descendant, recursing only into nodes that have children. Each
                    ' change raises AfterCheck as in sbMarcarSubmenus.
                    objNo.Checked = p_blnMarcar

                    If objNo.Nodes.Count > 0 Then
                        sbMarcarTodosSubmenus(objNo, p_blnMarcar)
                    End If
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao marcar submenus.", ex)
        End Try
    End Sub

    Private Sub sbMarcarTodasClasses()
        Try
            For intIndex As Integer = 0 To (lstClasses.Items.Count - 1)
                ' Applies the checkbox state to each class. Each change raises ItemCheck, which
                ' rebuilds the user list once per class.
                lstClasses.SetItemCheckState(intIndex, chkMarcarTodasClasses.CheckState)
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao marcar todas as classes.", ex)
        End Try
    End Sub

    Private Sub sbMarcarTodosUsuarios()
        Try
            For intIndex As Integer = 0 To (lstUsuarios.Items.Count - 1)
                ' Each change raises lstUsuarios_ItemCheck and marks the form as changed.
                lstUsuarios.SetItemCheckState(intIndex, chkMarcarTodosUsuarios.CheckState)
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao marcar todos os usuários.", ex)
        End Try
    End Sub

    Private Sub sbLimparUsuario()
        Try
            For intIndex As Integer = 0 To (lstUsuarios.CheckedItems.Count - 1)
                ' Each checked user is removed from every class of every menu in the tree, not
                ' only from the selected menus.
                sbRemoveMarcacao(objMenu, lstUsuarios.CheckedItems(intIndex))
            Next
            sbRemoveClassesVazias(objMenu)
            ' Refreshes the lists from the cleaned model without a write-back, so the removed
            ' users stay unchecked.
            sbMenuSelecionadoParaTela()
        Catch ex As Exception
            Throw New Exception("Erro ao limpar usuário.", ex)
        End Try
    End Sub

    Private Sub sbRemoveMarcacao(ByVal p_mnuMenu As clsMenu,
                                 ByVal p_objUsuario As basUsuario)
        Try
            For Each objClasse As clsClasse In p_mnuMenu.Classes
                ' Users are matched by trimmed, uppercased name against the user code.
                objClasse.Usuarios.RemoveAll(Function(Usr) Usr.Nome.Trim.ToUpper = p_objUsuario.Codusr.Trim.ToUpper)
            Next

            For Each objSubMenu As clsMenu In p_mnuMenu.SubMenus
                sbRemoveMarcacao(objSubMenu, p_objUsuario)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbRemoveClassesVazias(ByVal p_mnuMenu As clsMenu)
        Try
            ' Removes classes left with no users at this level, then recurses into each submenu.
            p_mnuMenu.Classes.RemoveAll(Function(Classe) Classe.Usuarios.Count = 0)

            For Each objSubMenu As clsMenu In p_mnuMenu.SubMenus
                sbRemoveClassesVazias(objSubMenu)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Closes at once when nothing has changed. Otherwise it closes only on a Yes answer,
            ' and unsaved changes stay in memory if the user declines.
            If blnAlterado Then
                If sbMsgSimNao("Deseja sair sem salvar?",
                               negMenuElroro.NomeAplicacao, 1) = MsgBoxResult.Yes Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

End Class
