' Shows cash-register movements chosen through a filter form, lists them in a grid and works out a
' net total, the withdrawal for the same filters and the amount left to carry over. A search asks
' the filter form for the movements and the filters it used, clears the screen, writes the filter
' ranges into text boxes, rebinds the grid and then recomputes the totals. The movement list and
' the filter object are kept in fields shared by search, totals and printing. Printing works only
' after a search has filled the list.
Imports BancoDados
Imports Impressao
Imports sa_cad_Empresa
Imports sa_cad_Vendedor
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Public Class frmMovimentacaoCaixas
    Private frmFiltroCaixa As frmFiltroCaixas
    Private objMovimentacaoCaixa As List(Of basMovimentacaoCaixa)
    Private objFiltroCaixa As basFiltroCaixa
    Private objNegMovimentacaoCaixa As negMovimentacaoCaixa
    Private objBinding As BindingSource
    Private dblTotalLiquido As Double
    Private dblSangria As Double
    Private dblValorATransportar As Double
    Public Sub New(ByVal p_Empresa As Integer,
                   ByVal objUsuario As String)

        Try
            InitializeComponent()
            ' A failure while storing company and user in the shared configuration is swallowed,
            ' so the rest of construction still runs.
            Try
                Configuracao.Config.Empresa = p_Empresa
                Configuracao.Config.Usuario = objUsuario
            Catch ex As Exception

            End Try
            objNegMovimentacaoCaixa = New negMovimentacaoCaixa
            objMovimentacaoCaixa = New List(Of basMovimentacaoCaixa)
            dblTotalLiquido = 0
            dblSangria = 0
            dblValorATransportar = 0
        Catch ex As Exception
            Throw New Exception("Erro no construtor", ex)
        End Try
    End Sub


    Private Sub btnPesquisarMovimentos_Click(sender As Object, e As EventArgs) Handles btnPesquisarMovimentos.Click

        Try


            sbPesquisaMovimentacaoDosCaixas()

        Catch ex As Exception

            ' The routines called here wrap their errors in a new exception, so InnerException
            ' carries the original message and Message carries the step that failed.
            MostraMsg.sbMsgErro(ex.InnerException.Message, ex.Message, Configuracao.Config.Usuario)


        End Try


    End Sub

    Public Sub sbPesquisaMovimentacaoDosCaixas()

        Try


            frmFiltroCaixa = New frmFiltroCaixas
            ' The filter form supplies the movements. When it returns none, the screen keeps its
            ' previous contents and only a message is shown.
            objMovimentacaoCaixa = frmFiltroCaixa.fnMovimentacoesFiltradas()

            If objMovimentacaoCaixa.Count > 0 Then

                ' FormatNumber rounds each value to two decimals, for example 10.456 to 10.46, so
                ' the grid and the summed total both use the rounded figure.
                objMovimentacaoCaixa.ForEach(Sub(mov)
                                                 mov.Valor = FormatNumber(mov.Valor, 2)
                                             End Sub)
                ' The filters are read only when there is data, so the withdrawal query and the
                ' report use the filters of the last search that found movements.
                objFiltroCaixa = frmFiltroCaixa.fnFiltrosUsados()
                ' The screen is cleared before the filter boxes are filled, because clearing also
                ' empties those boxes.
                sbLimpaTela()
                sbMontaFiltrosUsados(objFiltroCaixa)
                sbMontaGrid()
            Else
                MostraMsg.sbMsgErro("Não há dados", "Atenção", Configuracao.Config.Usuario)
            End If
            ' The filter form is disposed only after both its movements and its filters have been
            ' read.
            frmFiltroCaixa.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar movimentações", ex)
        End Try
    End Sub

    Public Sub sbMontaGrid()

        Try

            ' The old binding and its generated columns are removed first, so the new
            ' BindingSource rebuilds the columns from the current list.
            sbLimpaGrid()
            objBinding = New BindingSource

            objBinding.DataSource = objMovimentacaoCaixa

            grdMovimentacaoCaixas.DataSource = objBinding

            sbFormataDadosdaGrid()

            sbConfiguraGrid()

            sbMontaTotais()


        Catch ex As Exception
            Throw New Exception("Erro ao Montar Grid", ex)
        End Try

    End Sub
    Public Sub sbMontaFiltrosUsados(ByVal p_FiltroCaixa As basFiltroCaixa)
        ' Each box shows a range padded with four spaces, for example companies 1 to 5 appear as "
        ' 1    A    5".
        txtFiltroEmpresa.Text = Space(4) & p_FiltroCaixa.EmpresaInicial & Space(4) & "A" & Space(4) & p_FiltroCaixa.EmpresaFinal

        txtFiltroData.Text = Space(4) & p_FiltroCaixa.DataInicial & Space(4) & "A" & Space(4) & p_FiltroCaixa.DataFinal

        txtFiltroPdv.Text = Space(4) & p_FiltroCaixa.PdvInicial & Space(4) & "A" & Space(4) & p_FiltroCaixa.PdvFinal

        txtFiltroTurno.Text = Space(4) & p_FiltroCaixa.TurnoInicial & Space(4) & "A" & Space(4) & p_FiltroCaixa.TurnoFinal

    End Sub
    Public Sub sbFormataDadosdaGrid()

    End Sub
    ''' <summary>
    ''' Errors here are swallowed, so a failed withdrawal query leaves the carry-over box at its
    ''' earlier value. Example: values 100.00 and 50.50 give 150.50 net, and a withdrawal of 30.00
    ''' leaves 120.50.
    ''' </summary>
    Public Sub sbMontaTotais()
        Try
            dblSangria = 0
            dblTotalLiquido = 0
            dblValorATransportar = 0

            objMovimentacaoCaixa.ForEach(Sub(mov)
                                             dblTotalLiquido += mov.Valor
                                         End Sub)

            txtTotalValorLiquido.Text = FormatNumber(dblTotalLiquido, 2)

            ' The withdrawal is queried with the stored filters, so it covers the same companies,
            ' dates, PDVs and shifts as the grid.
            dblSangria = objNegMovimentacaoCaixa.fnConsultaSangria(objFiltroCaixa)
            dblValorATransportar = dblTotalLiquido - dblSangria

            txtTotalValorATransportar.Text = FormatNumber(dblValorATransportar, 2)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub sbLimpaGrid()

        Try
            ' The DataSource is set to Nothing first because a DataGridView will not clear its
            ' rows while it is data-bound.
            grdMovimentacaoCaixas.DataSource = Nothing
            grdMovimentacaoCaixas.Rows.Clear()
            grdMovimentacaoCaixas.Columns.Clear()

        Catch ex As Exception
            Throw New Exception("Erro ao Limpar Grid", ex)
        End Try

    End Sub


    Public Sub sbConfiguraGrid()


        grdMovimentacaoCaixas.AutoResizeColumns()


    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception

            MostraMsg.sbMsgErro(ex.InnerException.Message, ex.Message, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbSair()


        Me.Close()

    End Sub

    Private Sub sbLimpaTela()

        Try


            txtFiltroData.Clear()
            txtFiltroEmpresa.Clear()
            txtFiltroPdv.Clear()
            txtFiltroTurno.Clear()
            ' Totals are reset with a comma as the decimal separator, matching how FormatNumber
            ' shows them in the expected culture.
            txtTotalValorATransportar.Text = "0,00"
            txtTotalValorLiquido.Text = "0,00"

            sbLimpaGrid()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmMovimentacaoCaixas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        sbLimpaTela()
        sbAlteraCorDeTextboxDezabilitados()

    End Sub
    Private Sub sbAlteraCorDeTextboxDezabilitados()
        txtFiltroData.ForeColor = Color.Navy
        txtFiltroData.BackColor = SystemColors.ControlLightLight

        txtFiltroEmpresa.ForeColor = Color.Navy
        txtFiltroEmpresa.BackColor = SystemColors.ControlLightLight

        txtFiltroPdv.ForeColor = Color.Navy
        txtFiltroPdv.BackColor = SystemColors.ControlLightLight

        txtFiltroTurno.ForeColor = Color.Navy
        txtFiltroTurno.BackColor = SystemColors.ControlLightLight

        txtTotalValorATransportar.ForeColor = Color.Navy
        txtTotalValorATransportar.BackColor = SystemColors.ControlLightLight

        txtTotalValorLiquido.ForeColor = Color.Navy
        txtTotalValorLiquido.BackColor = SystemColors.ControlLightLight

    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click

        Try
            sbImprimeRelatorioMovimentacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex.InnerException.Message, ex.Message, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub sbImprimeRelatorioMovimentacao()
        Try
            If objMovimentacaoCaixa.Count > 0 Then
                ' The totals are parsed back from the text boxes and stored only on the last
                ' movement, which is where the report reads them.
                objMovimentacaoCaixa.Last.TotalLiquido = FormatNumber(txtTotalValorLiquido.Text, 2)
                objMovimentacaoCaixa.Last.TotalATransportar = FormatNumber(txtTotalValorATransportar.Text, 2)
                objNegMovimentacaoCaixa.sbRelatorioMovimentacaoCaixa(objFiltroCaixa, objMovimentacaoCaixa)
            Else
                MostraMsg.sbMsgErro("Não há dados para impressão", "Atenção", Configuracao.Config.Usuario)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao imprimir movimentações", ex)
        End Try

    End Sub
End Class
