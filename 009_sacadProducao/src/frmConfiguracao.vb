' Lets the user view and change the production settings held in Config.GLO_ConfiguracaoProducao: a
' stock location, a seller, a supplier, a customer, entry and exit CFOP codes, and entry and exit
' movement types. On load the saved values are put into the text boxes and each one is looked up
' so its description label is filled. In any field, Right arrow opens a search screen, and leaving
' most fields re-checks the typed code. Each field pairs with a str cache holding the last code a
' lookup accepted, so a check queries again only when the text has changed, and clearing a cache
' forces a fresh query. OK runs fnValidaCampos, which checks the fields in a fixed order, and only
' if all pass copies them back to the configuration and closes with DialogResult.OK; Cancel,
' Escape or a load error close with Cancel.
Imports Configuracao
Imports sa_glo_Componentes
Imports System.Reflection

Friend Class frmConfiguracao

#Region " Variaveis "

	''' <summary>
	''' Each holds the last code in its text box that a lookup accepted. The verify functions
	''' compare the trimmed text with it to skip a repeat query, and set it to "" on a failed lookup
	''' so the next check queries again. sbCarregar sets each to "" before its checks run, which
	''' matters because the verify functions call Trim on them.
	''' </summary>
	Private strEstoque As String,
					strVendedor As String,
					strFornecedor As String,
					strCliente As String,
					strCFOPEntrada As String,
					strCFOPSaida As String,
					strTPEntrada As String,
					strTPSaida As String
	''' <summary>
	''' The location record matching txtEstoque; sbOk saves its Id, not the typed code. It is reset
	''' to Nothing whenever the stock field is searched or re-checked with changed text, and set
	''' again only on a successful lookup, so fnValidaCampos treats Nothing as no valid stock.
	''' </summary>
	Private objLocalidadeCarregada As sa_est_Estoque.basLocalidade

#End Region

#Region " Construtor "

	''' <summary>
	''' The form starts with no loaded location; the saved one is read later, in sbCarregar during
	''' Load.
	''' </summary>
	Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

		Try

			InitializeComponent()

			objLocalidadeCarregada = Nothing

		Catch ex As Exception

			Throw

		End Try

	End Sub

#End Region

#Region " Eventos "

#Region " Tela "

	''' <summary>
	''' If loading fails, the error is shown and the form closes with Cancel, so nothing is written
	''' to the configuration.
	''' </summary>
	Private Sub frmConfiguracao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Try

			sbCarregar()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)
			sbSair(False)

		End Try

	End Sub

	Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click

		Try

			sbSair(False)

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	''' <summary>
	''' sbOk saves and closes only when every field passes; otherwise the form stays open with focus
	''' on the first bad field.
	''' </summary>
	Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click

		Try

			sbOk()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

#End Region

#Region " Campos "

#Region " GotFocus "

	''' <summary>
	''' Selects the whole content when a field gets focus, so typing replaces the code; failures
	''' here are ignored.
	''' </summary>
	Private Sub txtGeral_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCFOPEntrada.GotFocus, txtCliente.GotFocus, txtEstoque.GotFocus, txtTMEntrada.GotFocus, _
																																txtTMSaida.GotFocus, txtFornecedor.GotFocus, _
																																txtVend.GotFocus, txtCFOPSaida.GotFocus

		Try

			sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)

		Catch ex As Exception

		End Try

	End Sub

#End Region

#Region " KeyDown "

	''' <summary>
	''' Right arrow with no modifier key opens the search screen for the field; every KeyDown
	''' handler below follows the same rule, and the movement-type pair differs only in the
	''' True/False direction flag.
	''' </summary>
	Private Sub txtTMEntrada_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTMEntrada.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarTipoMovimento(True)

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFornecedor.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarFornecedor()

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	''' <summary>
	''' Re-checks the supplier only if the code changed since the last accepted lookup, and
	''' refreshes its label. The returned flag is ignored here, so an unknown code stays in the box
	''' with an empty label until OK validates it.
	''' </summary>
	Private Sub txtFornecedor_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtFornecedor.LostFocus

		Try

			Call fnVerificaFornecedor()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	''' <summary>
	''' The movement-type fields have no LostFocus handler, so their labels refresh only through the
	''' search screen, at load, or in fnValidaCampos.
	''' </summary>
	Private Sub txtTMSaida_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTMSaida.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarTipoMovimento(False)

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtEstoque_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEstoque.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarEstoque()

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	''' <summary>
	''' Leaving the field with a changed code drops objLocalidadeCarregada; it is set again only if
	''' the new code is found.
	''' </summary>
	Private Sub txtEstoque_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtEstoque.LostFocus

		Try

			Call fnVerificaEstoque()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtVend_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVend.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarVendedor()

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtVend_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtVend.LostFocus

		Try

			Call fnVerificarVendedor()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtCliente_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCliente.KeyDown

		Try

			If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then

				Call sbBuscarCliente()

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtCliente_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtCliente.LostFocus

		Try

			Call fnVerificaCliente()

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

#End Region

#End Region

#Region " KeyPress "

	''' <summary>
	''' CFOP fields are checked on leaving; the first-digit rule in fnVerificarCFOP depends on the
	''' True/False flag passed here.
	''' </summary>
	Private Sub txtCFOPEntrada_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCFOPEntrada.LostFocus

		Try

			fnVerificarCFOP(True)

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	Private Sub txtCFOPSaida_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCFOPSaida.LostFocus

		Try

			fnVerificarCFOP(False)

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

	''' <summary>
	''' Each typed character is replaced by what fnSoValor returns. If it throws, the error is
	''' ignored and the key passes unchanged.
	''' </summary>
	Private Sub txtNumericos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVend.KeyPress, txtTMSaida.KeyPress, txtTMEntrada.KeyPress, txtFornecedor.KeyPress, _
																																		 txtCliente.KeyPress, txtCFOPSaida.KeyPress, txtCFOPEntrada.KeyPress, txtEstoque.KeyPress

		Try

			e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar, False, False)

		Catch ex As Exception

		End Try

	End Sub

#End Region

#Region " KeyDown "

	''' <summary>
	''' Escape with no modifier cancels; Enter with no modifier is turned into Tab to move to the
	''' next field. The form receives keys typed in its controls only when KeyPreview is on.
	''' </summary>
	Private Sub frmConfiguracao_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

		Try

			If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then

				sbSair(False)

			End If

			If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then

				SendKeys.Send("{TAB}")

			End If

		Catch ex As Exception

			MostraMsg.sbMsgErro(ex, Config.Usuario)

		End Try

	End Sub

#End Region

#End Region

#Region " Métodos "

	''' <summary>
	''' Fills the screen from the saved settings, then empties every cache so each verify call below
	''' really queries and fills its label. Their return values are ignored here, so bad saved codes
	''' just show empty labels. Errors are wrapped and rethrown to the Load handler.
	''' </summary>
	Private Sub sbCarregar()

		Try

			Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion)
			Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
			Titulo.Empresa = Config.Empresa

			' The saved stock is an Id: it is looked up by Id and shown as its code, and an empty
			' setting becomes 0. IIf evaluates both branches and returns Object, which is
			' converted to Integer for the call.
			Call sbCarregarCodigoLocalidade(IIf(Config.GLO_ConfiguracaoProducao.Idestoque = "", 0, Config.GLO_ConfiguracaoProducao.Idestoque))

			txtVend.Text = Config.GLO_ConfiguracaoProducao.Idvendedor
			txtCFOPEntrada.Text = Config.GLO_ConfiguracaoProducao.Cfopentrada
			txtCFOPSaida.Text = Config.GLO_ConfiguracaoProducao.Cfopsaida
			txtTMEntrada.Text = Config.GLO_ConfiguracaoProducao.Tpmoventrada
			txtTMSaida.Text = Config.GLO_ConfiguracaoProducao.Tpmovsaida
			txtFornecedor.Text = Config.GLO_ConfiguracaoProducao.Fornecedor
			txtCliente.Text = Config.GLO_ConfiguracaoProducao.Cliente


			strEstoque = "" : strVendedor = "" : strFornecedor = "" : strCliente = "" : strCFOPEntrada = "" : strCFOPSaida = "" : strTPEntrada = "" : strTPSaida = ""

			' With the cache just cleared, this re-queries the location by the code shown and
			' replaces objLocalidadeCarregada with the record found by code. With an empty stock
			' box, the text equals the empty cache, so it returns True without a query and the
			' object stays Nothing.
			Call fnVerificaEstoque()
			Call fnVerificarVendedor()
			Call fnVerificaFornecedor()
			Call fnVerificaCliente()
			Call fnVerificaTipoMovimento(True)
			Call fnVerificaTipoMovimento(False)
			Call fnVerificarCFOP(True)
			Call fnVerificarCFOP(False)

		Catch ex As Exception

			Throw New Exception("Erro ao Carregar a Tela", ex)

		End Try

	End Sub

	''' <summary>
	''' The text values are copied into the shared configuration only after fnValidaCampos passes,
	''' which has also reloaded objLocalidadeCarregada; the stock is saved as the location Id.
	''' </summary>
	Private Sub sbOk()

		Try

			If fnValidaCampos() Then

				Config.GLO_ConfiguracaoProducao.Idestoque = objLocalidadeCarregada.Id
				Config.GLO_ConfiguracaoProducao.Idvendedor = txtVend.Text
				Config.GLO_ConfiguracaoProducao.Cfopentrada = txtCFOPEntrada.Text
				Config.GLO_ConfiguracaoProducao.Cfopsaida = txtCFOPSaida.Text
				Config.GLO_ConfiguracaoProducao.Tpmoventrada = txtTMEntrada.Text
				Config.GLO_ConfiguracaoProducao.Tpmovsaida = txtTMSaida.Text
				Config.GLO_ConfiguracaoProducao.Fornecedor = txtFornecedor.Text
				Config.GLO_ConfiguracaoProducao.Cliente = txtCliente.Text

				Call sbSair(True)

			End If

		Catch ex As Exception

			Throw New Exception("Erro ao confirmar.")

		End Try

	End Sub

	''' <summary>
	''' Opens the movement-type search modally. p_blnEntrada picks which pair of boxes receives the
	''' result, and its negation is passed as the next flag. A Nothing result leaves the fields
	''' unchanged, while a selection also updates the cache so a later check does not query again.
	''' </summary>
	Private Sub sbBuscarTipoMovimento(ByVal p_blnEntrada As Boolean)

		Try

			Dim objForm As New sa_cad_TipoMovimento.frmPesquisaTipoMovimento(Config.Empresa, Config.Usuario, True, p_blnEntrada, Not p_blnEntrada)
			Dim objTipoMovimento As sa_cad_TipoMovimento.basTipoMovimento

			objForm.ShowDialog()
			objForm.Dispose()

			objTipoMovimento = objForm.TipoSelecionado

			If Not objTipoMovimento Is Nothing Then

				If p_blnEntrada Then

					txtTMEntrada.Text = objTipoMovimento.Codigo
					lblTPEntrada.Text = objTipoMovimento.Descricao

					strTPEntrada = txtTMEntrada.Text

				Else

					txtTMSaida.Text = objTipoMovimento.Codigo
					lblTPSaida.Text = objTipoMovimento.Descricao

					strTPSaida = txtTMSaida.Text

				End If

			End If

			objForm = Nothing

		Catch ex As Exception

			Throw New Exception("Erro ao buscar o CFOP.", ex)

		End Try

	End Sub

	''' <summary>
	''' Returns True without a query when the text matches its cache. Otherwise it queries by the
	''' typed code. On a match, the box is rewritten with the stored code, the label is filled and
	''' the cache updated. With no match, the label and cache are cleared and it returns False,
	''' leaving the text as typed.
	''' </summary>
	Private Function fnVerificaTipoMovimento(ByVal p_blnEntrada As Boolean) As Boolean

		Try

			Dim objNegTipoMovimento As sa_cad_TipoMovimento.negTipoMovimento
			Dim colTipoMovimento As List(Of sa_cad_TipoMovimento.basTipoMovimento)
			Dim blnRetorno As Boolean = False

			' And binds tighter than Or, so this reads (entry and entry text changed) or (exit and
			' exit text changed). And and Or evaluate both sides, so both caches must be
			' non-Nothing even when only one side matters.
			If p_blnEntrada And strTPEntrada.Trim <> txtTMEntrada.Text.Trim Or Not p_blnEntrada And strTPSaida.Trim <> txtTMSaida.Text.Trim Then

				objNegTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(Config.Empresa, Config.Usuario)

				If p_blnEntrada Then

					colTipoMovimento = objNegTipoMovimento.fnConsulta01(Config.Empresa, txtTMEntrada.Text)

				Else

					colTipoMovimento = objNegTipoMovimento.fnConsulta01(Config.Empresa, txtTMSaida.Text)

				End If

				If colTipoMovimento.Count > 0 Then

					If p_blnEntrada Then

						txtTMEntrada.Text = colTipoMovimento.First.Codigo
						lblTPEntrada.Text = colTipoMovimento.First.Descricao

						strTPEntrada = txtTMEntrada.Text

						blnRetorno = True

					Else

						txtTMSaida.Text = colTipoMovimento.First.Codigo
						lblTPSaida.Text = colTipoMovimento.First.Descricao

						strTPSaida = txtTMSaida.Text

						blnRetorno = True

					End If

				Else

					If p_blnEntrada Then

						lblTPEntrada.Text = ""

						strTPEntrada = ""

					Else

						lblTPSaida.Text = ""

						strTPSaida = ""

					End If

					blnRetorno = False

				End If

			Else

				blnRetorno = True

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw New Exception("Erro ao verificar o tipo de movimento.", ex)

		End Try

	End Function

	''' <summary>
	''' The previous location is dropped first. If the capture returns Nothing, the box, label and
	''' cache are emptied, a message is shown, and objLocalidadeCarregada stays Nothing until a
	''' valid location is chosen.
	''' </summary>
	Private Sub sbBuscarEstoque()

		Try

			objLocalidadeCarregada = Nothing

			Dim objLocalidade As New sa_est_Estoque.basLocalidade

			objLocalidade = sa_est_Estoque.negLocalidade.fnCapturarLocalidade()

			If Not objLocalidade Is Nothing Then

				txtEstoque.Text = objLocalidade.Codigo
				lblEstoque.Text = objLocalidade.Descricao

				strEstoque = txtEstoque.Text

				objLocalidadeCarregada = objLocalidade

			Else

				txtEstoque.Text = ""
				txtEstoque.Focus()
				lblEstoque.Text = ""

				strEstoque = txtEstoque.Text

				MostraMsg.sbMsgOk("Localidade não Encontrada.", negProducaoLote.NomeAplicacao)

			End If

		Catch ex As Exception

			Throw New Exception("Erro ao buscar a localidade.", ex)

		End Try

	End Sub

	''' <summary>
	''' Unchanged text returns True and keeps the current object. Changed text first drops
	''' objLocalidadeCarregada. If the text is empty, it returns False without a query. Otherwise it
	''' queries by code, takes the first record and sets the object again only when one is found.
	''' </summary>
	Private Function fnVerificaEstoque() As Boolean

		Try

			Dim objNegLocalidade As sa_est_Estoque.negLocalidade
			Dim colLocalidade As List(Of sa_est_Estoque.basLocalidade)
			Dim blnRetorno As Boolean = False

			If strEstoque.Trim <> txtEstoque.Text.Trim Then

				objLocalidadeCarregada = Nothing

				If txtEstoque.Text.Trim <> "" Then

					objNegLocalidade = New sa_est_Estoque.negLocalidade(Config.Empresa, Config.Usuario)

					colLocalidade = objNegLocalidade.fnConsultarCodigo(Config.Empresa, txtEstoque.Text)

					If colLocalidade.Count > 0 Then

						lblEstoque.Text = colLocalidade.First.Descricao

						strEstoque = txtEstoque.Text

						blnRetorno = True

						objLocalidadeCarregada = colLocalidade.First

					Else

						lblEstoque.Text = ""

						strEstoque = ""

						blnRetorno = False


					End If

				Else

					blnRetorno = False

					lblEstoque.Text = ""

					strEstoque = ""

				End If

			Else

				blnRetorno = True

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw ex

		End Try

	End Function

	''' <summary>
	''' The capture returns a list; only its first entry is used, and an empty list leaves the field
	''' as it was.
	''' </summary>
	Private Sub sbBuscarFornecedor()

		Try

			Dim colFor As List(Of sa_cad_fornecedor.basTBFOR)

			colFor = sa_cad_fornecedor.negFornecedor.fnChamaTelaCaptura(Config.Empresa, Config.Usuario)

			If colFor.Count > 0 Then

				txtFornecedor.Text = colFor.First.Codforn
				lblFornecedor.Text = colFor.First.Razsocial

				strFornecedor = txtFornecedor.Text

			End If

		Catch ex As Exception

			Throw New Exception("Erro ao buscar o fornecedor.", ex)

		End Try

	End Sub

	''' <summary>
	''' A Nothing result from the seller search screen leaves the field and cache unchanged.
	''' </summary>
	Private Sub sbBuscarVendedor()

		Try

			Dim objVendedor As sa_cad_Vendedor.basVendedor

			objVendedor = sa_cad_Vendedor.negVendedor.fnChamaTelaConsulta(Config.Empresa, Config.Usuario, True)

			If Not objVendedor Is Nothing Then

				txtVend.Text = objVendedor.Codvend
				lblVen.Text = objVendedor.Nome

				strVendedor = txtVend.Text

			End If

		Catch ex As Exception

			Throw New Exception("Erro ao buscar o vendedor.", ex)

		End Try

	End Sub

	''' <summary>
	''' The seller is looked up by the text converted through fnToDbl and CInt, so the code must fit
	''' in an Integer; if fnToDbl yields 12.5, CInt gives 12 by banker's rounding. Empty text with
	''' an empty cache counts as unchanged and returns True, which is why fnValidaCampos tests for
	''' empty first.
	''' </summary>
	Private Function fnVerificarVendedor() As Boolean

		Try

			Dim objNegVend As sa_cad_Vendedor.negVendedor
			Dim objVend As sa_cad_Vendedor.basVendedor
			Dim blnRetorno As Boolean = False

			If txtVend.Text.Trim <> strVendedor.Trim Then
				objNegVend = New sa_cad_Vendedor.negVendedor(Config.Empresa, Config.Usuario)

				objVend = objNegVend.fnConsultaUnico(Config.Empresa, CInt(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtVend.Text)))

				If Not objVend Is Nothing Then

					lblVen.Text = objVend.Nome

					strVendedor = txtVend.Text

					blnRetorno = True

				Else

					lblVen.Text = ""

					strVendedor = ""

					blnRetorno = False

				End If

			Else

				blnRetorno = True

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw New Exception("Erro ao verificar o vendedor.", ex)

		End Try

	End Function

	Private Sub sbBuscarCFOP(ByVal p_blnEntrada As Boolean)

	End Sub

	''' <summary>
	''' When the text changed, fnVerificaCFOP fills the label and the cache is cleared. The code is
	''' accepted only if the label is non-empty and the first digit fits the direction: 1, 2 or 3
	''' for entry, 5, 6 or 7 for exit. Example: 5102 in the exit box is accepted if described, while
	''' 1102 there returns False with its label still shown and the cache empty, so it is checked
	''' again next time.
	''' </summary>
	Private Function fnVerificarCFOP(ByVal p_blnEntrada As Boolean) As Boolean

		Try

			Dim blnRetorno As Boolean = False

			' Same precedence as in fnVerificaTipoMovimento: comparisons first, then And, then Or.
			If strCFOPEntrada.Trim <> txtCFOPEntrada.Text.Trim And p_blnEntrada Or strCFOPSaida.Trim <> txtCFOPSaida.Text.Trim And Not p_blnEntrada Then

				If p_blnEntrada Then

					lblCFOPEnt.Text = sa_glo_FuncoesGlobais.Globais.fnVerificaCFOP(txtCFOPEntrada.Text)

					strCFOPEntrada = ""

					If lblCFOPEnt.Text.Trim <> "" Then

						If txtCFOPEntrada.Text.Substring(0, 1) = "1" Or txtCFOPEntrada.Text.Substring(0, 1) = "2" Or txtCFOPEntrada.Text.Substring(0, 1) = "3" Then

							strCFOPEntrada = txtCFOPEntrada.Text

							blnRetorno = True

						Else

							blnRetorno = False

						End If

					Else

						blnRetorno = False

					End If


				Else

					lblCFOPSaida.Text = sa_glo_FuncoesGlobais.Globais.fnVerificaCFOP(txtCFOPSaida.Text)

					strCFOPSaida = ""

					If lblCFOPSaida.Text.Trim <> "" Then

						If txtCFOPSaida.Text.Substring(0, 1) = "5" Or txtCFOPSaida.Text.Substring(0, 1) = "6" Or txtCFOPSaida.Text.Substring(0, 1) = "7" Then

							strCFOPSaida = txtCFOPSaida.Text

							blnRetorno = True

						Else

							blnRetorno = False

						End If

					Else

						blnRetorno = False

					End If

				End If

			Else

				blnRetorno = True

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw New Exception("Erro ao verificar o CFOP.", ex)

		End Try

	End Function

	''' <summary>
	''' Mirrors fnVerificarVendedor. The code goes through fnToDbl and CInt; a found record sets the
	''' label to its company name and caches the text, and no record clears both.
	''' </summary>
	Private Function fnVerificaFornecedor() As Boolean

		Try

			Dim objNegoFor As sa_cad_fornecedor.negFornecedor
			Dim objFor As sa_cad_fornecedor.basTBFOR
			Dim blnRetorno As Boolean = False

			If txtFornecedor.Text.Trim <> strFornecedor.Trim Then

				objNegoFor = New sa_cad_fornecedor.negFornecedor(Config.Empresa, Config.Usuario)

				objFor = objNegoFor.fnConsultarFornecedor(Config.Empresa, CInt(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtFornecedor.Text)))

				If Not objFor Is Nothing Then

					lblFornecedor.Text = objFor.Razsocial
					strFornecedor = txtFornecedor.Text
					blnRetorno = True

				Else
					lblFornecedor.Text = ""
					strFornecedor = ""
					blnRetorno = False

				End If

			Else
				blnRetorno = True

			End If

			Return blnRetorno
		Catch ex As Exception
			Throw New Exception("Erro ao verificar o fornecedor.", ex)
		End Try

	End Function

	''' <summary>
	''' A Nothing result leaves the field unchanged. Otherwise code, name and cache are set
	''' together, so the next fnVerificaCliente skips the query.
	''' </summary>
	Private Sub sbBuscarCliente()
		Try

			Dim objCliente As New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)
			Dim topCliente As sa_cad_Cliente.basCliente

			topCliente = objCliente.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

			If Not topCliente Is Nothing Then

				txtCliente.Text = topCliente.Codcliente
				lblCliente.Text = topCliente.Razsocial
				strCliente = txtCliente.Text

			End If

		Catch ex As Exception

			Throw New Exception("Erro ao buscar o cliente.", ex)

		End Try

	End Sub

	Private Function fnVerificaCliente() As Boolean

		Try

			Dim objCliente As sa_cad_Cliente.negCliente
			Dim topCliente As sa_cad_Cliente.basCliente
			Dim blnRetorno As Boolean = False

			If txtCliente.Text.Trim <> strCliente.Trim Then
				objCliente = New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)

				' The key is passed as the string of the converted integer, so if fnToDbl reads
				' 0042 as 42, the lookup uses "42". The text box keeps 0042, and that is what gets
				' cached.
				topCliente = objCliente.fnConsultaUnico(Config.Empresa, CStr(CInt(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtCliente.Text))))

				If Not topCliente Is Nothing Then

					lblCliente.Text = topCliente.Razsocial
					strCliente = txtCliente.Text
					blnRetorno = True

				Else

					lblCliente.Text = ""
					strCliente = ""
					blnRetorno = False

				End If

			Else
				blnRetorno = True

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw New Exception("Erro ao verificar o cliente.", ex)

		End Try

	End Function

	''' <summary>
	''' Checks the fields in a fixed order: stock, seller, supplier, customer, entry CFOP, exit
	''' CFOP, entry movement type, exit movement type. Each step runs only while all earlier ones
	''' passed, so the user sees one message and focus moves to the first bad field. Each cache is
	''' set to "" before its verify call, even after an earlier failure, so the lookup is always
	''' repeated instead of trusting a value cached when the field was left.
	''' </summary>
	Private Function fnValidaCampos() As Boolean

		Try
			Dim blnRetorno As Boolean = True

			If blnRetorno Then

				' Nothing here means no lookup has succeeded since the stock field last changed.
				If objLocalidadeCarregada Is Nothing Then

					MostraMsg.sbMsgOk("Favor preencher o estoque.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtEstoque.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtEstoque.Text.Trim = "" Then

					MostraMsg.sbMsgOk("Favor preencher o estoque.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtEstoque.Focus()
					blnRetorno = False

				End If

			End If

			' Clearing the cache makes fnVerificaEstoque query again and reload
			' objLocalidadeCarregada from the current code, which is the object sbOk will save.
			strEstoque = ""

			If blnRetorno Then

				If Not fnVerificaEstoque() Then

					MostraMsg.sbMsgOk("Localidade inválida, favor digitar uma localidade válida.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtEstoque.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				' An empty seller must be caught here: with the cache cleared below, empty text
				' equals the empty cache and fnVerificarVendedor would return True without a
				' query. The same holds for the other empty checks.
				If txtVend.Text.Trim = "" Then

					MostraMsg.sbMsgOk("Favor prencher o vendedor.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtVend.Focus()
					blnRetorno = False

				End If

			End If

			strVendedor = ""

			If blnRetorno Then

				If Not fnVerificarVendedor() Then

					MostraMsg.sbMsgOk("Vendedor inválido, favor digitar um vendedor válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtVend.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtFornecedor.Text.Trim = "" Then

					MostraMsg.sbMsgOk("Favor prencher o fornecedor.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtFornecedor.Focus()
					blnRetorno = False

				End If

			End If

			strFornecedor = ""

			If blnRetorno Then

				If Not fnVerificaFornecedor() Then

					MostraMsg.sbMsgOk("Fornecedor inválido, favor digitar um fornecedor válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtFornecedor.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtCliente.Text.Trim = "" Then

					MostraMsg.sbMsgOk("Favor prencher o cliente.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCliente.Focus()
					blnRetorno = False

				End If

			End If

			strCliente = ""

			If blnRetorno Then

				If Not fnVerificaCliente() Then

					MostraMsg.sbMsgOk("Cliente inválido, favor digitar um cliente válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCliente.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtCFOPEntrada.Text.Trim = "" Then

					MostraMsg.sbMsgOk("O Cfop de entrada deve ser preenchido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCFOPEntrada.Focus()
					blnRetorno = False

				End If

			End If

			strCFOPEntrada = ""

			If blnRetorno Then

				If Not fnVerificarCFOP(True) Then

					MostraMsg.sbMsgOk("O CFOP de entrada inválido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCFOPEntrada.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtCFOPSaida.Text.Trim = "" Then

					MostraMsg.sbMsgOk("O CFOP de saída deve ser preenchido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCFOPSaida.Focus()
					blnRetorno = False

				End If

			End If

			strCFOPSaida = ""

			If blnRetorno Then

				If Not fnVerificarCFOP(False) Then

					MostraMsg.sbMsgOk("O CFOP de saída inválido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtCFOPSaida.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtTMEntrada.Text.Trim = "" Then

					MostraMsg.sbMsgOk("O Tipo de movimento de entrada deve ser preenchido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtTMEntrada.Focus()
					blnRetorno = False

				End If

			End If

			strTPEntrada = ""

			If blnRetorno Then

				If Not fnVerificaTipoMovimento(True) Then

					MostraMsg.sbMsgOk("Tipo de movimento de entrada inválido, favor digitar um tipo de movimento válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtTMEntrada.Focus()
					blnRetorno = False

				End If

			End If

			If blnRetorno Then

				If txtTMSaida.Text.Trim = "" Then

					MostraMsg.sbMsgOk("O Tipo de movimento de saída deve ser preenchido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtTMSaida.Focus()
					blnRetorno = False

				End If

			End If

			strTPSaida = ""

			If blnRetorno Then

				If Not fnVerificaTipoMovimento(False) Then

					MostraMsg.sbMsgOk("Tipo de movimento de saída inválido, favor digitar um tipo de movimento válido.", negProducaoLote.NomeAplicacao, ImagemMsg.Alerta)
					txtTMSaida.Focus()
					blnRetorno = False

				End If

			End If

			Return blnRetorno

		Catch ex As Exception

			Throw ex

		End Try

	End Function

	''' <summary>
	''' Sets DialogResult before closing so the caller can tell OK from Cancel; only sbOk passes
	''' True, after the settings have been written.
	''' </summary>
	Private Sub sbSair(ByVal p_blnOk As Boolean)

		Try

			If p_blnOk Then

				Me.DialogResult = Windows.Forms.DialogResult.OK

			Else

				Me.DialogResult = Windows.Forms.DialogResult.Cancel

			End If

			Me.Close()

		Catch ex As Exception

			Throw New Exception("Erro ao Sair", ex)

		End Try

	End Sub

	''' <summary>
	''' Loads the saved location by Id, with 0 when none was saved, and shows its code and
	''' description. On success it sets objLocalidadeCarregada and the cache. When nothing is found
	''' it clears the box, label and cache, leaving the stock invalid until the user picks one.
	''' </summary>
	Private Sub sbCarregarCodigoLocalidade(ByVal p_intId As Integer)

		Try

			objLocalidadeCarregada = Nothing

			Dim objNegLocalidade As New sa_est_Estoque.negLocalidade(Config.Empresa, Config.Usuario)
			Dim colLocalidade As List(Of sa_est_Estoque.basLocalidade) = objNegLocalidade.fnConsultarId(p_intId)

			If colLocalidade.Count > 0 Then

				txtEstoque.Text = colLocalidade.First.Codigo
				lblEstoque.Text = colLocalidade.First.Descricao
				strEstoque = txtEstoque.Text
				objLocalidadeCarregada = colLocalidade.First

			Else

				txtEstoque.Text = ""
				lblEstoque.Text = ""
				strEstoque = ""

			End If

		Catch ex As Exception

			Throw ex

		End Try

	End Sub


#End Region


End Class
