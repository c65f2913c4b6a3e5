' A form for picking several groups at once: it loads every group of the company through NegGrupo,
' shows those of the type chosen in the combo in the left grid, and moves them to and from the
' right grid. objGrupos holds the groups still available and objGruposSelecionados holds the
' chosen ones, across all types. Every move edits these lists and then calls sbRefrescarTela,
' which filters both by the combo's type into summary lists bound through the two BindingSources.
' A caller reads GruposSelecionados after the form closes; only the confirm paths set DialogResult
' to OK.
Option Strict Off
Option Explicit On

Imports sa_glo_Componentes
Imports Configuracao
Imports System.Windows.Forms
Imports System.Collections.Generic
Public Class frmConsultaMultiplaGrupo

#Region " Declarações "

    ''' <summary>
    ''' Bound to grdGrupos once in sbCarregarTela; only its DataSource is swapped on each refresh.
    ''' </summary>
    Private objBindingGrupos As BindingSource
    Private objBindingGruposSelecionados As BindingSource
    ''' <summary>
    ''' Chosen groups of every type, kept across type changes and returned by GruposSelecionados.
    ''' </summary>
    Private objGruposSelecionados As List(Of basGrupo)
    ''' <summary>
    ''' Available groups, replaced by fnConsultaTodos in sbCarregarGrid and then edited in memory as
    ''' groups move.
    ''' </summary>
    Private objGrupos As List(Of basGrupo)
    ''' <summary>
    ''' Summary view of objGrupos for the current type; its index order matches the rows of
    ''' grdGrupos, which sbSelecionar relies on.
    ''' </summary>
    Private objGruposTela As List(Of basGrupoResumo)
    Private objGruposTelaSelecionados As List(Of basGrupoResumo)
    Private objNegocio As NegGrupo
    ''' <summary>
    ''' Combo index i stands for Tipo i + 1, so index 2 shows groups of Tipo 3.
    ''' </summary>
    Private strTipos() As String = {"1", "2", "3", "4"}
    ''' <summary>
    ''' Applied by column index in sbCarregarGrid, so the grids need at most three columns or the
    ''' loop indexes past this array.
    ''' </summary>
    Private strHeader() As String = {"Código", "Descrição", "Tipo"}
    ''' <summary>
    ''' Nothing gives 0 for Int32, which sbCarregarTela reads as no type passed in.
    ''' </summary>
    Private intTipo As Int32 = Nothing

#End Region

#Region " Construtores "

    ''' <summary>
    ''' Constrói a tela passando empresa e usuário logado.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String)

        MyBase.New()

        ' O Designer do Windows Forms requer esta chamada de método.
        InitializeComponent()

        ' Used only by sbCarregarGrid to fetch the groups.
        objNegocio = New NegGrupo(p_intEmpresa, p_strUsuario)
        objGrupos = New List(Of basGrupo)
        objGruposSelecionados = New List(Of basGrupo)
        objGruposTela = New List(Of basGrupoResumo)
        objGruposTelaSelecionados = New List(Of basGrupoResumo)
        objBindingGrupos = New BindingSource
        objBindingGruposSelecionados = New BindingSource

    End Sub

    ''' <summary>
    ''' Constrói a tela passando empresa, usuário logado e Tipo de Grupo.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Int32, ByVal p_strUsuario As String, ByVal p_intTipo As Int32)

        MyBase.New()

        ' O Designer do Windows Forms requer esta chamada de método.
        InitializeComponent()

        objNegocio = New NegGrupo(p_intEmpresa, p_strUsuario)
        objGrupos = New List(Of basGrupo)
        objGruposSelecionados = New List(Of basGrupo)
        objGruposTela = New List(Of basGrupoResumo)
        objGruposTelaSelecionados = New List(Of basGrupoResumo)
        objBindingGrupos = New BindingSource
        objBindingGruposSelecionados = New BindingSource
        ' Preselects the combo on load; values 1 to 4 map to the four entries of strTipos.
        intTipo = p_intTipo

    End Sub

#End Region

#Region " Métodos Privados "

    ''' <summary>
    ''' Tem como objetivo iniciar as configurações da tela. 
    ''' </summary>
    Private Sub sbCarregarTela()

        Try

            Titulo1.Empresa = Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            ' Binding the array fills the combo; the SelectedIndexChanged handler can fire here
            ' and refresh against the still-empty lists.
            cbGrupos.DataSource = strTipos

            ' IIf evaluates both branches and picks one: intTipo 3 gives index 2, while intTipo 0
            ' gives index 0, the first type.
            cbGrupos.SelectedIndex = IIf(intTipo <> Nothing, intTipo - 1, intTipo)

            ' Grids are bound before sbCarregarGrid so its column setup and first refresh act on
            ' the bound sources.
            grdGrupos.DataSource = objBindingGrupos
            grdGruposSelecionados.DataSource = objBindingGruposSelecionados

            sbCarregarGrid()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo carregar o grid com seu fotmato configurado.
    ''' </summary>
    Public Sub sbCarregarGrid()

        Try

            ' The same header text goes to both grids by index, with grdGrupos' column count
            ' driving the loop for both.
            For intI As Int32 = 0 To grdGrupos.ColumnCount - 1
                grdGrupos.Columns(intI).HeaderText = strHeader(intI)
                grdGruposSelecionados.Columns(intI).HeaderText = strHeader(intI)
            Next intI

            ' Code column loses 15, type is fixed at 40 and description gains 75, in the same way
            ' on both grids.
            grdGrupos.Columns(0).Width -= 15
            grdGruposSelecionados.Columns(0).Width -= 15

            grdGrupos.Columns(2).Width = 40
            grdGruposSelecionados.Columns(2).Width = 40

            grdGrupos.Columns(1).Width += 75
            grdGruposSelecionados.Columns(1).Width += 75

            ' All groups of every type are loaded once; later type changes only filter this list
            ' in memory.
            objGrupos = objNegocio.fnConsultaTodos

            sbRefrescarTela()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar Grid.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo Refrescar a tela trazendo o valor atualizado da aplicação.
    ''' </summary>
    Private Sub sbRefrescarTela()

        Try

            ' Keeps groups whose Tipo equals SelectedIndex + 1 and wraps each in a new
            ' basGrupoResumo, so grid rows are separate objects and the move methods look masters
            ' up again by Codigo and Tipo.
            objGruposTela = (From Grupo As basGrupo In Me.objGrupos Where Grupo.Tipo = cbGrupos.SelectedIndex + 1 Select New basGrupoResumo(Grupo)).ToList

            objGruposTelaSelecionados = (From Grupo As basGrupo In Me.objGruposSelecionados Where Grupo.Tipo = cbGrupos.SelectedIndex + 1 Select New basGrupoResumo(Grupo)).ToList

            ' Orders by numeric value of the trimmed code, so "10" sorts after "9"; a non-numeric
            ' code makes CInt throw and the Catch below shows the error.
            objGruposSelecionados.Sort(Function(x, y) CInt(x.Codigo.Trim).CompareTo(CInt(y.Codigo.Trim)))
            objGruposTela.Sort(Function(x, y) CInt(x.Codigo.Trim).CompareTo(CInt(y.Codigo.Trim)))

            ' The positions go to the first row before the lists are replaced (Mono's grid throws
            ' when the reset finds one past the end of a shorter list).
            objBindingGruposSelecionados.Position = 0
            objBindingGrupos.Position = 0
            ' The new filtered lists are assigned only after both positions are back at zero.
            objBindingGruposSelecionados.DataSource = objGruposTelaSelecionados
            objBindingGrupos.DataSource = objGruposTela

            'refresca a tela
            objBindingGrupos.ResetBindings(False)
            objBindingGruposSelecionados.ResetBindings(False)

        Catch ex As Exception
            ' Errors here are shown to the user rather than rethrown, so the action that called
            ' the refresh still completes.
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo Selecionar um ou mais itens de um Grid para outro.
    ''' </summary>
    Private Sub sbSelecionar()

        Try

            ' With an empty left list there is no current row to read, so nothing happens.
            If objGruposTela.Count > 0 Then

                ' The current grid row index is used as an index into objGruposTela. This holds
                ' because the grid is bound to that list in the same order. The duplicate check
                ' compares Codigo and Tipo.
                If objGruposSelecionados.Find(Function(Item) Item.Codigo.Trim = objGruposTela(grdGrupos.CurrentRow.Index).Codigo.Trim _
                                                             AndAlso Item.Tipo = CInt(objGruposTela(grdGrupos.CurrentRow.Index).Tipo.Trim)) Is Nothing Then

                    ' The instance taken from objGrupos itself is moved, so the same object ends
                    ' up in objGruposSelecionados.
                    Dim objItem As basGrupo = objGrupos.Find(Function(Item) Item.Codigo.Trim = objGruposTela(grdGrupos.CurrentRow.Index).Codigo.Trim _
                                                                         AndAlso Item.Tipo = CInt(objGruposTela(grdGrupos.CurrentRow.Index).Tipo.Trim))

                    objGrupos.Remove(objItem)
                    objGruposSelecionados.Add(objItem)

                    sbRefrescarTela()


                Else

                    ' Reached when a group with the same code and type is already among the chosen
                    ' ones.
                    MostraMsg.sbMsgOk("Este grupo já foi selecionado.", "Grupos", ImagemMsg.Alerta)

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Selecionar Grupo.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo selecionar todos os itens da lista.
    ''' </summary>
    Private Sub sbSelecionarTodos()

        Try

            If objGruposTela.Count > 0 Then

                ' The chosen list receives new basGrupo objects built from the summaries, not the
                ' instances held in objGrupos.
                Dim ListaSelecionados As List(Of basGrupo) = (From Grupo As basGrupoResumo In Me.objGruposTela Select New basGrupo(Grupo)).ToList

                objGruposSelecionados.AddRange(ListaSelecionados)

                ' Each shown summary removes its matching group from objGrupos by Codigo and Tipo;
                ' with Option Strict Off the Tipo comparison converts between the two types
                ' implicitly.
                For Each p As basGrupoResumo In objGruposTela
                    Dim objResumo As basGrupoResumo = p
                    Me.objGrupos.Remove(objGrupos.Find(Function(Item) Item.Codigo.Trim = objResumo.Codigo.Trim AndAlso Item.Tipo = objResumo.Tipo))
                Next

                ' The refresh after the loop empties the left grid for this type and shows the
                ' moved groups on the right.
                sbRefrescarTela()


            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Selecionar todos os Grupos.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo remover um item do Grid.
    ''' </summary>
    Private Sub sbRemover()

        Try

            ' With an empty right list there is no current row, so nothing is removed.
            If objGruposTelaSelecionados.Count > 0 Then

                ' The group is found by Codigo and Tipo.
                Dim objItem As basGrupo = objGruposSelecionados.Find(Function(Item) Item.Codigo.Trim = objGruposTelaSelecionados(grdGruposSelecionados.CurrentRow.Index).Codigo.Trim _
                                                                         AndAlso Item.Tipo = CInt(objGruposTelaSelecionados(grdGruposSelecionados.CurrentRow.Index).Tipo.Trim))

                ' The same instance found in the chosen list goes back to the available list.
                objGruposSelecionados.Remove(objItem)
                objGrupos.Add(objItem)

                sbRefrescarTela()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao remover Grupo.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo Remover todos os itens de um grid.
    ''' </summary>
    Private Sub sbRemoverTodos()

        Try

            If objGruposTelaSelecionados.Count > 0 Then

                ' Mirrors sbSelecionarTodos: new basGrupo objects built from the right grid's
                ' summaries go back into objGrupos.
                Dim ListaGrupos As List(Of basGrupo) = (From Grupo As basGrupoResumo In Me.objGruposTelaSelecionados Select New basGrupo(Grupo)).ToList

                Me.objGrupos.AddRange(ListaGrupos)

                ' Only groups of the type shown are removed; chosen groups of other types stay
                ' selected.
                For Each p As basGrupoResumo In Me.objGruposTelaSelecionados
                    Dim objResumo As basGrupoResumo = p
                    Me.objGruposSelecionados.Remove(objGruposSelecionados.Find(Function(Item) Item.Codigo.Trim = objResumo.Codigo.Trim AndAlso Item.Tipo = objResumo.Tipo))
                Next

                sbRefrescarTela()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao remover Grupo.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tem como objetivo sair da aplicação configurando condição de DialogResult
    ''' </summary>
    Private Sub sbSair(ByVal p_blnOk As Boolean)

        Try

            ' When false, DialogResult is left unset, so closing a modal form reports Cancel.
            If p_blnOk Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If


            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair.", ex)
        End Try

    End Sub

#End Region

#Region " Métodos Públicos "

    ''' <summary>
    ''' Retorna um conjunto dos grupos selecionados.
    ''' </summary>
    Public ReadOnly Property GruposSelecionados() As List(Of basGrupo)
        Get
            ' Returns the live list itself, holding chosen groups of all types, not just the type
            ' shown when the form closed.
            Return objGruposSelecionados
        End Get
    End Property

#End Region

#Region " Eventos "

    Private Sub frmConsultaMultiplaGrupo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Errors from loading are shown here, since sbCarregarTela and sbCarregarGrid only
            ' wrap and rethrow.
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub frmConsultaMultiplaGrupo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            ' Escape closes without confirming and Ctrl+C confirms; Ctrl+R and Ctrl+L move focus
            ' to the right and left grids.
            If e.KeyCode = Keys.Escape AndAlso e.Modifiers = 0 Then

                sbSair(False)

            ElseIf e.KeyCode = Keys.R AndAlso e.Modifiers = Keys.Control Then

                grdGruposSelecionados.Focus()

            ElseIf e.KeyCode = Keys.L AndAlso e.Modifiers = Keys.Control Then

                grdGrupos.Focus()

            ElseIf e.KeyCode = Keys.C AndAlso e.Modifiers = Keys.Control Then

                sbSair(True)

            End If

        Catch ex As Exception
            ' Rethrows unchanged, so errors from sbSair reach the caller of this handler.
            Throw
        End Try

    End Sub

    Private Sub cbGrupos_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGrupos.SelectedIndexChanged

        Try

            ' Changing the type refilters both grids from the master lists without fetching again.
            sbRefrescarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnSelecionar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelecionar.Click

        Try

            sbSelecionar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnSelecionarTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelecionarTodos.Click

        Try

            sbSelecionarTodos()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub grdGrupos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGrupos.KeyDown

        Try

            ' Right arrow moves the current group to the chosen side; Alt+Right moves every group
            ' shown.
            If e.KeyCode = Keys.Right AndAlso e.Modifiers = 0 Then
                sbSelecionar()
            ElseIf e.KeyCode = Keys.Right AndAlso e.Modifiers = Keys.Alt Then
                sbSelecionarTodos()
            End If


        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnRemover_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemover.Click

        Try

            sbRemover()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnRemoverTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoverTodos.Click

        Try

            sbRemoverTodos()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub grdGruposSelecionados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdGruposSelecionados.KeyDown

        Try

            ' Left arrow returns the current chosen group; Alt+Left returns every chosen group
            ' shown.
            If e.KeyCode = Keys.Left AndAlso e.Modifiers = 0 Then
                sbRemover()
            ElseIf e.KeyCode = Keys.Left AndAlso e.Modifiers = Keys.Alt Then
                sbRemoverTodos()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnFinalizar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinalizar.Click

        Try

            ' Confirming closes with DialogResult OK so the caller can read GruposSelecionados.
            sbSair(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub btnSair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSair.Click

        Try

            ' Closing here leaves DialogResult unset, as Escape does.
            sbSair(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

End Class
