''' <summary>
''' Shows one selected product's base price, its price with IPI, and a grid of the price under each
''' payment plan. On Load, sbCarregaTela takes the payment plans of the configured origin company.
''' If there is no origin company, or it has no plans, it uses the product's own company. Each
''' plan's price is the product value with the plan's interest added and then its discount taken
''' off. IPI is applied on top, and the list is bound to the grid by sbMontarGrid. Escape pressed
''' alone, or the exit button, closes the form; handler errors are shown through MostraMsg.
''' </summary>
Public Class frmPrecoPlano

#Region " Variáveis Locais "

    ''' <summary>
    ''' Its Valor is the base for every price shown and its CodigoItem is used to look up IPI; set
    ''' once by the constructor.
    ''' </summary>
    Private objProdutoSelecionado As basEquivalenciaEstoqueResumo
    Private intEmpresa As Integer
    Private strUsuario As String
    Private objNegProduto As negProduto
    Private objNegPlanoPagamento As sa_fin_PlanoPagamento.negPlanoPag
    Private objBindingGridPrecoPlano As BindingSource
    ''' <summary>
    ''' Starts as an empty list and is replaced by the query result when the screen loads.
    ''' </summary>
    Private objPlanosPagamento As List(Of sa_fin_PlanoPagamento.basPlanoPag)


#End Region

#Region " Construtores "
    ''' <summary>
    ''' Only stores the arguments and creates the business objects; nothing is queried until the
    ''' Load event.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strUsuario As String,
                   ByVal p_objProdutoSelecionado As basEquivalenciaEstoqueResumo)
        Try
            Me.InitializeComponent()
            objProdutoSelecionado = p_objProdutoSelecionado
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            objNegProduto = New negProduto(p_intEmpresa, p_strUsuario)
            objNegPlanoPagamento = New sa_fin_PlanoPagamento.negPlanoPag(p_intEmpresa, p_strUsuario)
            objPlanosPagamento = New List(Of sa_fin_PlanoPagamento.basPlanoPag)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Eventos "
    Private Sub frmPrecoPlano_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' The modifier check means combinations such as Shift+Escape do not close the form.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub frmPrecoPlano_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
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
#End Region

#Region " Funções "
    ''' <summary>
    ''' Plan selection: a non-zero IN_EmpresaOrigem is tried first, and an empty result falls back
    ''' to intEmpresa; with IN_EmpresaOrigem = 0 the product's company is used directly.
    ''' </summary>
    Private Sub sbCarregaTela()
        Try
            Dim lstPrecos As New List(Of basPrecoPlano)
            Dim intEmpresaPlano As Integer = 0
            Dim dblPreco As Double = 0

            If Configuracao.Config.IN_EmpresaOrigem <> 0 Then

                'Seleciona o plano da matriz caso tenha.
                intEmpresaPlano = Configuracao.Config.IN_EmpresaOrigem
                objPlanosPagamento = objNegPlanoPagamento.fnConsultaEmpresa(intEmpresaPlano)

                'Se não encotrar plano na matriz vai selecionar o plano da empresa do produto.
                If objPlanosPagamento.Count = 0 Then
                    intEmpresaPlano = intEmpresa
                    objPlanosPagamento = objNegPlanoPagamento.fnConsultaEmpresa(intEmpresaPlano)
                End If

            Else

                intEmpresaPlano = intEmpresa
                objPlanosPagamento = objNegPlanoPagamento.fnConsultaEmpresa(intEmpresaPlano)

            End If

            'Calcula o preco pelos dados de plano selecionado
            Dim dblIPI As Double = objNegProduto.fnConsultaIPIProduto(intEmpresa, objProdutoSelecionado.CodigoItem)
            ' IPI is always queried for intEmpresa, even when the plans came from the origin
            ' company, and the same rate applies to every plan.
            For Each objPlano As sa_fin_PlanoPagamento.basPlanoPag In objPlanosPagamento
                Dim objPreco As New basPrecoPlano
                objPreco.Descricao = objPlano.Descricao

                dblPreco = fnCalculaPrecoPlanoPag(objProdutoSelecionado.Valor,
                                                  objPlano.Taxajuros,
                                                  objPlano.Desconto)
                objPreco.Preco = dblPreco
                ' The IPI rate is a percentage, e.g. price 94.5 with IPI 10 gives 94.5 × 1.10 =
                ' 103.95.
                objPreco.PrecoIPI = objPreco.Preco * (1 + (dblIPI / 100))
                lstPrecos.Add(objPreco)
            Next

            txtProduto.Text = objProdutoSelecionado.Descricao
            ' The text boxes show truncated values, while the grid receives the untruncated
            ' Doubles.
            txtPreco.Text = sa_glo_FuncoesGlobais.Globais.fnTruncar(objProdutoSelecionado.Valor)
            txtPrecoIPI.Text = sa_glo_FuncoesGlobais.Globais.fnTruncar(objProdutoSelecionado.Valor * (1 + (dblIPI / 100)))

            sbMontarGrid(lstPrecos)

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Interest is applied before the discount, so the two do not cancel. For example, 100 with 5%
    ''' interest becomes 105, and a 10% discount then gives 94.5, not 95. A zero rate leaves the
    ''' value unchanged.
    ''' </summary>
    Private Function fnCalculaPrecoPlanoPag(ByVal p_PrecoPlanoPag As Double,
                                            ByVal p_TaxaJurosPlanoPag As Double,
                                            ByVal p_DescontoPlanoPag As Double) As Double
        Try

            Dim dblPrecoTemp As Double = 0

            'Calcula a taxa de juros se houver
            If p_TaxaJurosPlanoPag = 0 Then
                dblPrecoTemp = p_PrecoPlanoPag
            Else
                dblPrecoTemp = p_PrecoPlanoPag + ((p_PrecoPlanoPag * p_TaxaJurosPlanoPag) / 100)
            End If

            'Calcula o desconto se houver
            If p_DescontoPlanoPag = 0 Then
                dblPrecoTemp = dblPrecoTemp
            Else
                dblPrecoTemp = dblPrecoTemp - ((dblPrecoTemp * p_DescontoPlanoPag) / 100)
            End If

            Return dblPrecoTemp

        Catch ex As Exception
            Throw New Exception("Erro ao calcular preco plano.", ex)
        End Try
    End Function
    Private Sub sbMontarGrid(ByVal p_objPlanosPagamanto As List(Of basPrecoPlano))
        Try
            ' A new BindingSource is created on each call, replacing any earlier binding.
            objBindingGridPrecoPlano = New BindingSource()
            objBindingGridPrecoPlano.DataSource = p_objPlanosPagamanto

            grdPrecoPlano.DataSource = objBindingGridPrecoPlano
            grdPrecoPlano.Columns(0).HeaderText = "Descrição"
            grdPrecoPlano.Columns(1).HeaderText = "Preço"
            grdPrecoPlano.Columns(2).HeaderText = "Preço c/ IPI"
            grdPrecoPlano.AutoResizeColumn(0)
            grdPrecoPlano.AutoResizeColumn(1)
            grdPrecoPlano.AutoResizeColumn(2)

            objBindingGridPrecoPlano.ResetBindings(True)
        Catch ex As Exception
            Throw New Exception("Erro ao montar grid.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by the Escape key and the exit button so both close the form the same way.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub


#End Region
End Class
