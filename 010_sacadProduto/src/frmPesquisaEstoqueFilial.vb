' Shows how much stock one product has in each branch. The constructor stores the product, company
' and user and creates a negProduto. On Load, sbCarregaTela queries per-branch stock and the
' product's IPI percentage, fills the price and total boxes, and binds the branch list to the
' grid. Escape or the Sair button closes the form. The two-argument constructor only builds the
' controls and sets no fields.
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports BancoDados

Public Class frmPesquisaEstoqueFilial

    ''' <summary>
    ''' The product being shown: its CodigoItem drives both queries, and its Descricao and Valor
    ''' fill the header boxes.
    ''' </summary>
    Dim objProdutoSelecionado As basEquivalenciaEstoqueResumo
    Dim intEmpresa As Integer

    Dim strUsuario As String

    Dim objNegProduto As negProduto
    Dim objBindingGridEstoquesFiliais As System.Windows.Forms.BindingSource
    Dim objEstoquesFiliais As List(Of basEstoqueFilial)

    Public Sub New(p_intEmpresa As Integer,
                   p_strUsuario As String,
                   p_objProdutoSelecionado As basEquivalenciaEstoqueResumo)
        ' Esta chamada é exigida pelo Windows Form Designer.
        Try
            InitializeComponent()
            objProdutoSelecionado = p_objProdutoSelecionado
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            ' Built with the same company and user passed in, and reused for the stock and IPI
            ' queries.
            objNegProduto = New negProduto(p_intEmpresa,
                                           p_strUsuario)
            objEstoquesFiliais = New List(Of basEstoqueFilial)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_intEmpresa As Integer,
                   p_strUsuario As String)
        ' Esta chamada é exigida pelo Windows Form Designer.
        Try
            InitializeComponent()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmPesquisaEstoqueFilial_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Requires no modifier keys, so Shift+Escape or Ctrl+Escape do nothing; KeyPreview,
            ' set on Load, lets this fire even when a child control has focus.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair()
            End If
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmPesquisaEstoqueFilial_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Must be set before any key handling, or KeyDown only fires when the form itself has
            ' focus.
            Me.KeyPreview = True
            Call sbCarregaTela()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region " Eventos Click dos Botões "

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Rotinas dos Botões "

    Private Sub sbCarregaTela()
        Try
            Dim dblEstoqueTotal As Double = 0
            Dim dblPercentualIPI As Double

            '------------------'
            ' Pesquisa Estoque '
            '------------------'
            objEstoquesFiliais = objNegProduto.fnConsultaEstoqueFilial(objProdutoSelecionado.CodigoItem)

            '-------------------------'
            ' Carrega Percentual IPI  '
            '-------------------------'
            dblPercentualIPI = objNegProduto.fnConsultaIPIProduto(intEmpresa,
                                                                  objProdutoSelecionado.CodigoItem)
            '---------' 
            '   Tela '
            '---------'
            txtProduto.Text = objProdutoSelecionado.Descricao

            txtPreco.Text = fnTruncar(CDbl(objProdutoSelecionado.Valor))
            ' The IPI percentage is applied to the truncated price, for example 100 with 10% gives
            ' 100 * (1 + 10 / 100) = 110. The product is not passed through fnTruncar again.
            txtPrecoIPI.Text = fnTruncar(CDbl(objProdutoSelecionado.Valor)) * (1 + (dblPercentualIPI / 100))
            ' Adds QuantidadeEstoque over every branch; an empty list sums to 0.
            dblEstoqueTotal = objEstoquesFiliais.Sum(Function(Item) Item.QuantidadeEstoque)
            txtEstoqueTotal.Text = fnTruncar(dblEstoqueTotal)

            Call sbMontarGrid(objEstoquesFiliais)

        Catch ex As Exception
            ' Wraps the error with context; the Load handler catches it and shows it through
            ' MostraMsg.
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbMontarGrid(p_objEstoquesFiliais As List(Of basEstoqueFilial))
        Try
            ' A new BindingSource is created on each call, so the grid always points at the list
            ' just passed in.
            objBindingGridEstoquesFiliais = New System.Windows.Forms.BindingSource
            objBindingGridEstoquesFiliais.DataSource = p_objEstoquesFiliais
            grdEstoqueFilial.DataSource = objBindingGridEstoquesFiliais
            grdEstoqueFilial.Columns(0).HeaderText = "Empresa"
            grdEstoqueFilial.Columns(1).HeaderText = "Razão Social"
            grdEstoqueFilial.Columns(2).HeaderText = "Preço"
            grdEstoqueFilial.Columns(3).HeaderText = "Quantidade Estoque"
            grdEstoqueFilial.AutoResizeColumn(0)
            grdEstoqueFilial.AutoResizeColumn(1)
            grdEstoqueFilial.AutoResizeColumn(2)
            grdEstoqueFilial.AutoResizeColumn(3)
            ' True makes bound controls reread both the data and its metadata after the headers
            ' and widths are set.
            objBindingGridEstoquesFiliais.ResetBindings(True)

        Catch ex As Exception
            Throw New Exception("Erro ao montar grid.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub


#End Region

End Class
