' Lets the user pick purchase orders of one supplier, which are fetched through NegXmlNfe by date
' range and an optional order-number range, and hands the checked ones back to the caller. Loading
' the form fills in the last 30 days and runs a search. Each search refills the grid, where column
' 0 is a check box and each row's Tag holds its clsPedidoCompra. Both OK and a plain Escape go
' through sbSair, which gathers the checked rows into PedidosSelecionados and then closes the
' form, so the caller reads that property after the form has closed.
Imports BancoDados
Imports PedidoCompra
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Friend Class frmBuscaPedidos
    Private objNegocio As NegXmlNfe

    ''' <summary>
    ''' Orders the user checked, rebuilt only in sbSair; Nothing means no row was checked.
    ''' </summary>
    Private objPedidosSelecionados() As clsPedidoCompra
    ''' <summary>
    ''' Result of the latest search, in the same order as the grid rows; Nothing after a search with
    ''' no results.
    ''' </summary>
    Private objPedidosDeCompras() As clsPedidoCompra
    ''' <summary>
    ''' Supplier code fixed by the constructor and sent with every search.
    ''' </summary>
    Private strCodigoFornecedor As String

    Public Sub New(ByVal p_strCodigoFornecedor As String)
        MyBase.New()

        Try
            InitializeComponent()
            objNegocio = New NegXmlNfe(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            strCodigoFornecedor = p_strCodigoFornecedor

            objPedidosSelecionados = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Meant to be read after the form closes; it stays Nothing if the user leaves without checking
    ''' any row.
    ''' </summary>
    Public ReadOnly Property PedidosSelecionados() As clsPedidoCompra()
        Get
            Return objPedidosSelecionados
        End Get
    End Property

    Private Sub frmBuscaPedidos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a plain Esc, with no Shift, Ctrl or Alt held, closes the form, and it keeps the
            ' checked rows just as OK does.
            If (e.KeyCode = Keys.Escape) And (Not e.Shift) And (Not e.Control) And (Not e.Alt) Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        Try
            sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbBuscaPedidos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub frmBuscaPedidos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            dpDataFinal.Value = Now
            ' The default window runs back 30 days from the end date, and both dates are taken at
            ' the moment the form loads.
            dpDataInicial.Value = DateAdd(DateInterval.Day, -30, dpDataFinal.Value)

            sbBuscaPedidos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSelecionarTodos_Click(sender As Object, e As EventArgs) Handles btnSelecionarTodos.Click
        Try
            sbSelecionarTodos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txNumPedInicial_GotFocus(sender As Object, e As EventArgs) Handles txNumPedInicial.GotFocus
        Globais.sbSelecionaTudo(txNumPedInicial, True)
    End Sub

    Private Sub txNumPedFinal_GotFocus(sender As Object, e As EventArgs) Handles txNumPedFinal.GotFocus
        Globais.sbSelecionaTudo(txNumPedFinal, True)
    End Sub

    Private Sub txNumPedFinal_Click(sender As Object, e As EventArgs) Handles txNumPedFinal.Click
        Globais.sbSelecionaTudo(txNumPedFinal, True)
    End Sub
    Private Sub txNumPedInicial_Click(sender As Object, e As EventArgs) Handles txNumPedInicial.Click
        Globais.sbSelecionaTudo(txNumPedInicial, True)
    End Sub

    Private Sub sbSair()
        Try
            objPedidosSelecionados = Nothing

            If grdPedidos.Rows.Count > 0 Then
                ' Each row carries its own order in its Tag (sbCarregaGrid), so a row sorted by a
                ' column header still gives back the order it shows.
                For intI As Integer = 0 To objPedidosDeCompras.Length - 1

                    ' Column 0 is the check box, which sbCarregaGrid sets to False and
                    ' sbSelecionarTodos sets to True.
                    If grdPedidos.Rows(intI).Cells(0).Value = True Then
                        ' The array grows by one slot for each checked row, and the first checked
                        ' row creates it, so it stays Nothing when no row is checked.
                        If PedidosSelecionados Is Nothing Then
                            ReDim objPedidosSelecionados(0)
                        Else
                            ReDim Preserve objPedidosSelecionados(objPedidosSelecionados.Length)
                        End If

                        objPedidosSelecionados(objPedidosSelecionados.Length - 1) = grdPedidos.Rows(intI).Tag
                    End If
                Next
            End If

            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela de seleção de pedidos.", ex)
        End Try
    End Sub

    Private Sub sbBuscaPedidos()
        Try
            ' Normalises the order-number range before the search: a blank start clears both ends,
            ' a blank end copies the start, and an end below the start is raised to the start. The
            ' comparison uses Val, so non-numeric text counts as 0. For example, start 120 and end
            ' 80 become 120 to 120, which searches for that single order.
            If txNumPedInicial.Text.Trim <> "" Then
                If txNumPedFinal.Text.Trim <> "" Then
                    If Val(txNumPedFinal.Text.Trim) < Val(txNumPedInicial.Text.Trim) Then
                        txNumPedFinal.Text = txNumPedInicial.Text.Trim
                    End If
                Else
                    txNumPedFinal.Text = txNumPedInicial.Text.Trim
                End If
            Else
                txNumPedInicial.Text = ""
                txNumPedFinal.Text = ""
            End If

            ' The date range, the normalised number range and the fixed supplier code all go to
            ' the business layer in one call.
            objPedidosDeCompras = objNegocio.fnBuscaPedidos(dpDataInicial.Value, dpDataFinal.Value, txNumPedInicial.Text.Trim, txNumPedFinal.Text.Trim, strCodigoFornecedor)

            ' A search with no results empties the grid, so no row outlives the orders it showed.
            If objPedidosDeCompras Is Nothing Then
                grdPedidos.Rows.Clear()
                MostraMsg.sbMsgOk("A consulta não obteve resultados.", "Importador de XML de NFe", sa_glo_Componentes.ImagemMsg.Sucesso)
            Else
                sbCarregaGrid()
            End If
        Catch ex As Exception
            Throw New Exception("Erro aos buscar os pedidos.", ex)
        End Try
    End Sub

    Private Sub sbSelecionarTodos()
        Try
            ' Only the grid's check boxes change here; the selection array is built later, in
            ' sbSair.
            For intI As Integer = 0 To grdPedidos.RowCount - 1

                grdPedidos.Item(0, intI).Value = True

            Next
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar todos.", ex)
        End Try
    End Sub

    Private Sub sbCarregaGrid()
        Try
            Dim strData As String

            grdPedidos.Rows.Clear()

            If Not objPedidosDeCompras Is Nothing Then
                ' All rows are added at once, so row index intI matches array index intI, which
                ' sbSair relies on when it walks the rows by array length.
                grdPedidos.Rows.Add(objPedidosDeCompras.Length)

                For intI As Integer = 0 To objPedidosDeCompras.Length - 1
                    strData = objPedidosDeCompras(intI).Pedido.Dataped

                    ' Dataped is read as eight characters (year, month, day) and shown day first,
                    ' so YYYYMMDD becomes DD/MM/YYYY; a shorter string makes Substring throw.
                    strData = strData.Substring(6, 2) + "/" + strData.Substring(4, 2) + "/" + strData.Substring(0, 4)

                    grdPedidos.Rows(intI).Tag = objPedidosDeCompras(intI)
                    grdPedidos.Rows(intI).Cells(0).Value = False
                    grdPedidos.Rows(intI).Cells(1).Value = objPedidosDeCompras(intI).Pedido.Numped
                    grdPedidos.Rows(intI).Cells(2).Value = strData
                    grdPedidos.Rows(intI).Cells(3).Value = objPedidosDeCompras(intI).Pedido.Totitens
                    grdPedidos.Rows(intI).Cells(4).Value = objPedidosDeCompras(intI).Pedido.Valped
                    ' Shows the supplier as its code and name joined by a dash.
                    grdPedidos.Rows(intI).Cells(5).Value = CStr(objPedidosDeCompras(intI).Pedido.Codfor) + " - " + objPedidosDeCompras(intI).Pedido.Nomefor

                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
