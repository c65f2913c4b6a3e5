' Group lookup dialog. On load it fetches one company's groups from NegGrupo (all of them, or only
' one type), nests them into a tree by level and code prefix, and shows the tree in trvGrupos.
' Clicking a tree node lists that node's "A" level children in grdGrupos and copies the node's
' code into the text box matching its Tipo; clicking a grid row does the same for that row. In
' capture mode, btnCapturar or Ctrl+C looks up each filled code box, stores the matches in
' GrupoSelecionado and closes with OK, while Escape or Sair closes with Cancel. The objGrupos tree
' built at load is shared by the tree view, the search and the capture.
Imports Configuracao.Config
Imports sa_glo_Componentes.MostraMsg
Friend Class frmConsultaGrupo
    Inherits System.Windows.Forms.Form

#Region "[ Atributos ]"
    Private intEmpresa As Int32
    Private strUsuario As String
    ''' <summary>
    ''' Zero loads every group through fnConsultaTodos; any other value is passed to fnConsultaTipo
    ''' and shown in the title.
    ''' </summary>
    Private intTipo As Int32
    Private objNegocio As NegGrupo

    ''' <summary>
    ''' Enables btnCapturar and the Ctrl+C shortcut; without it the form can only be cancelled.
    ''' </summary>
    Private blnModoCaptura As Boolean
    ''' <summary>
    ''' Roots of the group tree: only level-1 groups, each with its descendants nested in SubGrupos
    ''' by fnAdicionarSubGrupo.
    ''' </summary>
    Private objGrupos As List(Of basGrupoExtendido)
    ''' <summary>
    ''' The list last passed to sbCarregarGrid, held by reference, so sorting it also reorders that
    ''' same list wherever else it is kept, such as a node's SubGrupos. Grid row N is the Nth "A"
    ''' item of this list, which grdGrupos_CellClick depends on.
    ''' </summary>
    Private objDataViewSource As List(Of basGrupoExtendido)

    ''' <summary>
    ''' Filled only by sbCapturar, in box order 1 to 4, and created in sbCarregarTela, so it stays
    ''' Nothing if loading fails before that point.
    ''' </summary>
    Private objGruposSelecionados As List(Of basGrupo)

#End Region

#Region "[ Construtores ]"
    ''' <summary>
    ''' Loads groups of every type, since intTipo is fixed at 0.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, _
                   ByVal p_blnModoCaptura As Boolean)
        MyBase.New()
        Try
            InitializeComponent()

            blnModoCaptura = p_blnModoCaptura

            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            intTipo = 0 'Tipo zero significa que ira ser considerado todos os grupos
            ' If this changes the radio state it raises CheckedChanged before any grid has been
            ' loaded, while objDataViewSource is still Nothing; the empty Catch in that handler
            ' absorbs the resulting error.
            radOrdCodigo.Checked = True

            objNegocio = New NegGrupo(p_intEmpresa, p_strUsuario)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    ''' <summary>
    ''' Same as the other constructor but restricted to groups of type p_intTipo; passing 0 behaves
    ''' like the other constructor.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, _
                   ByVal p_intTipo As Int32, ByVal p_blnModoCaptura As Boolean)
        MyBase.New()
        Try
            InitializeComponent()

            blnModoCaptura = p_blnModoCaptura

            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            intTipo = p_intTipo
            radOrdCodigo.Checked = True

            objNegocio = New NegGrupo(p_intEmpresa, p_strUsuario)

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
#End Region

#Region "[ Eventos ]"
    ' evento itens do formulario  
    Private Sub frmConsultaGrupo_KeyDown(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyEventArgs) _
                                         Handles MyBase.KeyDown
        Try
            ' Escape only counts with no modifiers, so Shift+Escape does nothing; Ctrl+C is
            ' ignored unless the form is in capture mode.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                'Sair
                Call sbSair(False)
            ElseIf (blnModoCaptura = True) And e.KeyCode = Keys.C And e.Control Then
                'Capturar
                Call sbCapturar()
            End If

        Catch exc As Exception
            'Erro ao capturar um evento pressionado pelo usuário
            sbMsgErro(exc, Usuario)
        End Try
    End Sub

    Private Sub btnCapturar_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                  Handles btnCapturar.Click
        Try
            Call sbCapturar()

        Catch exc As Exception
            sbMsgErro(exc, Usuario)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles btnPesquisar.Click
        Try
            Call sbPesquisar(txtPesquisa.Text)

        Catch exc As Exception
            sbMsgErro(exc, Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) _
                              Handles btnSair.Click
        Try
            Call sbSair(False)

        Catch exc As Exception
            sbMsgErro(exc, Usuario)
        End Try
    End Sub

    Private Sub frmConsultaGrupo_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) _
                                      Handles MyBase.Load
        Try
            Call sbCarregarTela()

        Catch exc As Exception
            sbMsgErro(exc, Usuario)
        End Try
    End Sub

    Private Sub trvGrupos_AfterSelect(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                      Handles trvGrupos.AfterSelect
        Try
            ' Only mouse selections react, so keyboard or programmatic selection changes leave the
            ' grid and the code boxes untouched.
            If e.Action = System.Windows.Forms.TreeViewAction.ByMouse Then
                ' The node Tag always holds the basGrupoExtendido set in sbCarregarTreeView; the
                ' grid then shows only its "A" level children.
                Dim objItemGrupo As basGrupoExtendido = DirectCast(e.Node.Tag, basGrupoExtendido)

                Call sbCarregarGrid(objItemGrupo.SubGrupos)

                ' The Tipo picks which of the four code boxes receives the code; a Tipo outside 1
                ' to 4 fills none.
                If objItemGrupo.Tipo = 1 Then
                    txtGrupo1.Text = objItemGrupo.Codigo
                ElseIf objItemGrupo.Tipo = 2 Then
                    txtGrupo2.Text = objItemGrupo.Codigo
                ElseIf objItemGrupo.Tipo = 3 Then
                    txtGrupo3.Text = objItemGrupo.Codigo
                ElseIf objItemGrupo.Tipo = 4 Then
                    txtGrupo4.Text = objItemGrupo.Codigo
                End If
            End If

        Catch exc As Exception
            Throw exc
        End Try
    End Sub

    Private Sub grdGrupos_CellClick(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
                                    Handles grdGrupos.CellClick
        Try
            If grdGrupos.CurrentRow Is Nothing Then Exit Sub
            Dim intIdx As Int32 = grdGrupos.CurrentRow.Index
            ' Rebuilds the same filtered sequence sbCarregarGrid bound to the grid, so the row
            ' index maps to the right item; for example, with source [S1, A1, S2, A2], grid row 1
            ' is A2.
            Dim objItensGrid As List(Of basGrupoExtendido) = objDataViewSource.FindAll(Function(objItem As basGrupoExtendido) objItem.Tpnivel = "A")

            Dim strTipo As String = objItensGrid(intIdx).Tipo
            Dim strCodigo As String = objItensGrid(intIdx).Codigo

            ' strTipo is a String compared with numbers, so it is converted for each comparison;
            ' the branches mirror those in trvGrupos_AfterSelect.
            If strTipo = 1 Then
                txtGrupo1.Text = strCodigo
            ElseIf strTipo = 2 Then
                txtGrupo2.Text = strCodigo
            ElseIf strTipo = 3 Then
                txtGrupo3.Text = strCodigo
            ElseIf strTipo = 4 Then
                txtGrupo4.Text = strCodigo
            End If
        Catch exc As Exception
            Throw exc
        End Try
    End Sub

    Private Sub radOrdCodigo_CheckedChanged(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) _
                                            Handles radOrdCodigo.CheckedChanged, _
                                                    radOrdDescricao.CheckedChanged
        Try
            ' List.Sort reorders objDataViewSource in place and the grid is rebuilt from it, so
            ' grid rows and the CellClick mapping stay in step. Any error, including a call before
            ' any grid was loaded, is swallowed by the empty Catch.
            If radOrdCodigo.Checked Then
                objDataViewSource.Sort(Function(objGrupo As basGrupoExtendido, objGrupo1 As basGrupoExtendido) objGrupo.Codigo.CompareTo(objGrupo1.Codigo))
            Else
                objDataViewSource.Sort(Function(objGrupo As basGrupoExtendido, objGrupo1 As basGrupoExtendido) objGrupo.Dscgrp.CompareTo(objGrupo1.Dscgrp))
            End If

            Call sbCarregarGrid(objDataViewSource)

        Catch exc As Exception
        End Try
    End Sub

    Private Sub txtPesquisa_KeyDown(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                                    Handles txtPesquisa.KeyDown
        ' Enter runs the same search as btnPesquisar.
        If e.KeyCode = Keys.Enter Then
            Call sbPesquisar(txtPesquisa.Text)
        End If
    End Sub

#End Region

#Region "[ Metodos ]"
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            ' The button follows the mode; the Ctrl+C shortcut is gated separately in the form's
            ' KeyDown handler.
            btnCapturar.Enabled = blnModoCaptura

            ' A fresh list per load, so GrupoSelecionado is empty unless a capture runs.
            objGruposSelecionados = New List(Of basGrupo)

            If intTipo = 0 Then
                Call sbDivideGrupos(objNegocio.fnConsultaTodos)
            Else
                Call sbDivideGrupos(objNegocio.fnConsultaTipo(intEmpresa, intTipo))
                Titulo1.Texto = "Grupos do tipo: " & intTipo
            End If
            ' The tree is filled from the nested roots, so sbDivideGrupos must run first.
            Call sbCarregarTreeView(objGrupos)

        Catch excecao As Exception
            Throw New Exception("Erro ao carregar a tela.", excecao)
        End Try
    End Sub

    Private Sub sbDivideGrupos(ByVal p_objGrupos As List(Of basGrupo))
        Try
            ' Only level-1 groups become roots; deeper groups reach the tree only through a parent
            ' found by code prefix, so one with no matching parent is never shown.
            objGrupos = (From Grupo As basGrupo In p_objGrupos
                          Where Grupo.Nivel = 1
                          Select New basGrupoExtendido(Grupo)).ToList

            If objGrupos.Count > 0 Then
                For Each itmItem As basGrupoExtendido In objGrupos
                    itmItem.SubGrupos = fnAdicionarSubGrupo(itmItem, p_objGrupos)
                Next
            End If

        Catch exc As Exception
            Throw exc
        End Try

    End Sub

    Private Function fnAdicionarSubGrupo(ByVal p_objGrupoPai As basGrupoExtendido, _
                                         ByVal p_objGrupos As List(Of basGrupo)) _
                                         As List(Of basGrupoExtendido)
        Try
            Dim objGruposFilhos As New List(Of basGrupoExtendido)
            ' A child is any group exactly one level deeper whose code starts with the parent's
            ' trimmed code; for example, parent "01" at level 1 takes "0101" and "0102" at level 2
            ' but not "010101" at level 3, which is found when "0101" is processed. A group
            ' matching two parents' prefixes is copied under each.
            Dim objGrupoAux As List(Of basGrupo) = p_objGrupos.FindAll(Function(Grupo As basGrupo) _
                                                                       Grupo.Nivel = p_objGrupoPai.Nivel + 1 And _
                                                                       Grupo.Codigo.StartsWith(p_objGrupoPai.Codigo.Trim))

            ' With no children an empty list is returned rather than Nothing, so
            ' sbCarregarTreeView can read SubGrupos.Count without a null check.
            If objGrupoAux.Count > 0 Then
                objGruposFilhos = (From Grupos As basGrupo In objGrupoAux
                                  Select New basGrupoExtendido(Grupos)).ToList
                For Each item As basGrupoExtendido In objGruposFilhos
                    ' Each call looks exactly one level deeper, so the recursion ends at the
                    ' deepest level present in p_objGrupos.
                    item.SubGrupos = fnAdicionarSubGrupo(item, p_objGrupos)
                Next
            End If

            Return objGruposFilhos

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Private Sub sbCarregarTreeView(ByVal p_objGrupos As List(Of basGrupoExtendido), _
                                   Optional ByVal p_objNodePai As TreeNode = Nothing)
        Try
            Dim nodAux As TreeNode

            For Each itmItem As basGrupoExtendido In p_objGrupos
                nodAux = New TreeNode
                nodAux.Tag = itmItem
                nodAux.Text = itmItem.Codigo & " " & itmItem.Dscgrp

                ' Top-level call: every root is shown, whatever its Tpnivel or number of children.
                If p_objNodePai Is Nothing Then
                    trvGrupos.Nodes.Add(nodAux)
                Else
                    ' Below the roots, only "S" groups that have children become nodes; "A" groups
                    ' appear only in the grid when their parent node is clicked.
                    If (itmItem.Tpnivel = "S") And (itmItem.SubGrupos.Count > 0) Then
                        p_objNodePai.Nodes.Add(nodAux)
                    End If
                End If

                ' Recursion follows every item that has children, passing nodAux as the parent
                ' even when it was not attached above.
                If itmItem.SubGrupos.Count > 0 Then
                    Call sbCarregarTreeView(itmItem.SubGrupos, nodAux)
                End If
            Next

        Catch excecao As Exception
            Throw New Exception("Erro ao carregar treeview.", excecao)
        End Try
    End Sub

    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            ' OK comes only from sbCapturar; every other exit reports Cancel, which tells the
            ' caller whether GrupoSelecionado holds a choice.
            If p_blnOk Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()

        Catch excecao As Exception
            Throw New Exception("Erro ao sair.", excecao)
        End Try
    End Sub

    Private Sub sbCarregarGrid(ByVal p_objGrupo As List(Of basGrupoExtendido))
        Try
            Dim itmAux As New List(Of basGrupoResumo)
            ' Kept by reference, with no copy, so the radio-button sort and CellClick work on this
            ' very list.
            objDataViewSource = p_objGrupo

            ' Only "A" level items are shown, wrapped as basGrupoResumo, in the list's current
            ' order.
            For intIdx As Int32 = 0 To p_objGrupo.Count - 1
                If p_objGrupo(intIdx).Tpnivel = "A" Then
                    itmAux.Add(New basGrupoResumo(p_objGrupo(intIdx)))
                End If
            Next

            grdGrupos.DataSource = itmAux
            grdGrupos.AutoResizeColumns()
            ' Headers are set by position, which assumes the first two bound columns of
            ' basGrupoResumo are code and description.
            grdGrupos.Columns(0).HeaderText = "Código"
            grdGrupos.Columns(1).HeaderText = "Descrição"

        Catch excecao As Exception
            Throw New Exception("Erro ao carregar grid.", excecao)
        End Try
    End Sub

    Private Sub sbPesquisar(ByVal p_strValor As Object)
        Try
            Dim objGrupo As basGrupoExtendido
            ' A synthetic level-0 root whose SubGrupos is the whole loaded tree, so
            ' fnBuscaDescricao is called on a single node covering every group.
            objGrupo = New basGrupoExtendido
            objGrupo.Tpnivel = "S"
            objGrupo.Nivel = 0
            objGrupo.Codigo = 0

            objGrupo.SubGrupos = objGrupos

            ' Whatever list fnBuscaDescricao returns becomes the new grid source, so later clicks
            ' and sorting apply to the search results.
            Call sbCarregarGrid(objGrupo.fnBuscaDescricao(p_strValor))

        Catch exc As Exception
            Throw New Exception("Erro ao pesquisar", exc)
        End Try
    End Sub

    Private Sub sbCapturar()
        Try
            Dim objGrupo As basGrupoExtendido
            ' The same synthetic root as in sbPesquisar, giving fnBuscaCodigo the whole loaded
            ' tree.
            objGrupo = New basGrupoExtendido
            objGrupo.Tpnivel = "S"
            objGrupo.Nivel = 0
            objGrupo.Codigo = 0

            objGrupo.SubGrupos = objGrupos

            ' With all four boxes empty nothing is captured and the form stays open.
            If txtGrupo1.Text <> "" Or txtGrupo2.Text <> "" Or _
               txtGrupo3.Text <> "" Or txtGrupo4.Text <> "" Then
                Dim objResultGrupo As basGrupoExtendido

                ' Each box is looked up on its own and codes not found are skipped silently, so
                ' the result may hold fewer groups than filled boxes, always in box order.
                If txtGrupo1.Text <> "" Then
                    objResultGrupo = objGrupo.fnBuscaCodigo(txtGrupo1.Text)
                    If Not objResultGrupo Is Nothing Then
                        objGruposSelecionados.Add(New basGrupo(objResultGrupo))
                    End If
                End If

                If txtGrupo2.Text <> "" Then
                    objResultGrupo = objGrupo.fnBuscaCodigo(txtGrupo2.Text)
                    If Not objResultGrupo Is Nothing Then
                        objGruposSelecionados.Add(New basGrupo(objResultGrupo))
                    End If
                End If

                If txtGrupo3.Text <> "" Then
                    objResultGrupo = objGrupo.fnBuscaCodigo(txtGrupo3.Text)
                    If Not objResultGrupo Is Nothing Then
                        objGruposSelecionados.Add(New basGrupo(objResultGrupo))
                    End If
                End If

                If txtGrupo4.Text <> "" Then
                    objResultGrupo = objGrupo.fnBuscaCodigo(txtGrupo4.Text)
                    If Not objResultGrupo Is Nothing Then
                        objGruposSelecionados.Add(New basGrupo(objResultGrupo))
                    End If
                End If

                ' Closes with OK even when no lookup found a match, leaving GrupoSelecionado
                ' empty.
                Call sbSair(True)

            End If

        Catch exc As Exception
            Throw New Exception("Erro ao capturar.", exc)
        End Try
    End Sub

#End Region

#Region "[ Propriedades ]"
    Public ReadOnly Property GrupoSelecionado() As List(Of basGrupo)
        Get
            ' The list itself is returned, not a copy; after a Cancel it is empty.
            Return objGruposSelecionados
        End Get
    End Property
#End Region
End Class
