' Lists product groupings in one grid and, for the selected grouping, its items in a second grid,
' using negProdutoAgrupado for both queries. Pressing Ctrl+C or the Capturar button asks for a
' quantity through frmQtdAgrupamento. When that quantity is positive, each item is turned into a
' basEquivalencia with scaled quantities, and the full grouping record is loaded. Both results are
' exposed through the two public properties, and then the form disposes itself. Grid row indexes
' are used directly as indexes into objListAgrupamento, so the grid must keep the list's own
' order.
Imports System.Reflection
Imports sa_glo_Componentes.MostraMsg
Imports Configuracao
Imports Configuracao.Config

Public Class frmConsultaProdutosAgrupados

#Region "Declarações"

    Private objListAgrupamento As List(Of basProdutoAgrupadoGrid)
    Private objListAgrupamentoItens As List(Of basProdutoAgrupadoItensGrid)
    Private objNegAgrupamento As negProdutoAgrupado
    Private objNegEquivalencias As negEquivalencia
    Private objBinding As BindingSource
    Private objBindingItens As BindingSource
    Private objAgrupamentoSelecionado As basProdutoAgrupado
    Private objEquivalenciasRelacionadas As List(Of basEquivalencia)

#End Region

#Region "Inicialização"

    ''' <summary>
    ''' Stores company and user in Config, where the rest of the form reads them as Empresa and
    ''' Usuario. The lists and grouping start empty rather than Nothing, so the properties still
    ''' return objects when the user leaves without capturing.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        ' Esta chamada é exigida pelo Windows Form Designer.
        Try
            InitializeComponent()
            Config.sbForcarDesativarLock()

            'Adiciona qualquer inicialização depois da chamada InitializeComponent().
            Config.Empresa = p_intEmpresa
            Config.Usuario = p_strUsuario

            objNegAgrupamento = New negProdutoAgrupado(p_intEmpresa, p_strUsuario)
            objNegEquivalencias = New negEquivalencia(p_intEmpresa, p_strUsuario)
            objListAgrupamento = New List(Of basProdutoAgrupadoGrid)
            objListAgrupamentoItens = New List(Of basProdutoAgrupadoItensGrid)
            objBinding = New BindingSource()
            objBindingItens = New BindingSource()
            objEquivalenciasRelacionadas = New List(Of basEquivalencia)
            objAgrupamentoSelecionado = New basProdutoAgrupado()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Eventos"

    Private Sub frmConsultaProdutosAgrupados_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdAgrupamentos_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdAgrupamentos.SelectionChanged
        Try
            ' SelectionChanged can fire while the grid is being bound and no row is selected yet;
            ' SelectedRows(0) then throws, and the handler falls back to the first grouping.
            sbCarregarItens(grdAgrupamentos.SelectedRows(0).Index)
        Catch ex As Exception
            sbCarregarItens(0)
        End Try
    End Sub

    Private Sub grdAgrupamentos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdAgrupamentos.KeyDown
        Try
            ' Modifiers must equal Control exactly, so Ctrl+Shift+C does not capture.
            If e.KeyCode = Keys.C And e.Modifiers = Keys.Control Then
                sbCapturar()
            ElseIf e.KeyCode = Keys.Escape Then
                sbSair()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnCapturar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapturar.Click
        Try
            sbCapturar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmConsultaProdutosAgrupados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try

            ' Escape is handled here with Close, while the grid's own KeyDown handler disposes
            ' through sbSair.
            If (e.KeyCode = Keys.Escape) Then

                Me.Close()

            End If

        Catch ex As Exception

            sbMsgErro(ex, Config.Usuario)

        End Try
    End Sub


#End Region

#Region "Métodos"

    Private Sub sbCarregarTela()
        Try
            Titulo1.sbAlteraMensagem(1, "Versão: " + FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Usuario)
            Titulo1.Empresa = Empresa
            sbCarregarGrid()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCarregarGrid()
        Try
            objListAgrupamento = objNegAgrupamento.fnConsultaAgrupamentoGrid(Empresa)
            objBinding.DataSource = objListAgrupamento
            grdAgrupamentos.Refresh()
            grdAgrupamentos.DataSource = objBinding
            ' Assumes the query returned at least one grouping; an empty result throws here and is
            ' reported by the Load handler.
            grdAgrupamentos.Rows(0).Selected = True
            sbCarregarItens(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCarregarItens(ByVal p_intIndex As Integer)
        Try
            ' Loads the items of the grouping at the given list index, querying by its trimmed
            ' code.
            objListAgrupamentoItens = objNegAgrupamento.fnConsultaAgrupamentoGridItens(Empresa, objListAgrupamento(p_intIndex).Codigo.Trim)
            objBindingItens.DataSource = objListAgrupamentoItens
            grdItensAgrupamento.DataSource = objBindingItens
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCapturar()
        Try
            Dim objfrmQtdAgrupamento As New frmQtdAgrupamento
            Dim objEquivalencia As basEquivalencia

            objfrmQtdAgrupamento.ShowDialog()

            ' A quantity of zero or less captures nothing, but the form is still disposed below.
            If objfrmQtdAgrupamento.Qtd > 0 Then

                For Each clItens As basProdutoAgrupadoItensGrid In objListAgrupamentoItens
                    objEquivalencia = New basEquivalencia
                    ' Each item's equivalence is looked up by its trimmed Codequiv using the
                    ' sale-price type IN_PrecoVenda.
                    objEquivalencia = objNegEquivalencias.fnConsultaCodEquiv(Empresa, clItens.Codequiv.Trim, CInt(IN_PrecoVenda))
                    ' Scales by the chosen quantity; for example, an item with Qtd 2 and a chosen
                    ' quantity of 3 gives Qtdmat 6, and a looked-up Qtdund of 4 becomes 12.
                    objEquivalencia.Qtdmat = clItens.Qtd * objfrmQtdAgrupamento.Qtd
                    objEquivalencia.Qtdund = (objEquivalencia.Qtdund) * objfrmQtdAgrupamento.Qtd
                    objEquivalenciasRelacionadas.Add(objEquivalencia)
                Next

                ' Reloads the full grouping record by the selected row's code and keeps the first
                ' match; an empty result makes First throw.
                objAgrupamentoSelecionado = objNegAgrupamento.fnConsulta01(Empresa, objListAgrupamento(grdAgrupamentos.SelectedRows(0).Index).Codigo).First()
                AgrupamentoSelecionado.Qtd = objfrmQtdAgrupamento.Qtd
                ' Qtd and Qtdund of the grouping are both set to the chosen quantity.
                AgrupamentoSelecionado.Qtdund = objfrmQtdAgrupamento.Qtd

            End If

            objfrmQtdAgrupamento.Dispose()

            ' Disposing ends the form, so the code that opened it continues and can read the two
            ' properties.
            Me.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Leaves without capturing, so the properties keep whatever they held, which is their
            ' empty initial values unless a caller replaced them.
            Me.Dispose()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Set by sbCapturar to the grouping reloaded from negProdutoAgrupado, with its quantities set
    ''' to the captured amount.
    ''' </summary>
    Public Property AgrupamentoSelecionado() As basProdutoAgrupado
        Get
            Return objAgrupamentoSelecionado
        End Get
        Set(ByVal value As basProdutoAgrupado)
            objAgrupamentoSelecionado = value
        End Set
    End Property

    ''' <summary>
    ''' Collects one scaled equivalence per item of the captured grouping.
    ''' </summary>
    Public Property EquivalenciasRelacionadas() As List(Of basEquivalencia)
        Get
            Return objEquivalenciasRelacionadas
        End Get
        Set(ByVal value As List(Of basEquivalencia))
            objEquivalenciasRelacionadas = value
        End Set
    End Property

#End Region

End Class
