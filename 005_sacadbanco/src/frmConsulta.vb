Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Imports BancoDados
Imports System.Collections.Generic

Friend Class frmConsulta
#Region "VARIAVEL"
    ''' <summary>
    ''' Variável de negócio do usuário
    ''' </summary>
    ''' <remarks>
    ''' alteração:
    ''' </remarks>
    Dim objNegocio As negbanco

	''' <summary>
	''' Holds the rows currently bound to the grid. Row indexes from grid events are used directly
	''' as indexes into this list, so it must be the same list the grid shows.
	''' </summary>
	Dim objBancoResumo As List(Of basbancoResumo)
	''' <summary>
	''' A single BindingSource is created in sbCarregarTela and reused by every search. Searches
	''' swap its DataSource rather than building a new binding.
	''' </summary>
	Dim objBinding As BindingSource
#End Region

	''' <summary>
	''' Sub para Validar o Duplicata
	''' </summary>
	''' <remarks>
	''' A variável "strDuplicata as string recebe os Respectivos códigos verificados
	''' colocados na Coleção objDuplicata. Para saber se existe duplicata terá que sempre verificar
	''' a Variável "blnValidar"
	''' Alteração:
	''' </remarks>
	Private objBancoSelecionado As basbanco
	''' <summary>
	''' Set to True only by a grid row click. sbExcluir deletes nothing while it is False, so a
	''' delete without a prior row click only clears the search fields.
	''' </summary>
	Private blnValidar As Boolean = False
	Private objDuplicata As List(Of String)
	Dim intEmpresa As Integer
	Dim strUsuario As String
#Region "Construtor"
	''' <summary>
	''' Construtor da tel de consulta de usuario.
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

		'Essa linha de programação e para previnir erros, caso exista algum componente
		'sem a inicialização correta
		Try
			'Inicializa os componentes
			InitializeComponent()

			' The business object is bound to the company and user given here. The searches use
			' intEmpresa, while other calls read Config.Empresa.
			objNegocio = New negbanco(p_intEmpresa, p_strUsuario)
			intEmpresa = p_intEmpresa
			strUsuario = p_strUsuario
		Catch e As Exception
			Throw e
		End Try

	End Sub
#End Region

#Region "SUBs de EVENTO"

	''' <summary>
	''' Sub de evento do botão excluir
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração
	''' </remarks>
	Private Sub btnExcluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcluir.Click
		Try
			sbExcluir()
			sbLimparTela()
		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try

	End Sub

	''' <summary>
	''' Sub de evento do botão Consulta
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração
	''' </remarks>
	Private Sub btnConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConsulta.Click
		Try
			' Opens the maintenance screen without a record, unlike the double-click path, which
			' passes the selected one.
			Call negbanco.sbAbrirTelaAtualizacao(Config.Empresa, Config.Usuario)
		Catch ex As Exception
			Throw New Exception("Erro ao tentar abrir tela de Atualização do banco")
		End Try
	End Sub

	''' <summary>
	''' Sub de evento de keydown do form
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="p_ComandosTeclado"></param>
	''' <remarks>
	''' alteração
	''' </remarks>
	Private Sub frmConsulta_KeyDown(ByVal sender As Object, ByVal p_ComandosTeclado As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Try
			' KeyPreview is on, so these shortcuts fire even while a text box has focus.
			If p_ComandosTeclado.KeyCode = Keys.Escape Then
				sbSair()
			End If
			' Modifiers must equal Control exactly, so Ctrl+Shift+L or Ctrl+Alt+L do not match.
			If p_ComandosTeclado.Modifiers = Keys.Control AndAlso p_ComandosTeclado.KeyCode = Keys.L Then
				sbLimparTela()
			End If
			If p_ComandosTeclado.Modifiers = Keys.Control AndAlso p_ComandosTeclado.KeyCode = Keys.E Then
				sbExcluir()
				sbLimparTela()
			End If

		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try

	End Sub

	''' <summary>
	''' Sub de evento de load do form
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub frmConsulta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			'Chama carregar grid
			Call sbCarregarTela()

		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try

	End Sub

	''' <summary>
	''' Sub de evento de keydown das caixas de texto
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub txtGeral_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCODBCO.KeyDown, txtCODCTA.KeyDown, txtCODAGE.KeyDown
		If e.KeyCode = Keys.Return Then
			' Enter moves focus to the next control in tab order, including controls inside
			' grpBusca, and wraps to the first after the last.
			Me.SelectNextControl(sender, True, True, True, True)
		End If
	End Sub

	''' <summary>
	''' Sub de evento de KeyPress da caixa de texto
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub txtGeral_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCODBCO.KeyPress, txtCODCTA.KeyPress, txtCODAGE.KeyPress
		Try
			' The character returned by fnSoValor replaces the typed one, which is how input is
			' filtered in all three search boxes.
			e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Sub de evento de gotfocus da caixa de texto
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCODBCO.GotFocus, txtCODCTA.GotFocus, txtCODAGE.GotFocus
		Try
			' Any error is ignored so that a focus change never raises a message.
			Call Globais.sbSelecionaTudo(sender)
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Sub de evento de Click do botão buscar
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
		Try
			' Checked in this order: all three empty lists everything, and exactly one filled uses
			' that field's query. Any two or three filled fall through to sbBuscar, for example
			' bank and branch filled with account empty.
			If txtCODAGE.Text = "" And txtCODBCO.Text = "" And txtCODCTA.Text = "" Then
				sbBuscarTodos()
			ElseIf txtCODAGE.Text = "" And txtCODCTA.Text = "" Then
				sbBuscarPorCodigo()
			ElseIf txtCODBCO.Text = "" And txtCODCTA.Text = "" Then
				sbBuscarPorAgencia()
			ElseIf txtCODAGE.Text = "" And txtCODBCO.Text = "" Then
				sbBuscarPorContaCorrente()
			Else
				sbBuscar()
			End If
		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try
	End Sub

	''' <summary>
	''' Sub de evento de click do botão Sair
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
		Try
			Call sbSair()
		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try
	End Sub

	Private Sub grdBancos_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdBancos.CellClick
		Try
			If e.RowIndex >= 0 Then
				' RowIndex is -1 for a column header click, which selects nothing. The selected
				' row's codes are copied into the search boxes and arm deletion.
				objBancoSelecionado = New basbanco(objBancoResumo(e.RowIndex))
				txtCODAGE.Text = objBancoSelecionado.Codage
				txtCODBCO.Text = objBancoSelecionado.Codbco
				txtCODCTA.Text = objBancoSelecionado.Codcta
				blnValidar = True
			End If
		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try
	End Sub

	''' <summary>
	'''	Sub de Evento de click duplo no Grid
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub grdBancos_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdBancos.CellDoubleClick
		Try
			Call sbAbrirTelaAtualizacao(e.RowIndex)
		Catch ex As Exception
			MostraMsg.sbMsgErro(ex, Config.Usuario)
		End Try
	End Sub

#End Region
#Region "SUBs"
	''' <summary>
	''' Sub para Excluir Linha
	''' </summary>
	''' <remarks> 
	''' Caso a variável "blnValidar" seja True, significa que:
	''' Não Foi verificado se existe Duplicata
	''' Não Foi verificado se existe algum Erro na Validação
	''' </remarks>
	Private Sub sbExcluir()
		Try
			Try
				objDuplicata = New List(Of String)
				If (blnValidar = True) Then
					' Deletion proceeds only when this returns an empty list. Any returned code
					' blocks the delete silently, with no message here.
					objDuplicata = objNegocio.fnVerificarDuplicata(objBancoSelecionado.Codbco, objBancoSelecionado.Codage, objBancoSelecionado.Empresa)
					If objDuplicata.Count = 0 Then
						' Deletion is keyed by bank, branch, account and company. Codbco and Codage must
						' convert with CInt, or the exception is shown by the inner handler below and
						' not rethrown.
						objNegocio.sbExcluir(CInt(objBancoSelecionado.Codbco), CInt(objBancoSelecionado.Codage), objBancoSelecionado.Empresa, objBancoSelecionado.Codcta)
						Call sbAtualizarGrid()
					End If

				End If

				sbLimparTela()

			Catch excecao As Exception
				' Errors are reported here and swallowed, so callers go on to clear the screen
				' even after a failed delete.
				MostraMsg.sbMsgErro(excecao, Config.Usuario)
			End Try
		Catch excecao As Exception
			Throw New Exception("Erro ao tentar Excluir banco ", excecao)
		End Try
	End Sub

	''' <summary>
	''' Sub para Limpar os campos da Tela
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub sbLimparTela()

		Try
			txtCODAGE.Text = ""
			txtCODBCO.Text = ""
			txtCODCTA.Text = ""
		Catch excecao As Exception
			Throw New Exception("Erro ao tentar Limpar campos ", excecao)
		End Try

	End Sub

	''' <summary>
	''' Sub para Sair
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub sbSair()
		Try
			Me.Close()
		Catch excecao As Exception
			Throw New Exception("Erro ao tentar sair da tela ", excecao)
		End Try
	End Sub

	''' <summary>
	''' Sub para abrir a tela para alteração do registro
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Sub sbAbrirTelaAtualizacao(ByVal p_intIndex As Integer)
		Try
			If p_intIndex >= 0 Then
				' The index must refer to objBancoResumo as currently bound. A double-click on the
				' header passes -1 and does nothing.
				objBancoSelecionado = New basbanco(objBancoResumo(p_intIndex))
				Call negbanco.sbAbrirTelaAtualizacao(Config.Empresa, Config.Usuario, objBancoSelecionado)
				'Atualiza a lista de bancos após atualização
				objBancoResumo = objNegocio.fnConsultaResumoEmpresa(intEmpresa)
				objBinding.DataSource = objBancoResumo
			End If

		Catch excecao As Exception
			Throw New Exception("Erro ao tentar carregar  tela de atualização", excecao)
		End Try

	End Sub

	''' <summary>
	''' Sub para carregar os dados do grid e seus cabeçalhos
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub sbCarregarTela()

		Try
			'Informa empresa e usuário na barra de titulo do form
			Titulo1.Empresa = Config.Empresa
			' Shows the file version of the running assembly, read from its location on disk.
			Titulo1.sbAlteraMensagem(1, "Versão: " + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
			Titulo1.sbAlteraMensagem(2, "Operador: " + Config.Usuario)

			objBancoResumo = objNegocio.fnConsultaResumoEmpresa(intEmpresa)

            ''Preenche o grid
            objBinding = New BindingSource

            With objBinding
                .DataSource = objBancoResumo
            End With

            grdBancos.DataSource = objBinding


            grdBancos.Columns(0).HeaderText = "Código Banco"
            grdBancos.Columns(1).HeaderText = "Código Agência"
            grdBancos.Columns(2).HeaderText = "Conta Corrente"
            grdBancos.Columns(3).HeaderText = "Tipo Conta"
            grdBancos.Columns(4).HeaderText = "Nome Banco"
            grdBancos.Columns(5).HeaderText = "Nome Agência"
            grdBancos.Columns(6).HeaderText = "Praça"
        Catch excecao As Exception
			Throw New Exception("Erro ao tentar carregar da tela ", excecao)
		End Try

	End Sub

	Public Sub sbBuscarPorContaCorrente()
		Try
			objBancoResumo = objNegocio.fnConsultaContaCorrente(intEmpresa, txtCODCTA.Text)
            objBinding.DataSource = objBancoResumo

            If objBancoResumo.Count = 0 Then
                MostraMsg.sbMsgOk("Não há bancos cadastrados com a conta Corrente informada", "elroro", ImagemMsg.Informacao)
            Else
                grdBancos.DataSource = objBinding
            End If

        Catch excecao As Exception
            Throw New Exception("Erro ao tentar listar dados por Conta corrente", excecao)
		End Try
	End Sub
	Public Sub sbBuscarPorAgencia()
		Try
			objBancoResumo = objNegocio.fnConsultaAgencia(intEmpresa, txtCODAGE.Text)
            objBinding.DataSource = objBancoResumo

            If objBancoResumo.Count = 0 Then
                MostraMsg.sbMsgOk("Não há bancos cadastrados com a agência informada", "elroro", ImagemMsg.Informacao)
            Else
                grdBancos.DataSource = objBinding
            End If

        Catch excecao As Exception
            Throw New Exception("Erro ao tentar listar dados por agência", excecao)
		End Try
	End Sub
	Public Sub sbBuscarPorCodigo()
		Try
			objBancoResumo = objNegocio.fnConsultaCodigo(intEmpresa, txtCODBCO.Text)
            objBinding.DataSource = objBancoResumo

            If objBancoResumo.Count = 0 Then
                MostraMsg.sbMsgOk("Não há bancos cadastrados com o código informado", "elroro", ImagemMsg.Informacao)
            Else
                grdBancos.DataSource = objBinding
            End If

        Catch excecao As Exception
            Throw New Exception("Erro ao tentar listar dados por código", excecao)
		End Try
	End Sub

	''' <summary>
	''' Sub para atualizar o grid. Utilizado na exclusão do item no grid.
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub sbAtualizarGrid()
		Try
			objBancoResumo = objNegocio.fnConsultaResumoEmpresa(intEmpresa)

            ''Preenche o grid
            objBinding.DataSource = objBancoResumo
            grdBancos.DataSource = objBinding
        Catch excecao As Exception
            Throw New Exception("Erro ao tentar listar todos", excecao)
		End Try
	End Sub

	''' <summary>
	''' Sub para buscar todos
	''' </summary>
	''' <remarks>
	''' alteração:
	''' </remarks>
	Private Sub sbBuscarTodos()
		Try
			objBancoResumo = objNegocio.fnConsultaResumoEmpresa(intEmpresa)

            objBinding.DataSource = objBancoResumo

            If objBancoResumo.Count = 0 Then
                MostraMsg.sbMsgOk("Não ha bancos cadastrados", "elroro", ImagemMsg.Informacao)
            Else
                grdBancos.DataSource = objBinding
            End If

        Catch excecao As Exception
            Throw New Exception("Erro ao tentar listar todos", excecao)
		End Try
	End Sub

	Private Sub sbBuscar()
		Try
			' Called with whichever boxes are filled. Empty ones are passed as empty strings
			' alongside the filled ones.
			objBancoResumo = objNegocio.fnConsultaResumo01(intEmpresa, txtCODBCO.Text, txtCODAGE.Text, txtCODCTA.Text)
            ' The binding is updated before the count check, so an empty result still clears the
            ' grid's rows while the message is shown.
            objBinding.DataSource = objBancoResumo


            If objBancoResumo.Count = 0 Then
                MostraMsg.sbMsgOk("Não há regristros para estes dados informados", "elroro", ImagemMsg.Informacao)
            Else
                grdBancos.DataSource = objBinding
            End If

        Catch excecao As Exception
            Throw excecao
        End Try

    End Sub
#End Region
End Class
