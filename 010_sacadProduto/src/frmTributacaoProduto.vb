' A Windows Forms screen that shows which tax situations apply to one product handed in by the
' caller, and the tax settings behind the selected situation. On Load, sbCarregaTela binds the
' product's code and NCM to text boxes and connects the grids and tax text boxes to
' BindingSources. It then calls sbAtualiza, which merges the situations found by NCM and by
' product with the default "SAI" situation, sorts them by score and selects the first. Clicking a
' row in grdSituacoes, or changing the NCM by typing or through the Right-arrow lookup, repeats
' this and fills grdTributacao plus the list of situations sharing the same tax. Two buttons open
' the tax and situation registers behind a permission check that can ask for another login.
Imports Calculo
Imports sa_glo_Componentes
Imports Configuracao

Public Class frmTributacaoProduto

#Region "Atributos"

    ''' <summary>
    ''' The product given by the caller. It is bound to txtProduto and txtNCM, so an NCM changed on
    ''' this screen lands in this same object and is returned through the Produto property.
    ''' </summary>
    Private objProduto As basProdutoExtendidoTela
    Private objNegocio As negProduto

    ''' <summary>
    ''' Created once in the constructor for the configured company and user. It supplies the
    ''' situation queries, the tax lookup (NegocioTributacao) and the full Situacoes list used to
    ''' find related situations.
    ''' </summary>
    Private objNegSituacoes As negSituacao

    ''' <summary>
    ''' Each BindingSource is created once in sbCarregaTela. Later code swaps its DataSource instead
    ''' of adding new control bindings, so the bindings are never duplicated.
    ''' </summary>
    Private objDataBidingProduto As BindingSource
    Private objDataBidingLista As BindingSource
    Private objDataBidingListaAssociadas As BindingSource
    Private objDataBidingSituacao As BindingSource
    Private objDataBidingTributacao As BindingSource

    ''' <summary>
    ''' The merged and sorted list shown in grdSituacoes. sbSelecionaTributacao uses the clicked row
    ''' index directly into it, so it must be the same list the grid is displaying. sbAtualiza
    ''' replaces it with a new list rather than editing it.
    ''' </summary>
    Private objSituacoes As List(Of basSituacaoResumoDetalhado)
    ''' <summary>
    ''' Situations whose Id_tributacao equals the selected tax. It is rebuilt on every selection and
    ''' shown in grdSituacoesRelacionadas.
    ''' </summary>
    Private objSituacoesAssociadas As List(Of basSituacaoResumoDetalhado)
    ''' <summary>
    ''' The clicked row wrapped as basSituacaoExtendido; only its Id_tributacao is read here.
    ''' </summary>
    Private objSituacaoSelecionada As basSituacaoExtendido
    ''' <summary>
    ''' Starts as an empty basTributacao so the three tax text boxes have an object to bind to
    ''' before any situation is selected.
    ''' </summary>
    Private objTributacaoSelecionada As basTributacao

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Only stores the caller's objects and creates the situation business object, with a wait
    ''' message shown around that creation. Controls are filled later, on Load.
    ''' </summary>
    Public Sub New(ByVal p_objNegocio As negProduto, ByVal p_objProduto As basProdutoExtendidoTela)

        Try
            ' Esta chamada é exigida pelo designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            'Inicializa classe de negocio
            objNegocio = p_objNegocio

            'Inicializa objeto de seleção
            objProduto = p_objProduto

            'esta rotina inicializa as mensagens de aguarde
            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")

            'Objeto negocio de situações
            objNegSituacoes = negSituacao.fnCriarInstancia(Config.Empresa, Config.Usuario)

            'Finaliza msg de aguarde criando o formulário
            MostraMsg.sbFinalizaMsgAguarde()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos e Funções"

    ''' <summary>
    ''' Sobrecarrega o evento de keydown
    ''' </summary>
    Private Sub frmTributacaoProduto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape with no modifier closes the screen; any other key is ignored here.
        Try
            'de acordo com a tecla que foi pressionada
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then

                'pressionou a tecla ESC
                sbSair()

            End If

        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Carrega o form e atualiza dados baseados nas informações do produto passado
    ''' </summary>
    Private Sub frmTributacaoProduto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors from loading are shown to the user and not rethrown, so the form still opens with
        ' whatever was loaded before the failure.
        Try
            'Esta rotina carrega o form e inicializa as variavies
            sbCarregaTela()

        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Evento de click do botão de acesso a cadastro de tributações
    ''' </summary>
    Private Sub bntTributacoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntTributacoes.Click
        Try
            'Abre a tela de tributações
            sbAbreTributacoes()

        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Evento de click do botão de acesso a cadastro de situações
    ''' </summary>
    Private Sub bntSituacoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntSituacoes.Click
        Try
            'Abre a tela de situações
            sbAbreSituacoes()

        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the screen through the same path as the Escape key.
    ''' </summary>
    Private Sub btnSair_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdSituacoes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSituacoes.CellClick
        ' CellClick reports RowIndex -1 for a header click, and sbSelecionaTributacao ignores that
        ' value.
        Try
            sbSelecionaTributacao(e.RowIndex)
        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtNCM_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNCM.Validated
        Try
            ' Validated runs after the text box binding has written the typed NCM into objProduto,
            ' so sbAtualiza queries with the new value.
            sbAtualiza()
        Catch ex As Exception
            'mostra mensagem de erro
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The Right arrow key opens the NCM lookup (where new NCMs are registered too); the NCM captured becomes the
    ''' product's.
    ''' </summary>
    Private Sub txtNCM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNCM.KeyDown
        Try
            ' Unlike the Escape handler, no modifier or caret position is checked, so every
            ' Right-arrow press in txtNCM opens the lookup.
            If e.KeyCode = Keys.Right Then
                Dim objNegNCM As New negNCM(Config.Empresa, Config.Usuario)
                Dim objNCM As basNCM = objNegNCM.fnChamaTelaNCMCaptura()
                ' The lookup's business object is disposed as soon as the capture returns.
                objNegNCM.Dispose()
                ' A Nothing result leaves the product and the lists untouched.
                If objNCM IsNot Nothing Then
                    objProduto.Nbm = objNCM.Ncm
                    ' Nbm was set in code rather than through the text box, so the binding is
                    ' refreshed to show the new NCM in txtNCM before the situations are reloaded.
                    objDataBidingProduto.ResetBindings(False)
                    sbAtualiza()
                End If
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregaTela()
        Try
            ' reescreve coloca a versao do arquivo no lugar
            Titulo1.sbAlteraMensagem(1, "Versão: " & _
                                     FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)

            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            'Seta Empresa do titulo padrão
            Me.Titulo1.Empresa = Config.Empresa

            ' Product bindings: txtProduto shows CodItem and txtNCM edits NBM on the same product
            ' object.
            objDataBidingProduto = New BindingSource
            objDataBidingProduto.DataSource = objProduto

            txtProduto.DataBindings.Add("text", objDataBidingProduto, "CodItem")
            txtNCM.DataBindings.Add("text", objDataBidingProduto, "NBM")

            objDataBidingLista = New BindingSource
            ' An empty list gives the grid its columns (Mono makes none from Nothing). The grid
            ' gets its rows only when sbAtualiza assigns the real list.
            objSituacoes = New List(Of basSituacaoResumoDetalhado)
            objDataBidingLista.DataSource = objSituacoes
            grdSituacoes.DataSource = objDataBidingLista

            ' The empty tax object lets txtIdTributacao, txtDescricaoTributacao and
            ' txtTipoTributacao bind now; sbSelecionaTributacao later swaps in the real record.
            objTributacaoSelecionada = New basTributacao

            objDataBidingTributacao = New BindingSource
            objDataBidingTributacao.DataSource = objTributacaoSelecionada

            txtIdTributacao.DataBindings.Add("text", objDataBidingTributacao, "Id_tributacao")
            txtDescricaoTributacao.DataBindings.Add("text", objDataBidingTributacao, "Descricao")
            txtTipoTributacao.DataBindings.Add("text", objDataBidingTributacao, "Tipo")


            ' Starts empty, like the main list, so grdSituacoesRelacionadas has its columns before
            ' the first selection.
            objSituacoesAssociadas = New List(Of basSituacaoResumoDetalhado)
            objDataBidingListaAssociadas = New BindingSource
            objDataBidingListaAssociadas.DataSource = objSituacoesAssociadas

            grdSituacoesRelacionadas.DataSource = objDataBidingListaAssociadas

            'Abre situações do produto
            sbAtualiza()

        Catch ex As Exception
            ' The error is wrapped with a screen-level message and caught by the Load handler.
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one situation's tax: its text fields, a fixed set of rows in grdTributacao, one row
    ''' per custom calculation, and the other situations using the same tax.
    ''' </summary>
    Private Sub sbSelecionaTributacao(ByVal p_intIndex As Integer)
        Try
            ' -1 is a header row, so there is nothing to select.
            If p_intIndex = -1 Then Exit Sub

            ' The index is taken from grdSituacoes and read from objSituacoes, which relies on the
            ' grid showing the list in its own order.
            objSituacaoSelecionada = New basSituacaoExtendido(Me.objSituacoes(p_intIndex))

            ' The tax record is fetched by the situation's Id_tributacao for the configured
            ' company.
            objTributacaoSelecionada = objNegSituacoes.NegocioTributacao.fnConsultaUnico(Config.Empresa, objSituacaoSelecionada.Id_tributacao)
            objDataBidingTributacao.DataSource = objTributacaoSelecionada
            ' Repoints the three tax text boxes at the newly fetched record.
            objDataBidingTributacao.ResetBindings(True)

            ' The grid is rebuilt from scratch on each selection: 10 ICMS rows, 2 ISS, 4 IPI, 1
            ' import, 3 PIS and 3 COFINS, making 23 fixed rows in this order.
            grdTributacao.Rows.Clear()
            Dim intLinha As Integer = grdTributacao.Rows.Add()
            ' Columns 0, 1 and 2 are colCategoria, colCampo and colValor.
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "CST"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Cst_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "CSOSN"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Csosn

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Alíquota Sub."
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_icmss

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "MVA"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Mva_icmss

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Redução Base"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Reducaobase_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Redução Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Reducaoaliquota_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Alíquota Frete"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_icmsfrete

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Frete Para Base"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Frete_para_base_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ICMS"
            grdTributacao(1, intLinha).Value = "Incentivo"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Incentivo_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ISS"
            grdTributacao(1, intLinha).Value = "CST"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Cst_iss

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "ISS"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_iss

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "IPI"
            grdTributacao(1, intLinha).Value = "CST"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Cst_ipi

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "IPI"
            grdTributacao(1, intLinha).Value = "Enquadramento"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Enquadramento_ipi

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "IPI"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_ipi

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "IPI"
            grdTributacao(1, intLinha).Value = "IPI Para Base de ICMS"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.IPI_para_base_icms

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "Importação"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_importacao

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "PIS"
            grdTributacao(1, intLinha).Value = "CST"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Cst_pis

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "PIS"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_pis

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "PIS"
            grdTributacao(1, intLinha).Value = "Alíquota Sub."
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_pis_sub

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "COFINS"
            grdTributacao(1, intLinha).Value = "CST"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Cst_cofins

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "COFINS"
            grdTributacao(1, intLinha).Value = "Alíquota"
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_cofins

            intLinha = grdTributacao.Rows.Add()
            grdTributacao(0, intLinha).Value = "COFINS"
            grdTributacao(1, intLinha).Value = "Alíquota Sub."
            grdTributacao(2, intLinha).Value = objTributacaoSelecionada.Aliquota_cofins_sub

            ' Custom calculations come after the fixed rows, and their expression text is shown as
            ' stored, not evaluated. For example, a tax with 2 calculations gives 25 rows.
            For Each calculo As clsCalculoTrib In objTributacaoSelecionada.Calculos
                intLinha = grdTributacao.Rows.Add()
                grdTributacao(0, intLinha).Value = "Cálculo Customizado"
                grdTributacao(1, intLinha).Value = calculo.Descricao
                grdTributacao(2, intLinha).Value = calculo.Expressao
            Next

            grdTributacao.AutoResizeColumns()

            ' Searches the full Situacoes list, not only this product's, so the result includes
            ' every situation sharing the tax, including the clicked one if that list holds it.
            objSituacoesAssociadas = (From Situacoes In objNegSituacoes.Situacoes _
                                     Where Situacoes.Id_tributacao = objTributacaoSelecionada.Id_tributacao _
                                     Select New basSituacaoResumoDetalhado(Situacoes)).ToList

            ' Swapping the DataSource makes the grid rebuild its columns, so the header texts are
            ' set again after each swap. The headers assume at least 15 columns in
            ' basSituacaoResumoDetalhado's order.
            objDataBidingListaAssociadas.DataSource = objSituacoesAssociadas
            'formatação do grid associada
            grdSituacoesRelacionadas.Columns.Item(0).HeaderText = "ID"
            grdSituacoesRelacionadas.Columns.Item(1).HeaderText = "Trib."
            grdSituacoesRelacionadas.Columns.Item(2).HeaderText = "Descrição"
            grdSituacoesRelacionadas.Columns.Item(3).HeaderText = "Operação"
            grdSituacoesRelacionadas.Columns.Item(4).HeaderText = "UF's"
            grdSituacoesRelacionadas.Columns.Item(5).HeaderText = "Origem"
            grdSituacoesRelacionadas.Columns.Item(6).HeaderText = "Simples Nacional"
            grdSituacoesRelacionadas.Columns.Item(7).HeaderText = "Zona Franca"
            grdSituacoesRelacionadas.Columns.Item(8).HeaderText = "Cliente Final"
            grdSituacoesRelacionadas.Columns.Item(9).HeaderText = "Orgão Público"
            grdSituacoesRelacionadas.Columns.Item(10).HeaderText = "Tipo Pessoa"
            grdSituacoesRelacionadas.Columns.Item(11).HeaderText = "Participantes"
            grdSituacoesRelacionadas.Columns.Item(12).HeaderText = "CFOP's"
            grdSituacoesRelacionadas.Columns.Item(13).HeaderText = "Pontuação"
            grdSituacoesRelacionadas.Columns.Item(14).HeaderText = "Padrão"
            'justifica ao tamanho das colunas
            grdSituacoesRelacionadas.AutoResizeColumns()

        Catch ex As Exception
            Throw New Exception("Erro ao Selecionar tributação.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the situation list for the product's current NCM and code, then selects the
    ''' best-scored one.
    ''' </summary>
    Private Sub sbAtualiza()
        Try

            ' Three queries: situations linked to the NCM, situations linked to the product code,
            ' and the default situation for "SAI".
            Dim listaNCM = objNegSituacoes.fnConsultaNCMExtendido(Config.Empresa, "", objProduto.Nbm)
            Dim listaProduto = objNegSituacoes.fnConsultaProdutoExtendido(Config.Empresa, "", objProduto.Coditem)
            Dim listaSN = objNegSituacoes.fnConsultaPadraoExtendido("SAI")

            'Remove da lista de NCM as situações já associadas ao produto
            For Each SitProduto In listaProduto
                listaNCM.RemoveAll(Function(Sit) Sit.Id_situacao = SitProduto.Id_situacao)
            Next

            objSituacoes = New List(Of basSituacaoResumoDetalhado)
            objSituacoes.AddRange((From SituacaoNMC In listaNCM Select New basSituacaoResumoDetalhado(SituacaoNMC)).ToList)
            objSituacoes.AddRange((From SituacaoProduto In listaProduto Select New basSituacaoResumoDetalhado(SituacaoProduto)).ToList)
            ' The default situation is always added as a single extra entry, so the list is never
            ' empty here.
            objSituacoes.Add(New basSituacaoResumoDetalhado(listaSN))
            ' Highest Pontuacao first, with ties broken by ascending ID. For example, (ID 4, score
            ' 30), (ID 9, score 50) and (ID 2, score 30) become 9, 2, 4.
            objSituacoes = (From Situacoes In objSituacoes Order By Situacoes.Pontuacao Descending, Situacoes.ID).ToList


            ' Assigning the new list replaces the empty one set in sbCarregaTela and regenerates
            ' the grid columns, which is why the headers follow.
            objDataBidingLista.DataSource = objSituacoes
            objDataBidingLista.EndEdit()

            'formatação do grid associada
            grdSituacoes.Columns.Item(0).HeaderText = "ID"
            grdSituacoes.Columns.Item(1).HeaderText = "Trib."
            grdSituacoes.Columns.Item(2).HeaderText = "Descrição"
            grdSituacoes.Columns.Item(3).HeaderText = "Operação"
            grdSituacoes.Columns.Item(4).HeaderText = "UF's"
            grdSituacoes.Columns.Item(5).HeaderText = "Origem"
            grdSituacoes.Columns.Item(6).HeaderText = "Simples Nacional"
            grdSituacoes.Columns.Item(7).HeaderText = "Zona Franca"
            grdSituacoes.Columns.Item(8).HeaderText = "Cliente Final"
            grdSituacoes.Columns.Item(9).HeaderText = "Orgão Público"
            grdSituacoes.Columns.Item(10).HeaderText = "Tipo Pessoa"
            grdSituacoes.Columns.Item(11).HeaderText = "Participantes"
            grdSituacoes.Columns.Item(12).HeaderText = "CFOP's"
            grdSituacoes.Columns.Item(13).HeaderText = "Pontuação"
            grdSituacoes.Columns.Item(14).HeaderText = "Padrão"

            ' Row 0 after sorting is the highest-scored situation, and it is selected
            ' automatically.
            If objSituacoes.Count > 0 Then sbSelecionaTributacao(0)

        Catch ex As Exception
            Throw New Exception("Erro ao atualizar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the situation register if the user holds the "CALCULO"/"ENTRIB" permission; otherwise
    ''' it asks for a login that has that permission.
    ''' </summary>
    Private Sub sbAbreSituacoes()
        Try
            Dim strLogin As String

' Loop target: after a failed or cancelled login, the check and the login repeat until the user
' answers No.
REDO:
            'Se não tem permissão para acessar a opção, solicita novo login
            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "CALCULO", "ENTRIB") = False Then
                ' An empty return from fnLogin is treated as no permission.
                strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("CALCULO", "ENTRIB")
            Else
                strLogin = Config.Usuario
            End If

            ' strLogin only decides whether the screen opens; the screen itself is opened with
            ' Config.Usuario.
            If strLogin <> "" Then
                'abre a tela de consulta de situações
                NegCalculo.sbTelaConsultaSituacao(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Else
                'verifica se quer tentar novamente
                If MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Alerta, 0) <> MsgBoxResult.No Then
                    'tenta novamente
                    GoTo REDO
                End If
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao abrir as situações.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same permission loop as sbAbreSituacoes with the same "CALCULO"/"ENTRIB" pair, but it opens
    ''' the tax register instead.
    ''' </summary>
    Private Sub sbAbreTributacoes()
        Try
            Dim strLogin As String

' Loop target: the check repeats until a login succeeds or the user answers No.
REDO:
            'Se não tem permissão para acessar a opção, solicita novo login
            If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "CALCULO", "ENTRIB") = False Then
                strLogin = sa_seg_Seguranca.negSeguranca.fnLogin("CALCULO", "ENTRIB")
            Else
                strLogin = Config.Usuario
            End If

            ' An empty strLogin means no permission was obtained, so the user is asked whether to
            ' retry.
            If strLogin <> "" Then
                'abre a tela de consulta de tributações
                NegCalculo.sbTelaConsultaTributacao(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Else
                'verifica se quer tentar novamente
                If MostraMsg.sbMsgSimNao("Usuário sem permissão. Deseja tentar novamente?", "Produto", ImagemMsg.Alerta, 0) <> MsgBoxResult.No Then
                    'tenta novamente
                    GoTo REDO
                End If
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao abrir as tributações.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Single exit path shared by the Escape key and btnSair.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Returns the same object the caller passed in, including any NCM changed on this screen.
    ''' </summary>
    Public ReadOnly Property Produto() As basProdutoExtendidoTela
        Get
            Return Me.objProduto
        End Get
    End Property

#End Region

End Class
