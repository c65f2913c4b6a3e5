' A dialog that lets the user choose either one product or a stored group of items, set how many
' units to add, and hand the result back to the caller. The constructor picks the mode and the
' item count, and Load then runs either the group lookup or the single-product capture. Three
' lists with matching indexes hold each item's code, its base quantity and its current quantity,
' where the current quantity is the base quantity times the unit quantity. sbAlteraQuantidade
' recalculates the current quantities, and sbOk copies the total and the flags into fields before
' closing with OK. The caller reads the read-only properties after the dialog closes.
Imports System.Collections.Generic
Imports sa_cad_Produto.negProduto
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes.MostraMsg
Imports Configuracao.Config
Imports sa_cad_Produto

Friend Class frmAdicionar

    ''' <summary>
    ''' Index i in strProdutos, intQuantidades and intQuantidadeAgrupamento always refers to the
    ''' same item, so the three lists are only ever appended to together.
    ''' </summary>
    Private strProdutos As List(Of String)
    Private intQuantidades As List(Of Integer)
    Private intQuantidadeAgrupamento As List(Of Integer)
    ''' <summary>
    ''' Set only by sbOk, so it stays 0 when the dialog closes through the group path or through a
    ''' cancel.
    ''' </summary>
    Private intQuantidadeTotal As Integer
    Private blnQuantidadeAutomatica As Boolean
    Private blnDistribuicaoAutomatica As Boolean
    Private blnAgrupamento As Boolean
    ''' <summary>
    ''' Number of items received from the caller; when automatic quantity is on, it is multiplied by
    ''' the unit quantity to give the total.
    ''' </summary>
    Private intQuantidadeItens As Integer

    ''' <summary>
    ''' The lists are created after InitializeComponent, so a TextChanged raised while the designer
    ''' sets up the controls finds strProdutos still Nothing, which is why the handlers check for
    ''' it.
    ''' </summary>
    Sub New(ByVal p_blnAgrupamento As Boolean, ByVal p_intQuantidadeItens As Integer)

        Try

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            blnAgrupamento = p_blnAgrupamento

            strProdutos = New List(Of String)
            intQuantidades = New List(Of Integer)
            intQuantidadeAgrupamento = New List(Of Integer)

            intQuantidadeItens = p_intQuantidadeItens

        Catch ex As Exception

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Any failure while loading is shown to the user and the dialog then closes with Cancel.
    ''' </summary>
    Private Sub frmAdicionar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            Call sbCarregar()

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Call sbSair(False)
            Exit Sub

        End Try

    End Sub

    Private Sub txtGeral_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuantidadeTotal.GotFocus, txtQuantidadeUnitaria.GotFocus

        Try

            Call sbSelecionaTudo(sender)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' fnSoValor may replace the typed character; if it throws, the original key passes through
    ''' unchanged.
    ''' </summary>
    Private Sub txtGeral_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQuantidadeTotal.KeyPress, txtQuantidadeUnitaria.KeyPress

        Try

            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)

        Catch

        End Try

    End Sub

    Private Sub chkQuantidadeAutomatica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQuantidadeAutomatica.CheckedChanged

        Try

            Call sbAlternaSelecao()

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' The automatic and manual buttons differ only in the flag that sbOk stores for
    ''' DistribuicaoAutomatica.
    ''' </summary>
    Private Sub btnDistribuicaoAutomatica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistribuicaoAutomatica.Click

        Try

            Call sbOk(True)

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    Private Sub txtQuantidadeUnitaria_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQuantidadeUnitaria.TextChanged

        Try

            Call sbAlteraQuantidade()

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    Private Sub btnDistribuicaoManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistribuicaoManual.Click

        Try

            Call sbOk(False)

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click

        Try

            Call sbSair(False)

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    Private Sub frmAdicionar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            'Se teclar ESC
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then

                'sair sem salvar
                Call sbSair(False)

            End If

            ' Enter confirms the same way as the automatic distribution button.
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then

                Call sbOk(True)

            End If

        Catch ex As Exception

            sbMsgErro(ex, Usuario)
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Defaults: the total starts at 1 and is locked, because automatic quantity starts switched
    ''' on.
    ''' </summary>
    Private Sub sbCarregar()

        Try

            Titulo.Empresa = Empresa
            txtQuantidadeTotal.Text = 1
            txtQuantidadeTotal.Enabled = False
            blnQuantidadeAutomatica = True
            blnDistribuicaoAutomatica = True

            ' In group mode the quantity controls are never used, because the dialog closes at
            ' once: with OK if the group has items and with Cancel otherwise.
            If blnAgrupamento = True Then

                If Not fnBuscaAgrupamento() Then
                    Call sbSair(False)
                Else
                    Call sbSair(True)
                End If

            Else

                'Se não conseguiu capturar um produto
                If Not fnBuscaProduto() Then

                    Call sbSair(False)

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try

    End Sub

    Private Function fnBuscaAgrupamento() As Boolean

        Try

            Dim blnRetorno As Boolean = False
            Dim basItensAgrupados As New List(Of sa_cad_Produto.basEquivalencia)

            Dim shtCodEmpresa As Int16 = Empresa           'Var 1 da pk
            Dim strCodUsuario As String = Usuario          'Usuario logado
            Dim intCodListaPreco As Integer = 0
            Dim shtIdEmpresa As Short = 0
            Dim shtID As Short = 0
            Dim shtCodTipoLista As Short = 0
            Dim intCodGrupo As Integer = 0
            Dim strCodCondPagamento As String = ""

            'Chamar a tela de consulta de agrupamento
            Dim objCapturaAgrupamento As Object = CreateObject("zolematagc.consultalista")
            intCodGrupo = 0
            objCapturaAgrupamento.ZProcessa(shtCodEmpresa, strCodUsuario, "", 1, intCodGrupo, "P", intCodListaPreco, shtID, shtCodTipoLista, shtIdEmpresa, strCodCondPagamento)

            Dim negItensAgrupados As New sa_cad_Produto.negEquivalencia(Empresa, Usuario)
            basItensAgrupados.AddRange(negItensAgrupados.fnConsultaItensAgrupamento(Empresa, CStr(intCodGrupo)))

            Dim intQtdItem As Integer
            ' Each item's group quantity is stored as both its base and its current quantity. For
            ' example, items A with 2 and B with 3 give lists [A,B], [2,3], [2,3].
            If basItensAgrupados.Count > 0 Then

                ldlDescricao.Text = "Agrupamento: " & intCodGrupo

                For Each itemAgrupamento As sa_cad_Produto.basEquivalencia In basItensAgrupados

                    intQtdItem = negItensAgrupados.fnConsultaQtdAgrup(Empresa, CStr(intCodGrupo), itemAgrupamento.Codequiv)
                    strProdutos.Add(itemAgrupamento.Coditem)
                    intQuantidadeAgrupamento.Add(intQtdItem)
                    intQuantidades.Add(intQtdItem)

                Next

                blnRetorno = True

            End If

            Return blnRetorno

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Function fnBuscaProduto() As Boolean

        Try

            Dim blnRetorno As Boolean = False

            'chamar a tela de captura
            'para pegar um produto
            Dim objItemCaptura As basEquivalencia = fnChamarTelaCaptura(GLO_ConfiguracaoProducao.Idestoque)

            'se retornou um produto
            If objItemCaptura IsNot Nothing Then

                ldlDescricao.Text = objItemCaptura.Dscitem
                strProdutos.Add(objItemCaptura.Coditem)
                ' A single product has base quantity 1, so its current quantity equals the unit
                ' quantity.
                intQuantidades.Add(1)
                intQuantidadeAgrupamento.Add(1)
                ' Applies whatever unit quantity the text box already holds.
                sbAlteraQuantidade()

                blnRetorno = True

            End If

            Return blnRetorno

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Private Sub sbAlteraQuantidade()

        Try

            If strProdutos IsNot Nothing Then

                ' A zero or empty unit quantity is replaced by 1. Setting Text raises TextChanged
                ' again, which runs this method again with 1.
                If CInt(fnToDbl(txtQuantidadeUnitaria.Text)) = 0 Then

                    txtQuantidadeUnitaria.Text = 1

                End If

                'alterar a quantidade de todos os itens na lista de acordo com a quantidade unitaria do item
                For i As Integer = 0 To strProdutos.Count - 1

                    ' Example: unit 3 and base quantities [2,5] give current quantities [6,15].
                    intQuantidades(i) = (CInt(fnToDbl(txtQuantidadeUnitaria.Text))) * (intQuantidadeAgrupamento(i))

                Next


                If chkQuantidadeAutomatica.Checked Then
                    ' With automatic quantity on, a unit quantity of 3 and intQuantidadeItens of 4
                    ' give a total of 12.
                    txtQuantidadeTotal.Text = CInt(fnToDbl(txtQuantidadeUnitaria.Text)) * intQuantidadeItens
                End If

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao alterar a quantidade.", ex)

        End Try

    End Sub

    Private Sub sbOk(ByVal p_blnDistribuicaoAutomatica As Boolean)

        Try

            blnDistribuicaoAutomatica = p_blnDistribuicaoAutomatica
            ' The total is read even while the box is disabled; in automatic mode it holds the
            ' value that sbAlteraQuantidade calculated.
            intQuantidadeTotal = CInt(fnToDbl(txtQuantidadeTotal.Text))
            blnQuantidadeAutomatica = chkQuantidadeAutomatica.Checked

            Call sbSair(True)

        Catch ex As Exception

            Throw New Exception("Erro ao confirmar.", ex)

        End Try

    End Sub

    Private Sub sbAlternaSelecao()

        Try

            If strProdutos IsNot Nothing Then

                ' Switching automatic quantity back on recalculates the total, which overwrites
                ' any value the user typed.
                If chkQuantidadeAutomatica.Checked Then

                    txtQuantidadeTotal.Enabled = False
                    blnQuantidadeAutomatica = True
                    Call sbAlteraQuantidade()

                Else

                    txtQuantidadeTotal.Enabled = True
                    blnQuantidadeAutomatica = False

                End If

            End If

        Catch ex As Exception

            Throw New Exception("Erro ao alternar a seleção.", ex)

        End Try

    End Sub

    Private Sub sbSair(ByVal p_blnOk As Boolean)

        Try

            If p_blnOk Then
                ' The caller tells confirm from cancel through DialogResult, so the properties are
                ' meaningful only after OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()

        Catch ex As Exception

            Throw New Exception("Erro ao Sair", ex)

        End Try

    End Sub

#Region " Propriedades "

    ''' <summary>
    ''' Returns the list itself, so any change the caller makes affects this form's data.
    ''' </summary>
    Public ReadOnly Property Produtos() As List(Of String)
        Get
            Return strProdutos
        End Get
    End Property

    Public ReadOnly Property Quantidades() As List(Of Integer)
        Get
            Return intQuantidades
        End Get
    End Property

    Public ReadOnly Property QuantidadeTotal() As Integer
        Get
            Return intQuantidadeTotal
        End Get
    End Property

    Public ReadOnly Property QuantidadeAutomatica() As Boolean
        Get
            Return blnQuantidadeAutomatica
        End Get
    End Property

    Public ReadOnly Property DistribuicaoAutomatica() As Boolean
        Get
            Return blnDistribuicaoAutomatica
        End Get
    End Property

#End Region

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub
End Class
