' Lists the sale movements returned by a filter dialog, shows the filters and totals, prints two
' billing reports and can create a new document linked to the selected movement. A search fills
' objMovimentos and objFiltro from frmFiltros. It then shows the filter labels, rewrites and binds
' the list in the grid, and sums the totals. Row clicks copy a list item into
' objMovimentoSelecionado, which the document insertion path reads through MovimentoSelecionado.
' Grid formatting turns the numeric Status into a label, and both the totals and the insertion
' checks compare against those labels, so formatting must run first. Event handlers show errors,
' and the inner methods wrap exceptions with a message.
Imports Configuracao
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_Vendedor
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_log_Documento
Imports sa_pdv_Recebimento

Public Class frmFaturamento

#Region "Atributos"

    ''' <summary>
    ''' Rebuilt on every sbMontaGrid call so that it wraps whatever list objMovimentos currently
    ''' holds.
    ''' </summary>
    Private objBinding As BindingSource
    ''' <summary>
    ''' Movements from the last search, empty until the first one. Grid row indexes are used
    ''' directly as indexes into this list by sbCapturar.
    ''' </summary>
    Private objMovimentos As List(Of basMovimento)
    ''' <summary>
    ''' Filters used in the last search. It stays Nothing until a search runs, and it is passed
    ''' unchanged to the NFC-e report.
    ''' </summary>
    Private objFiltro As basFiltro
    Private objNegRelatorio As negFaturamento
    ''' <summary>
    ''' Backing field of MovimentoSelecionado. sbMontaGrid sets it to Nothing when the grid has no
    ''' rows, which makes sbInsereDocumento report that nothing is selected.
    ''' </summary>
    Private objMovimentoSelecionado As basMovimento
    Private objNegDocumento As negDocumento
    Private objNegCliente As negCliente

    ''' <summary>
    ''' Replaced with a new instance before each by-date report. sbTentaInserirDocumento also
    ''' queries it once per document item.
    ''' </summary>
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa

#End Region

#Region "Construtor"

    ''' <summary>
    ''' Stores the company and user both in the shared Config and in local fields. It then builds
    ''' the business objects with the same pair. Any failure is rethrown wrapped as a constructor
    ''' error.
    ''' </summary>
    Public Sub New(p_Empresa As Integer, objUsuario As String)

        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            Config.sbForcarDesativarLock()

            ' Set before the business objects are created, because handlers and report headers
            ' later read Config.Empresa and Config.Usuario.
            Config.Empresa = p_Empresa
            Config.Usuario = objUsuario
            objNegRelatorio = New negFaturamento
            objMovimentos = New List(Of basMovimento)
            ' Starts as a blank instance; the Load event's sbMontaGrid then sets it to Nothing
            ' because the list is still empty.
            objMovimentoSelecionado = New basMovimento

            objNegDocumento = New negDocumento(p_Empresa, objUsuario)
            objNegCliente = New negCliente(p_Empresa, objUsuario)

            objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_Empresa, objUsuario)

            ' Kept so later methods can rebuild negEmpresa and open the client capture screen with
            ' the same company and user.
            intEmpresa = p_Empresa
            strUsuario = objUsuario
        Catch ex As Exception
            Throw New Exception("Erro no construtor", ex)
        End Try
    End Sub

#End Region

#Region "Objetivo"
    Private intEmpresa As Integer
    Private strUsuario As String

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Every handler follows the same pattern: delegate to a method and show any exception through
    ''' MostraMsg.sbMsgErro so it does not escape the event.
    ''' </summary>
    Private Sub RelatórioFaturamentoPorDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RelatórioFaturamentoPorDataToolStripMenuItem.Click
        Try
            sbImprimeFaturamentoNFCEPorData()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbImprimeFaturamentoNFCE()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnNota_Click(sender As Object, e As EventArgs) Handles btnNota.Click
        Try
            sbInsereDocumento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Double-click and single click both select the row. RowIndex -1 is the header row and is
    ''' ignored.
    ''' </summary>
    Private Sub grdFaturamento_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdFaturamento.CellDoubleClick
        Try
            If e.RowIndex >= 0 Then
                sbCapturar(e.RowIndex)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub grdFaturamento_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdFaturamento.CellClick
        Try
            If e.RowIndex >= 0 Then
                sbCapturar(e.RowIndex)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub RelatórioFaturamentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RelatórioFaturamentoToolStripMenuItem.Click
        Try
            sbImprimeFaturamentoNFCE()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub frmFaturamento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Key value 27 is Escape; the form closes only when no modifier key is held.
            If e.KeyValue = 27 And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the still-empty list, fills the title and resets all filter and total labels.
    ''' </summary>
    Private Sub frmFaturamento_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            sbMontaGrid()
            sbMontaTitulo()
            sbLimpaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub
    Private Sub btnPesquisarMovimentos_Click(sender As Object, e As EventArgs) Handles btnPesquisarMovimentos.Click
        Try
            sbPesquisaMovimentos()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Builds one report row per date, or per date and PDV, and prints it; nothing happens when the
    ''' list is empty. Each row sums QuantidadeItens, Desconto and ValorItem for its group.
    ''' ValorTotalArrecadado is the sum over the whole list, repeated on every row. Example:
    ''' ValorItem 10 on PDV 1 and 5 on PDV 2 on one day, plus 7 on PDV 1 the next day. Grouped, this
    ''' gives rows of 15 and 7; ungrouped it gives rows of 10, 5 and 7. Every row carries 22 as the
    ''' grand total.
    ''' </summary>
    Private Sub sbImprimeFaturamentoNFCEPorData()
        Try
            ' Same list reference as objMovimentos, so the grouping sees the values already
            ' rewritten by sbFormataDadosdaGrid.
            Dim lstMovimentos As List(Of basMovimento) = objMovimentos

            If objMovimentos.Count > 0 Then
                Dim objBasRelatorio As New basRelatorioFaturamentoNFCEPorData
                Dim objNegRelatorioData As New negRelatorioFaturamentoNFCEPorData
                Dim objEmpresa As New basEmpresa

                ' Rebuilt from the company and user stored at construction before querying the
                ' company's header data.
                objNegEmpresa = New negEmpresa(intEmpresa, strUsuario)

                objEmpresa = objNegEmpresa.fnConsulta(intEmpresa)

                ' Header shows the company code and upper-case name, formatted CNPJ, user, print
                ' time and the state registration formatted for the company's UF.
                objBasRelatorio.Cabecalho = New basCabecalhoRelatorioFaturamentoNFCEPorData With {
                                                            .NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial.ToUpper,
                                                            .CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc),
                                                            .Usuario = Config.Usuario.ToUpper,
                                                            .DataHora = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss"),
                                                            .InscEstad = Globais.fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf)
                                                            }

                ' Checked merges all PDVs into one row per date; unchecked keeps a separate row
                ' for each PDV and date pair.
                If chkAgruparPDV.Checked Then
                    objBasRelatorio.Dados = lstMovimentos.
                      GroupBy(Function(Grupo) Grupo.DataInicio,
                            Function(Faturamento) Faturamento,
                            Function(Data, ItemGrupo) New With {Key .Data = Data, .Grupo = ItemGrupo}).
                      OrderBy(Function(e) e.Data).
                      Select(Function(Itens)
                                 Return New basDadosRelatorioFaturamentoNFCEPorData With {.PDV = "Todos", .Data = Itens.Data,
                               .TotalIntes = Itens.Grupo.Sum(Function(Item) Item.QuantidadeItens),
                               .TotalDescontos = Globais.fnFormataValor(Itens.Grupo.Sum(Function(Item) CDbl(Item.Desconto))),
                               .ValorTotal = Globais.fnFormataValor(Itens.Grupo.Sum(Function(Item) CDbl(Item.ValorItem))),
                               .TotalArrecadado = "TOTAL ARRECADADO",
                               .ValorTotalArrecadado = Globais.fnFormataValor(lstMovimentos.Sum(Function(Item) CDbl(Item.ValorItem)))}

                             End Function).ToList
                Else

                    ' Both members are Key so groups compare by the value of PDV and date
                    ' together; rows are ordered by date, then PDV.
                    objBasRelatorio.Dados = lstMovimentos.
    GroupBy(Function(Grupo) New With {Key .PDV = Grupo.Pdv, Key .Data = Grupo.DataInicio},
                Function(Faturamento) Faturamento,
                Function(Grupos, ItemGrupo) New With {.PDV = Grupos.PDV, .Data = Grupos.Data, .Grupo = ItemGrupo}).
        OrderBy(Function(e) e.Data).ThenBy(Function(e) e.PDV).
    Select(Function(Itens)
               Return New basDadosRelatorioFaturamentoNFCEPorData With {.PDV = Itens.PDV, .Data = Itens.Data,
                 .TotalIntes = Itens.Grupo.Sum(Function(Item) Item.QuantidadeItens),
                 .TotalDescontos = Globais.fnFormataValor(Itens.Grupo.Sum(Function(Item) CDbl(Item.Desconto))),
                 .ValorTotal = Globais.fnFormataValor(Itens.Grupo.Sum(Function(Item) CDbl(Item.ValorItem))),
                 .TotalArrecadado = "TOTAL ARRECADADO",
                 .ValorTotalArrecadado = Globais.fnFormataValor(lstMovimentos.Sum(Function(Item) CDbl(Item.ValorItem)))}
           End Function).ToList
                End If

                objNegRelatorioData.sbImprimir(objBasRelatorio, False)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao imprimir Faturamento NFCE por data", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Reads the movements first, then the filters used, and disposes the filter form only after
    ''' both calls. Labels, grid and totals are refreshed in that order. Totals must follow the grid
    ''' because formatting converts Status to the text that the totals compare against.
    ''' </summary>
    Private Sub sbPesquisaMovimentos()
        Try
            Dim objFormFiltro As New frmFiltros
            objMovimentos = objFormFiltro.fnMovimentosFiltrados()
            objFiltro = objFormFiltro.fnFiltrosUsados()
            objFormFiltro.Dispose()

            sbMontaFiltrosUsados(objFiltro)
            sbMontaGrid()
            sbMontaTotaisMovimentos()
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar movimentos", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The version shown is the file version of the executing assembly.
    ''' </summary>
    Private Sub sbMontaTitulo()
        Try
            Titulo1.Empresa = Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao carregar o Titulo", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Formats the list in place, unbinds and clears the grid, binds a new BindingSource, sizes the
    ''' columns and selects the first row if one exists.
    ''' </summary>
    Private Sub sbMontaGrid()
        Try
            sbFormataDadosdaGrid()
            ' Limpa a grid antes de usa-la para que não ocorra duplicidade
            Call sbLimpaGrid()
            objBinding = New BindingSource
            objBinding.DataSource = objMovimentos
            Me.grdFaturamento.DataSource = objBinding

            ' Configura as colunas da grid após carrega-las
            Call sbConfiguraGrid()

            ' Keeps MovimentoSelecionado in step with the first row, which is the current one
            ' right after binding; with no rows it becomes Nothing.
            If Me.grdFaturamento.RowCount > 0 Then
                Call sbCapturar(0)
            Else
                objMovimentoSelecionado = Nothing
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Montar Grid", ex)
        End Try
    End Sub
    Private Sub sbConfiguraGrid()
        Try

            Me.grdFaturamento.AutoResizeColumns()
        Catch ex As Exception
            Throw New Exception("Erro ao Montar Grid", ex)
        End Try
    End Sub

    ''' <summary>
    ''' DataSource is cleared first because WinForms refuses to clear Rows on a data-bound grid.
    ''' </summary>
    Public Sub sbLimpaGrid()
        Try
            Me.grdFaturamento.DataSource = Nothing
            Me.grdFaturamento.Rows.Clear()
            Me.grdFaturamento.Columns.Clear()

        Catch ex As Exception
            Throw New Exception("Erro ao Limpar Grid", ex)
        End Try
    End Sub
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each movement in place: date and time are formatted, the money fields are truncated
    ''' and Status becomes a label. A Nothing list is skipped.
    ''' </summary>
    Private Sub sbFormataDadosdaGrid()
        Dim objItem As basMovimento
        Try
            If objMovimentos IsNot Nothing Then
                For Each objItem In objMovimentos
                    objItem.DataInicio = Globais.fnFormatarData(objItem.DataInicio)
                    objItem.HoraInicio = Globais.fnFormatarHora(objItem.HoraInicio)
                    objItem.Total = Globais.fnTruncar(objItem.Total)
                    objItem.ValorItem = Globais.fnTruncar(objItem.ValorItem)
                    objItem.Desconto = Globais.fnTruncar(objItem.Desconto)
                    objItem.Acrescimo = Globais.fnTruncar(objItem.Acrescimo)
                    ' After this, Status holds text such as "OK" or "CANCELADO", which
                    ' sbMontaTotaisMovimentos and sbInsereDocumento compare against.
                    objItem.Status = fnFormataStatus(objItem.Status)
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Formatar Grid", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps status codes 0 to 5 to labels, for example 4 gives "CANCELADO". Any other code yields
    ''' an empty string.
    ''' </summary>
    Private Function fnFormataStatus(p_Status As Integer) As String
        Try
            Dim strStatus As String = ""
            If p_Status = 0 Then
                strStatus = "ABERTO"
            ElseIf p_Status = 1 Then
                strStatus = "DOCUMENTO"
            ElseIf p_Status = 2 Then
                strStatus = "ENVIO"
            ElseIf p_Status = 3 Then
                strStatus = "OK"
            ElseIf p_Status = 4 Then
                strStatus = "CANCELADO"
            ElseIf p_Status = 5 Then
                strStatus = "ERRO"
            End If

            fnFormataStatus = strStatus

        Catch ex As Exception
            Throw New Exception("Erro ao Formatar Status", ex)
        End Try
    End Function

    ''' <summary>
    ''' Copies the filter values into the labels; a Nothing filter leaves them unchanged.
    ''' </summary>
    Private Sub sbMontaFiltrosUsados(p_Filtro As basFiltro)
        Try
            If p_Filtro IsNot Nothing Then
                ' Each eight-digit yyyyMMdd number is masked into year/month/day text, parsed by
                ' CDate and printed back as dd/MM/yyyy.
                Me.lblPeriodoDatas.Text = CDate(String.Format("{0:####/##/##}", CLng(p_Filtro.DataInicial))).ToString("dd/MM/yyyy") & " a " & CDate(String.Format("{0:####/##/##}", CLng(p_Filtro.DataFinal))).ToString("dd/MM/yyyy")
                Me.lblPeriodoHoras.Text = String.Format("{0:0#:##}", p_Filtro.HoraInicial) & " a " & String.Format("{0:0#:##}", p_Filtro.HoraFinal)
                Me.lblDocumento.Text = p_Filtro.Documento
                ' Flags are converted with CBool and shown as SIM or NÃO.
                Me.lblApenasCancelados.Text = IIf(CBool(p_Filtro.ApenasCancelados), "SIM", "NÃO")
                Me.lblApenasAtivos.Text = IIf(CBool(p_Filtro.ApenasApenasAtivos), "SIM", "NÃO")
                Me.lblIntervaloTurnos.Text = p_Filtro.TurnoInicial & " a " & p_Filtro.TurnoFinal
                Me.lblNumeroDaNota.Text = p_Filtro.NumeroNota
                Me.lblChaveDaNota.Text = p_Filtro.ChaveNota
                Me.lblPdv.Text = p_Filtro.Pdv
                Me.lblVendedor.Text = p_Filtro.Vendedor
                Me.lblSerie.Text = p_Filtro.Serie
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Montar Filtros usados", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Blanks the filter labels and sets every total to zero.
    ''' </summary>
    Private Sub sbLimpaTela()
        Try
            sbLimpaFiltrosUsados()
            sblimpaTotais()
        Catch ex As Exception
            Throw New Exception("Erro ao Limpar Tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums Total, Desconto and Acrescimo over every movement, cancelled ones included, and keeps a
    ''' separate sum of Total for cancelled ones. Net is the sum of Total, and gross adds the
    ''' discounts back. Example: Total 90 with discount 10, plus a cancelled Total 50 with no
    ''' discount. This gives gross 150, discount 10, net 140 and cancelled 50.
    ''' </summary>
    Private Sub sbMontaTotaisMovimentos()
        Dim dblTotalVendaBruta As Double
        Dim dblTotalDesconto As Double
        Dim dblTotalAcrecimo As Double
        Dim dblTotalCancelado As Double
        Dim objMovimento As basMovimento

        Try
            If objMovimentos IsNot Nothing Then

                For Each objMovimento In objMovimentos
                    dblTotalVendaBruta += CDbl(objMovimento.Total)
                    dblTotalDesconto += CDbl(objMovimento.Desconto)
                    dblTotalAcrecimo += CDbl(objMovimento.Acrescimo)
                    ' Relies on Status having already been converted to its label by
                    ' sbFormataDadosdaGrid.
                    If objMovimento.Status = "CANCELADO" Then
                        dblTotalCancelado += CDbl(objMovimento.Total)
                    End If
                Next

                Me.lblTotalVendaBruta.Text = FormatNumber(dblTotalVendaBruta + dblTotalDesconto, 2)
                Me.lblTotalAcrecimo.Text = FormatNumber(dblTotalAcrecimo, 2)
                Me.lblTotalDesconto.Text = FormatNumber(dblTotalDesconto, 2)
                Me.lblTotalCancelamento.Text = FormatNumber(dblTotalCancelado, 2)
                Me.lblTotalLiquido.Text = FormatNumber(dblTotalVendaBruta, 2)


            End If
        Catch ex As Exception
            Throw New Exception("Erro ao montar totais do movimento", ex)
        End Try
    End Sub

    Private Sub sbLimpaFiltrosUsados()
        Try
            Me.lblPeriodoDatas.Text = ""
            Me.lblPeriodoHoras.Text = ""
            Me.lblDocumento.Text = ""
            Me.lblApenasCancelados.Text = ""
            Me.lblApenasAtivos.Text = ""
            Me.lblIntervaloTurnos.Text = ""
            Me.lblNumeroDaNota.Text = ""
            Me.lblChaveDaNota.Text = ""
            Me.lblPdv.Text = ""
            Me.lblVendedor.Text = ""
            Me.lblSerie.Text = ""
        Catch ex As Exception
            Throw New Exception("Erro ao Limpar filtros usados", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Zero is written with a comma decimal separator to match the totals' display.
    ''' </summary>
    Private Sub sblimpaTotais()
        Try
            Me.lblTotalAcrecimo.Text = "0,00"
            Me.lblTotalCancelamento.Text = "0,00"
            Me.lblTotalDesconto.Text = "0,00"
            Me.lblTotalLiquido.Text = "0,00"
            Me.lblTotalVendaBruta.Text = "0,00"
        Catch ex As Exception
            Throw New Exception("Erro ao limpar totais", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the last filter and list as they stand; before any search the filter is Nothing and
    ''' the list is empty.
    ''' </summary>
    Private Sub sbImprimeFaturamentoNFCE()
        Try
            objNegRelatorio.sbImpressaoRelatorioFaturamentoNFCE(objFiltro, objMovimentos)
        Catch ex As Exception
            Throw New Exception("Erro ao Imprimir faturamento NFCE", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the movement by grid row index, assuming rows follow list order. A negative index
    ''' clears the selection and shows a message.
    ''' </summary>
    Private Sub sbCapturar(p_intIndex As Integer)

        Try
            If p_intIndex > -1 Then
                objMovimentoSelecionado = objMovimentos.Item(p_intIndex)
            Else
                objMovimentoSelecionado = Nothing
                MostraMsg.sbMsgOk("Nenhum Produto selecionado.", "Produto", ImagemMsg.Erro)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a chain of checks on the selected movement, and each failure shows its own message. The
    ''' movement must exist and have status "OK". Its full document must be found, and no document
    ''' may already reference it. If its customer is the walk-in code, the user must pick a
    ''' different customer, whose name and address are copied in. An optional observation is asked
    ''' for before insertion.
    ''' </summary>
    Private Sub sbInsereDocumento()
        Dim objDocumentoExtendido As basDocumentoExtendido
        Dim objDocumentos As List(Of basDocumento)
        Dim objCliente As basCliente

        objCliente = New basCliente

        Try

            objDocumentoExtendido = New basDocumentoExtendido
            objDocumentos = New List(Of basDocumento)

            If MovimentoSelecionado IsNot Nothing Then
                ' "OK" is the label produced for status code 3.
                If MovimentoSelecionado.Status.ToUpper = "OK" Then
                    objDocumentoExtendido = objNegDocumento.fnConsultaDocumentoCompleto(Config.Empresa, MovimentoSelecionado.Documento)
                    If objDocumentoExtendido IsNot Nothing Then
                        ' A non-empty result means a document already points to this one as its
                        ' related sequence, so a second one is refused.
                        If objNegDocumento.fnConsultaSeqrelacionado(objDocumentoExtendido.Empresa, MovimentoSelecionado.Documento).Count = 0 Then

                            ' A walk-in customer cannot stay on the new document, so the user is
                            ' asked to choose a real one.
                            If objDocumentoExtendido.Codfc = Config.IN_ClienteAvulsoNFCE Then
                                If MostraMsg.sbMsgSimNao("Atençao, Cliente não informado, deseja seleciona-lo?", "NF-e", 1) = MsgBoxResult.Yes Then

                                    objCliente = objNegCliente.fnChamarTelaCaptura(intEmpresa, strUsuario)
                                    If objCliente IsNot Nothing Then
                                        ' Choosing the walk-in customer again is rejected just
                                        ' like cancelling the capture.
                                        If objCliente.Codcliente <> Config.IN_ClienteAvulsoNFCE Then

                                            ' Customer code, name and full address replace the
                                            ' walk-in data on the document.
                                            objDocumentoExtendido.Codfc = objCliente.Codcliente
                                            objDocumentoExtendido.Nomefc = objCliente.Razsocial

                                            objDocumentoExtendido.Endereco = objCliente.Endereco
                                            objDocumentoExtendido.Bairro = objCliente.Bairro
                                            objDocumentoExtendido.Cidade = objCliente.Cidade
                                            objDocumentoExtendido.Codcidade = objCliente.Codcidade
                                            objDocumentoExtendido.Uf = objCliente.Uf
                                            objDocumentoExtendido.Pais = objCliente.Pais
                                            objDocumentoExtendido.Cep = objCliente.Cep
                                            objDocumentoExtendido.Cxapostal = objCliente.Cxapostal

                                            If MostraMsg.sbMsgSimNao("Deseja inserir observação no documento?", "Documento", 1) = MsgBoxResult.Yes Then
                                                objDocumentoExtendido.Obs = MostraMsg.sbMsgPrompt("Observação", "Documento", False, True, 250)
                                            End If

                                            sbTentaInserirDocumento(objDocumentoExtendido)

                                        Else
                                            MostraMsg.sbMsgOk("Cliente capturado deve ser diferente de avulso. ", "NF-e", ImagemMsg.Erro)
                                        End If
                                    Else
                                        MostraMsg.sbMsgOk("Cliente não capturado. ", "NF-e", ImagemMsg.Erro)
                                    End If
                                Else
                                    MostraMsg.sbMsgOk("É preciso informar o Cliente para continuar. ", "NF-e", ImagemMsg.Erro)
                                End If
                            Else

                                If MostraMsg.sbMsgSimNao("Deseja inserir observação no documento?", "", 1) = MsgBoxResult.Yes Then
                                    objDocumentoExtendido.Obs = MostraMsg.sbMsgPrompt("Observação", "", False, True, 250)
                                End If

                                ' Known customer: only the optional observation is asked for
                                ' before insertion.
                                sbTentaInserirDocumento(objDocumentoExtendido)
                            End If
                        Else
                            MostraMsg.sbMsgOk("Documento já existente.", "NF-e", ImagemMsg.Erro)
                        End If
                    Else
                        MostraMsg.sbMsgOk("Produto selecionado não encontrado.", "NF-e", ImagemMsg.Erro)
                    End If

                Else
                    MostraMsg.sbMsgOk("Não há nenhuma NFC-e selecionada, favor selecionar.", "", ImagemMsg.Erro)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhum Produto selecionado.", "NF-e", ImagemMsg.Erro)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Zeroes the tax fields on the header and on every item, and sets status "3", operation 5929
    ''' and blank invoice number and series. It also stamps the current date and time and links the
    ''' document to the selected movement. The header is inserted to obtain its number, and the
    ''' header and each item are then updated with it.
    ''' </summary>
    Public Sub sbTentaInserirDocumento(p_objDocumentoExtendido As basDocumentoExtendido)
        ' Holds the number returned by fnInsereDoc.
        Dim dblNumDoc As Integer = 0
        Try
            Dim objEmpresa As New basEmpresa
            p_objDocumentoExtendido.Ir = 0
            p_objDocumentoExtendido.Baseicms = 0
            p_objDocumentoExtendido.Valicms = 0
            p_objDocumentoExtendido.Baseicmssub = 0
            p_objDocumentoExtendido.Valicmssub = 0
            p_objDocumentoExtendido.Valipi = 0
            p_objDocumentoExtendido.Valiss = 0
            p_objDocumentoExtendido.Valdespacess = 0
            p_objDocumentoExtendido.Impimposto = 0
            p_objDocumentoExtendido.Imppis = 0
            p_objDocumentoExtendido.Impcofins = 0
            p_objDocumentoExtendido.Baseipi = 0
            p_objDocumentoExtendido.Valdesczona = 0
            p_objDocumentoExtendido.Valsubsidio = 0
            p_objDocumentoExtendido.Valoricmstotal = 0
            p_objDocumentoExtendido.Valdescconv = 0
            p_objDocumentoExtendido.Seq = 0
            p_objDocumentoExtendido.Status = "3"

            ' When the user left the observation blank, it is filled with the movement's note
            ' number, key and start date.
            If p_objDocumentoExtendido.Obs.Trim = "" Then
                p_objDocumentoExtendido.Obs = "ICMS RECOLHIDO ATRAVES DA NFC-e   " & MovimentoSelecionado.NumeroNota & "   CHAVE: " & MovimentoSelecionado.ChaveNota & "   EMITIDA EM: " & MovimentoSelecionado.DataInicio
            End If

            ' This link is what fnConsultaSeqrelacionado finds later to refuse a duplicate.
            p_objDocumentoExtendido.Seqrelacionado = MovimentoSelecionado.Documento
            p_objDocumentoExtendido.Dtatdoc = DateTime.Now.ToString("yyyyMMdd")
            p_objDocumentoExtendido.Dtemdoc = DateTime.Now.ToString("yyyyMMdd")
            p_objDocumentoExtendido.Dtesdoc = DateTime.Now.ToString("yyyyMMdd")
            p_objDocumentoExtendido.Hratdoc = DateTime.Now.ToString("HHmmss")
            p_objDocumentoExtendido.Numpdv = 0
            p_objDocumentoExtendido.NumCupom = 0
            p_objDocumentoExtendido.Tpmov = CInt(Config.IN_TipoMovimentoNFE)
            p_objDocumentoExtendido.Natoper = 5929
            ' Operation description is derived from the CFOP just assigned.
            p_objDocumentoExtendido.Nomenop = Globais.fnVerificaCFOP(p_objDocumentoExtendido.Natoper)
            p_objDocumentoExtendido.Numnf = ""
            p_objDocumentoExtendido.Serienf = ""

            ' Every item gets the same zeroed taxes, dates, status and operation as the header.
            For i As Integer = 0 To p_objDocumentoExtendido.Itens.Count - 1

                p_objDocumentoExtendido.Itens(i).Baseicms = 0
                p_objDocumentoExtendido.Itens(i).Valicms = 0
                p_objDocumentoExtendido.Itens(i).Percicms = 0
                p_objDocumentoExtendido.Itens(i).Percicmss = 0
                p_objDocumentoExtendido.Itens(i).Valipi = 0
                p_objDocumentoExtendido.Itens(i).Baseiss = 0
                p_objDocumentoExtendido.Itens(i).Basepis = 0
                p_objDocumentoExtendido.Itens(i).Basesubpis = 0
                p_objDocumentoExtendido.Itens(i).Basesubcofins = 0
                p_objDocumentoExtendido.Itens(i).Valdespacess = 0
                p_objDocumentoExtendido.Itens(i).Stformimp = 1
                p_objDocumentoExtendido.Itens(i).Baseicmss = 0
                p_objDocumentoExtendido.Itens(i).Baseipi = 0
                p_objDocumentoExtendido.Itens(i).Valcofins = 0
                p_objDocumentoExtendido.Itens(i).Baseipi = 0
                p_objDocumentoExtendido.Itens(i).Valdesczona = 0
                p_objDocumentoExtendido.Itens(i).Valdespacess = 0
                p_objDocumentoExtendido.Itens(i).Valoricmstotal = 0
                p_objDocumentoExtendido.Itens(i).Valdescconv = 0
                p_objDocumentoExtendido.Itens(i).Seqmat = 0
                p_objDocumentoExtendido.Itens(i).Seq = 0
                p_objDocumentoExtendido.Itens(i).Status = "3"
                p_objDocumentoExtendido.Itens(i).Numnf = ""
                p_objDocumentoExtendido.Itens(i).Serienf = ""
                p_objDocumentoExtendido.Itens(i).Aliquotacofins = 0
                p_objDocumentoExtendido.Itens(i).Basecofins = 0
                p_objDocumentoExtendido.Itens(i).Aliquotaicmsfrete = 0
                p_objDocumentoExtendido.Itens(i).Aliquotaii = 0
                p_objDocumentoExtendido.Itens(i).Aliquotaiss = 0
                p_objDocumentoExtendido.Itens(i).Aliquotapis = 0
                p_objDocumentoExtendido.Itens(i).Valpis = 0
                p_objDocumentoExtendido.Itens(i).Cstpis = "07"
                p_objDocumentoExtendido.Itens(i).Cstcofins = "07"
                p_objDocumentoExtendido.Itens(i).Dtatdoc = DateTime.Now.ToString("yyyyMMdd")
                p_objDocumentoExtendido.Itens(i).Dtemdoc = DateTime.Now.ToString("yyyyMMdd")
                p_objDocumentoExtendido.Itens(i).Hratdoc = DateTime.Now.ToString("HHmmss")
                p_objDocumentoExtendido.Itens(i).Natoper = 5929
                p_objDocumentoExtendido.Itens(i).Sittrib = "2"

                ' Company looked up once per item: Simples equal to "1" gives situation code 102,
                ' anything else 41.
                If objNegEmpresa.fnConsulta(intEmpresa).Simples.Trim <> "1" Then
                    p_objDocumentoExtendido.Itens(i).Codsittrib = "41"

                Else
                    p_objDocumentoExtendido.Itens(i).Codsittrib = "102"

                End If

                p_objDocumentoExtendido.Itens(i).Cstipi = "53"
                p_objDocumentoExtendido.Itens(i).Status = "3"
                p_objDocumentoExtendido.Itens(i).Tpmov = CInt(Config.IN_TipoMovimentoNFE)

            Next

            ' Inserts the header and keeps the returned number.
            dblNumDoc = objNegDocumento.fnInsereDoc(p_objDocumentoExtendido)

            p_objDocumentoExtendido.Seq = dblNumDoc

            ' Header rewritten with Seq set to the new number.
            objNegDocumento.sbAlterar(New basDocumento(p_objDocumentoExtendido))

            ' Each item gets the same number and is saved through the document's item business
            ' object.
            p_objDocumentoExtendido.Itens.ForEach(Sub(ITEM)
                                                      ITEM.Seq = dblNumDoc

                                                      objNegDocumento.NegItens.sbAlterar(ITEM)

                                                  End Sub)

            MostraMsg.sbMsgOk("Documento " & dblNumDoc & " gerado com sucesso.", "NF-e", ImagemMsg.Informacao)

        Catch ex As Exception
            Throw New Exception("Erro ao tentar inserir documento.", ex)
        End Try

    End Sub

#End Region

#Region "Propriedades"
    Public Property MovimentoSelecionado() As basMovimento
        Get
            Return objMovimentoSelecionado
        End Get
        Set(ByVal value As basMovimento)
            objMovimentoSelecionado = value
        End Set
    End Property

#End Region


End Class
