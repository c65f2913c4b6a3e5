' A Windows Forms screen that lists and maintains level records for one company, grouped by a type
' chosen in a combo holding 1 to 4. On load the title is filled and the combo is populated, and
' that first selection already triggers a search. Then the grid and the text boxes are bound, and
' a second search runs. Each search reloads every level from negNivel, keeps those matching the
' company and the selected type, wraps them in basNivelResumo rows for the grid and selects the
' first row. Buttons, menu items and Ctrl shortcuts all route into the same sb methods, whose
' errors bubble up to the event handlers that display them.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmEstruturaDosNiveis

    'Parâmetros da tela
    Dim intEmpresa As Integer
    Dim strUsuario As String
    Dim intTipo As Integer
    'Negócio do Nível
    Dim objNegNivel As negNivel
    'Classe de Filtros de Níveis
    Dim objFiltro As basFiltrosNivel
    'Lista de Níveis
    Dim objNivelResumo As List(Of basNivelResumo)
    'DataSource para exibição de lista de Níveis
    Dim objBinding As BindingSource
    'DataSource para utilização de filtros
    Dim objBindingFiltros As BindingSource
    ''' <summary>
    ''' Full records behind the grid, filtered by company and type, in the same order as
    ''' objNivelResumo; sbCapturar relies on that order to turn a grid row index into a record.
    ''' </summary>
    Dim objNiveis As List(Of basNivel)
    ''' <summary>
    ''' Record that alter and delete act on. It starts as an empty basNivel and becomes Nothing when
    ''' a search finds no rows, which makes both actions show a warning instead.
    ''' </summary>
    Dim objNivelSelecionado As basNivel


    Public Sub New(ByVal p_intEmpresa As Integer, p_strUsuario As String)

        ' Essa chamada é exigida pelo designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        ' The business object gets the company and user once here and serves every query, insert,
        ' update and delete on this screen.
        objNegNivel = New negNivel(p_intEmpresa, p_strUsuario)
        objFiltro = New basFiltrosNivel
        ' Filter source bound to the text boxes; its DataSource object is swapped on each row
        ' capture rather than edited in place.
        objBindingFiltros = New BindingSource
        objBinding = New BindingSource
        objNiveis = New List(Of basNivel)
        objNivelSelecionado = New basNivel
    End Sub


    Private Sub frmEstruturaDosNiveis_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try


            '-----------------------------------
            'Tratamento de Teclas de Atalho:
            'Limpar campos()
            If e.KeyValue = Keys.M And e.Modifiers = Keys.Control Then
                sbLimpaCampos()
            End If
            'Incluir
            If e.KeyValue = Keys.I And e.Modifiers = Keys.Control Then
                sbIncluir()
            End If
            'Alterar
            If e.KeyValue = Keys.A And e.Modifiers = Keys.Control Then
                sbAlterar()
            End If
            'Excluir
            If e.KeyValue = Keys.E And e.Modifiers = Keys.Control Then
                sbExcluir()
            End If
            'Sair
            If e.KeyValue = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If


        Catch ex As Exception
            ' Every UI entry point catches here, so exceptions rethrown or wrapped by the sb
            ' methods end as an error message rather than a crash.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmEstruturaDosNiveis_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarretgarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub grdNiveis_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdNiveis.CellClick
        Try
            ' Row index -1 is the column header, which is ignored.
            If e.RowIndex >= 0 Then
                sbCapturar(e.RowIndex)

            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub cbGrupo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGrupo.SelectedIndexChanged
        Try
            ' Also fires when sbCarregarTiposNiveis sets the first index, so a search runs before
            ' the grid bindings exist.
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub GeralNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress, txtTamanho.KeyPress
        'Somente números no campo.
        Try
            ' The character returned replaces the typed one, so code and size boxes share the same
            ' digits-only rule.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub LimpaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimpaToolStripMenuItem.Click
        Try
            sbLimpaCampos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub btnIncluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncluir.Click
        Try
            sbIncluir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub btnAlterar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlterar.Click
        Try
            sbAlterar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub btnExcluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcluir.Click
        Try
            sbExcluir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub IncluirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirToolStripMenuItem.Click
        Try
            sbIncluir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub AlterarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlterarToolStripMenuItem.Click
        Try
            sbAlterar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub ExcluirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirToolStripMenuItem.Click
        Try
            sbExcluir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub sbCarretgarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            ' The version shown is the file version of the running assembly.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            sbCarregarTiposNiveis()
            sbCarregarGrid()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub sbCarregarGrid()
        Try
            'Atualizando dados de consulta em tela.
            objBinding.DataSource = objNivelResumo
            grdNiveis.DataSource = objBinding

            'Associando os dados de Nível para utilização de Filtros
            objBindingFiltros.DataSource = objFiltro
            ' Bindings resolve properties on whatever object objBindingFiltros currently holds, so
            ' replacing its DataSource refreshes all four controls. Adding them again would bind
            ' the same property twice and throw, so this method must run only once per form.
            txtCodigo.DataBindings.Add("Text", objBindingFiltros, "Codigo")
            txtDescricao.DataBindings.Add("Text", objBindingFiltros, "Descricao")
            txtTamanho.DataBindings.Add("Text", objBindingFiltros, "Tamanho")
            ' The combo's text follows Tipo, so capturing a record also shows its type in the
            ' combo.
            cbGrupo.DataBindings.Add("Text", objBindingFiltros, "Tipo")

            sbPesquisar()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Sub sbLimpaGrid()
        Try
            ' The DataSource is cleared first because Rows.Clear throws on a data-bound grid.
            grdNiveis.DataSource = Nothing
            grdNiveis.Rows.Clear()
            grdNiveis.Columns.Clear()
        Catch ex As Exception
            Throw New Exception("Erro ao Limpar Grid", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adiciona os tipos de Nível no Combo da tela.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarTiposNiveis()
        Try
            ' Setting SelectedIndex to 0 selects type 1 and raises SelectedIndexChanged, which
            ' runs sbPesquisar.
            Dim listNiveis = New List(Of Integer)() From {1, 2, 3, 4}
            listNiveis.ForEach(Sub(Item As Integer) cbGrupo.Items.Add(Item))
            cbGrupo.SelectedIndex = 0

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Realiza a consulta dos Níveis, pelo tipo escolhido.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbPesquisar()
        Try

            ' Commits any pending text box edit into the current filter object before the lists
            ' are rebuilt.
            objBindingFiltros.EndEdit()

            'Consulta
            objNiveis = objNegNivel.fnConsultaTodos()

            ' Filtering happens in memory after fetching all levels. With company 5 and type 2
            ' selected, only records with Empresa 5 and Tipo 2 survive. SelectedItem is the boxed
            ' Integer added to the combo.
            objNiveis = (From Nivel In objNiveis
                Where Nivel.Empresa = intEmpresa _
                AndAlso Nivel.Tipo = CInt(cbGrupo.SelectedItem)).ToList
            'Carregamento do DataSource
            objNivelResumo = (From Nivel In objNiveis
                Select New basNivelResumo(Nivel)).ToList
            ' The position goes to the first row before the list is replaced (Mono's grid throws
            ' when the reset finds it past the end of a shorter list).
            objBinding.Position = 0
            objBinding.DataSource = objNivelResumo

            ' False means only the list contents changed, not its properties, so the grid reloads
            ' rows without rebuilding columns.
            objBinding.ResetBindings(False)
            grdNiveis.AutoResizeColumns()

            ' The first row is always captured after a search, so after include, alter or delete
            ' the selection moves to row 0 rather than the record just handled.
            If objNivelResumo.Count > 0 Then
                sbCapturar(0)
            Else
                objNivelSelecionado = Nothing
                ' With no rows the text boxes are emptied and the selection is Nothing, so alter
                ' and delete warn.
                sbLimpaCampos()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbLimpaCampos()
        Try
            txtCodigo.Text = ""
            txtTamanho.Text = ""
            txtDescricao.Text = ""
        Catch ex As Exception
            ' Only the three text boxes are cleared; the selected record and the combo stay as
            ' they were.
            Throw New Exception("Erro ao Limpar Grid", ex)
        End Try
    End Sub

    Private Sub sbCapturar(p_intIndex As Integer)
        Try
            If p_intIndex > -1 Then
                ' Indexes objNiveis, not the grid, so an index past the list end raises and is
                ' wrapped below.
                objNivelSelecionado = objNiveis.Item(p_intIndex)
                ' A fresh filter object is built and bound, so the text boxes reload from it
                ' instead of keeping edits from the previous row.
                objFiltro = New basFiltrosNivel
                objFiltro.Codigo = CStr(objNivelSelecionado.Codigo)
                objFiltro.Tipo = CStr(objNivelSelecionado.Tipo)
                objFiltro.Descricao = objNivelSelecionado.Dscgrp
                objFiltro.Tamanho = objNivelSelecionado.Tamgrp
                objBindingFiltros.DataSource = objFiltro
            Else
                objNivelSelecionado = Nothing
                MostraMsg.sbMsgOk("Nenhum Nível selecionado.", _
                        "Nível", img:=ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try

    End Sub


    Private Sub sbAlterar()
        Try
            If objNivelSelecionado IsNot Nothing Then
                ' The code box is forced back to the selected record's code. Validation then sees
                ' a code, and the key is never changed by an alter; only description and size are
                ' written.
                txtCodigo.Text = CStr(objNivelSelecionado.Codigo)
                If fnValidarCampos() Then

                    objNivelSelecionado.Dscgrp = txtDescricao.Text
                    objNivelSelecionado.Tamgrp = txtTamanho.Text
                    ' Update stamps are strings in yyyyMMdd and HHmmss form, for example eight and
                    ' six digits such as 20240101 and 093015.
                    objNivelSelecionado.Dtatu = Date.Now.ToString("yyyyMMdd")
                    objNivelSelecionado.Hratu = Date.Now.ToString("HHmmss")
                    ' The search that follows reloads the grid from storage and reselects the
                    ' first row.
                    objNegNivel.sbPersistir(objNivelSelecionado)

                    sbPesquisar()

                    MostraMsg.sbMsgOk("Nível alterado com sucesso.", _
                        "Nível", img:=ImagemMsg.Informacao)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhum Nível selecionado.", _
                        "Nível", img:=ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub sbIncluir()
        Try

            If fnValidarCampos() Then
                ' A level counts as a duplicate when company, selected type and code already
                ' exist. Validation guarantees the code box is not blank; a code too large for
                ' Integer makes CInt throw, and the calling handler shows the error.
                If objNegNivel.fnConsulta01(intEmpresa, CInt(cbGrupo.SelectedItem), CInt(txtCodigo.Text)).Count = 0 Then
                    Dim objNvl As New basNivel

                    objNvl.Empresa = intEmpresa
                    objNvl.Codigo = CInt(txtCodigo.Text)
                    objNvl.Tipo = CInt(cbGrupo.SelectedItem)
                    objNvl.Tamgrp = txtTamanho.Text
                    objNvl.Dscgrp = txtDescricao.Text
                    ' A new record gets both the creation and the update stamps from the current
                    ' clock.
                    objNvl.Dtatu = Date.Now.ToString("yyyyMMdd")
                    objNvl.Hratu = Date.Now.ToString("HHmmss")
                    objNvl.Dtinc = Date.Now.ToString("yyyyMMdd")
                    objNvl.Hrinc = Date.Now.ToString("HHmmss")

                    objNegNivel.sbInserir(objNvl)
                    sbPesquisar()
                    MostraMsg.sbMsgOk("Nível incluído com sucesso.", _
                        "Nível", img:=ImagemMsg.Informacao)
                Else
                    MostraMsg.sbMsgOk("Código de Nível já existente.", _
                        "Nível", img:=ImagemMsg.Alerta)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub sbExcluir()
        Try
            If objNivelSelecionado IsNot Nothing Then
                ' The search afterwards rebuilds the grid, so the deleted row disappears and
                ' either the new first row or Nothing becomes the selection.
                objNegNivel.sbExcluir(objNivelSelecionado)
                sbPesquisar()
                MostraMsg.sbMsgOk("Nível excluído com sucesso.", _
                    "Nível", img:=ImagemMsg.Informacao)
            Else
                MostraMsg.sbMsgOk("Nenhum Nível selecionado.", _
                    "Nível", img:=ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Faz validação os campos da tela para Inclusão e Alteração de registros
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Private Function fnValidarCampos() As Boolean
        Try
            ' Checks run in order code, size, description; the first blank one shows its warning
            ' and stops. Text of only spaces counts as blank.
            If txtCodigo.Text.Trim = "" Then
                MostraMsg.sbMsgOk("Código do Nível não informado.", _
                        "Nível", img:=ImagemMsg.Alerta)
                Return False
            End If

            If txtTamanho.Text.Trim = "" Then
                MostraMsg.sbMsgOk("Tamanho do Nível não informado.", _
                        "Nível", img:=ImagemMsg.Alerta)
                Return False
            End If

            If txtDescricao.Text.Trim = "" Then
                MostraMsg.sbMsgOk("Descrição do Nível não informado.", _
                        "Nível", img:=ImagemMsg.Alerta)
                Return False
            End If

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbSair()
        Try
            ' Closing the form ends the screen; both Escape and the Sair button and menu item
            ' arrive here.
            Me.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
