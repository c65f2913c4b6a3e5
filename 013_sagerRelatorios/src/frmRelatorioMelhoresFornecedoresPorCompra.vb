' Windows Forms screen that builds a ranking of the best suppliers by purchases, either as a
' printed report or as a semicolon-separated CSV file. The constructor stores the company and user
' in the shared Config object, and the Load handler and the queries read them back later. The
' period radio buttons switch which date inputs are enabled. The print button, the file button and
' the Ctrl shortcuts all go through sbGerarImpressao, which checks the inputs, runs the query and
' fills the header and rows of the report object. The finished report object is then handed to the
' print or file routines of negRelatorioFornecedoresPorCompra.
Imports System.IO
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais

Public Class frmRelatorioMelhoresFornecedoresPorCompra
    ''' <summary>
    ''' Long-lived report service, created in the constructor and used by sbGerarImpressao to print
    ''' or write the CSV file.
    ''' </summary>
    Private negRelatorioFornecedoresPorCompra As negRelatorioFornecedoresPorCompra
    ''' <summary>
    ''' Report object being built. A fresh one is created on every generation, so header fields and
    ''' rows from an earlier run never carry over.
    ''' </summary>
    Private basRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra
    ''' <summary>
    ''' Raw query rows from fnConsulta01. They are replaced on each generation and used to compute
    ''' totals and per-supplier percentages.
    ''' </summary>
    Private listRelatorioPorCompra As List(Of basRelatorioPorCompra)
    ''' <summary>
    ''' Error text chosen by the form KeyDown handler before it runs a shortcut, so its Catch shows
    ''' the message that matches the action that failed.
    ''' </summary>
    Private strMensagemDeErro As String
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        ' Essa chamada é exigida pelo designer.
        InitializeComponent()
        ' Company and user go into the shared Config before anything else. The Load handler, the
        ' query and the movement-type capture screen all read them from there.
        Config.Empresa = p_intEmpresa
        Config.Usuario = p_strUsuario
        Me.negRelatorioFornecedoresPorCompra = New negRelatorioFornecedoresPorCompra
        listRelatorioPorCompra = New List(Of basRelatorioPorCompra)
    End Sub

    ''' <summary>
    ''' One handler serves both the supplier-count box and the movement-type box. It cancels any key
    ''' that fnSoNumeros maps to 0.
    ''' </summary>
    Private Sub txtNumeroDeFornecedores_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumeroDeFornecedores.KeyPress, txtTipoMovimento.KeyPress

        Try
            Dim intAscii As Short = Asc(e.KeyChar)

            intAscii = fnSoNumeros(intAscii)

            ' Setting Handled keeps the character out of the text box. For example, "a" (97) is
            ' not in the allowed set, so it maps to 0 and is dropped.
            If intAscii = 0 Then
                e.Handled = True
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao carregar tela!", "Fornecedores por Compra", ex, "")
        End Try
    End Sub
    Private Sub btnGerarArquivo_Click(sender As Object, e As EventArgs) Handles btnGerarArquivo.Click
        Try
            sbGerarImpressao("Gerar Arquivo")
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao Gerar Arquivo!", "Fornecedores por Compra", ex, "")
        End Try
    End Sub

    Private Sub frmRelatorioRankingFornecedoresPorCompra_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The form opens in period mode with the start and end pickers enabled, to match the
            ' default radio button.
            rdTipoConsultaPorPeriodo.Checked = True
            dtpDataInicial.Enabled = True
            dtpDataFinal.Enabled = True

            Me.Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Me.Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Me.Titulo1.Empresa = Config.Empresa


        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao carregar tela!", "Fornecedores por Compra", ex, "")
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Me.Close()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao sair!", "Fornecedores por Compra", ex, "")

        End Try
    End Sub

    Private Sub txtTipoMovimento_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTipoMovimento.KeyDown
        Try
            ' The Right arrow key opens the movement-type capture screen, which fills this box.
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoDeMovimento()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao abrir tela de coptura Tipo Movimento!", "Fornecedores por Compra", ex, "")
        End Try
    End Sub

    Private Sub frmRelatorioRankingFornecedoresPorCompra_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Or (e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.S) Then
                strMensagemDeErro = "Erro ao sair!"
                Me.Close()
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.I Then
                strMensagemDeErro = "Erro ao Imprimir!"
                sbGerarImpressao("Imprimir")
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.G Then
                strMensagemDeErro = "Erro ao tentar gerar o arquivo!"
                sbGerarImpressao("Gerar Arquivo")
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(strMensagemDeErro, "Fornecedores por Compra", ex, "")
        End Try

    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbGerarImpressao("Imprimir")
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro na impressão!", "Fornecedores por Compra", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handler runs on Click of all four period radio buttons and re-enables
    ''' the matching inputs.
    ''' </summary>
    Private Sub rdTipoConsultaPorPeriodo_LostFocus(sender As Object, e As EventArgs) Handles rdTipoConsultaPorDia.Click, rdTipoConsultaPorMes.Click, rdTipoConsultaPorPeriodo.Click, rdTipoConsultaPorAno.Click
        Try
            sbTrocaTipoDeConsulta()
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro na troca de opção das datas", "Relatório de Melhores Fornecedores por Compra", ex, 6)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the supplier count, the movement type and the chosen period, in that order. It then
    ''' queries and fills the report header and rows, and either prints (p_TipoDeArquivo =
    ''' "Imprimir") or asks for a CSV path. Errors close the wait message and are rethrown to the
    ''' calling handler, which shows them.
    ''' </summary>
    Private Sub sbGerarImpressao(p_TipoDeArquivo As String)
        Dim dtInicial As String
        Dim dtFinal As String
        Dim strValorTotalSetado As String
        Dim strRetornoTipoDeConsulta As String
        Dim negRelatorios As negRelatorioPorCompra
        Dim strValorTotal As String
        Dim strPorcentagemDeCompra As String
        Dim intQtdNotasTotais As Integer
        Dim strTipoDeMovimentoSelecionado As String
        Dim strQtdFornecedoresSelecionado As String
        Dim sfdTipoDeArquivo As New SaveFileDialog
        Dim strCaminhoeArquivo As String
        Dim dtData As Date
        Try
            basRelatorioFornecedoresPorCompra = New basRelatorioFornecedoresPorCompra
            ' A blank supplier count stops here with a message, before the wait message or any
            ' query.
            If txtNumeroDeFornecedores.Text <> "" Then
                MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                strQtdFornecedoresSelecionado = txtNumeroDeFornecedores.Text

                If txtTipoMovimento.Text <> "" Then
                    strTipoDeMovimentoSelecionado = txtTipoMovimento.Text
                    If rdTipoConsultaPorPeriodo.Checked = True Then

                        ' DateDiff(final, initial) is zero or negative when the initial date is on
                        ' or before the final date. For example, an initial date 5 days before the
                        ' final date gives -5 and the range is used. A reversed range empties both
                        ' dates, and the later dtInicial check then skips all output.
                        If DateDiff(DateInterval.Day, dtpDataFinal.Value, dtpDataInicial.Value) <= 0 Then
                            dtInicial = fnConverterData(dtpDataInicial.Value)
                            dtFinal = fnConverterData(dtpDataFinal.Value)
                            strRetornoTipoDeConsulta = "Período:"
                        Else
                            dtInicial = ""
                            dtFinal = ""
                            strRetornoTipoDeConsulta = "Período:"
                        End If

                    ElseIf rdTipoConsultaPorDia.Checked = True Then
                        ' A single-day query uses the same day as both bounds.
                        dtInicial = fnConverterData(dtpDataPorDia.Value)
                        dtFinal = fnConverterData(dtpDataPorDia.Value)
                        strRetornoTipoDeConsulta = "Por Dia:"
                    ElseIf rdTipoConsultaPorMes.Checked = True Then
                        ' Compares against the text the month/year field shows when nothing has
                        ' been typed.
                        If txtMesAno.Text <> "  /" Then

                            ' The start date is day 01 of the typed month/year. Adding one month
                            ' and then taking one day away gives that month's last day, so the
                            ' range covers 28 to 31 days as the month requires.
                            dtInicial = fnConverterData(CDate("01" & "/" & txtMesAno.Text))
                            dtData = "01" & "/" & txtMesAno.Text
                            dtData = dtData.AddMonths(1)

                            dtFinal = fnConverterData(dtData.AddDays(-1))

                            strRetornoTipoDeConsulta = "Por Mês:"

                        Else
                            MostraMsg.sbFinalizaMsgAguarde()

                            MostraMsg.sbMsgOk("Preencher o campo de data selecionado!", "Fornecedores por Compra", 6)
                        End If
                    ElseIf rdTipoConsultaPorAno.Checked = True Then
                        If txtAno.Text <> "" Then
                            ' The year bounds are built as text by appending 0101 and 1231 to the
                            ' typed year, with no date conversion.
                            dtInicial = txtAno.Text & "0101"
                            dtFinal = txtAno.Text & "1231"

                            strRetornoTipoDeConsulta = "Por Ano:"
                        Else
                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Preencher o campo de data selecionado!", "Fornecedores por Compra", 6)
                        End If
                    End If

                    negRelatorios = New negRelatorioPorCompra
                    listRelatorioPorCompra = negRelatorios.fnConsulta01(strQtdFornecedoresSelecionado, Config.Empresa, dtInicial, dtFinal, strTipoDeMovimentoSelecionado)

                    ' Output is produced only when a start date was set. A reversed period range
                    ' leaves it empty, so nothing is shown.
                    If dtInicial <> "" Then
                        If listRelatorioPorCompra.Count <> 0 Then
                            ' The header takes the number of rows returned, which is the supplier
                            ' count in the report, and the company name from the first row.
                            basRelatorioFornecedoresPorCompra.Cabecalho.SubsQtdFornecedores = listRelatorioPorCompra.Count
                            basRelatorioFornecedoresPorCompra.Cabecalho.Data = DateTime.Now.ToShortDateString
                            basRelatorioFornecedoresPorCompra.Cabecalho.NomeEmpresa = listRelatorioPorCompra.First.RazSocial
                            basRelatorioFornecedoresPorCompra.Cabecalho.Elroro = "ELRORO"
                            basRelatorioFornecedoresPorCompra.Cabecalho.Modulo = "FORNECEDOR"
                            basRelatorioFornecedoresPorCompra.Cabecalho.QtdComprasTotal = "%100"
                            ' The short time string gets ":00" appended so the header time also
                            ' shows seconds.
                            basRelatorioFornecedoresPorCompra.Cabecalho.Hora = DateTime.Now.ToShortTimeString & ":00"
                            basRelatorioFornecedoresPorCompra.Cabecalho.lblMesAno = strRetornoTipoDeConsulta
                            ' The period label chosen earlier decides how the header shows the
                            ' range: both converted dates for a period, one date for a day, or the
                            ' typed text for a month or a year.
                            If strRetornoTipoDeConsulta = "Período:" Then
                                basRelatorioFornecedoresPorCompra.Cabecalho.MesAno = fnConverterData(dtInicial) & " a " & fnConverterData(dtFinal)
                            ElseIf strRetornoTipoDeConsulta = "Por Dia:" Then
                                basRelatorioFornecedoresPorCompra.Cabecalho.MesAno = fnConverterData(dtInicial)
                            ElseIf strRetornoTipoDeConsulta = "Por Mês:" Then
                                basRelatorioFornecedoresPorCompra.Cabecalho.MesAno = txtMesAno.Text
                            ElseIf strRetornoTipoDeConsulta = "Por Ano:" Then
                                basRelatorioFornecedoresPorCompra.Cabecalho.MesAno = txtAno.Text
                            End If

                            ' The sum of all row values is kept as text. It feeds the formatted
                            ' header total, each row's percentage and the CSV total line.
                            strValorTotalSetado = listRelatorioPorCompra.Sum(Function(f) f.Valortotal)

                            basRelatorioFornecedoresPorCompra.Cabecalho.QtdValorTotal = fnFormataValorMonetario(strValorTotalSetado, 2, True, True)

                            intQtdNotasTotais = listRelatorioPorCompra.Sum(Function(f) f.Qtdnotas)

                            basRelatorioFornecedoresPorCompra.Cabecalho.QtdNotasTotais = intQtdNotasTotais

                            For Each item As basRelatorioPorCompra In listRelatorioPorCompra

                                ' A row's share is its value times 100 divided by the grand total.
                                ' For example, 250 out of 1000 gives 25, shown as "% 25". A row
                                ' whose value is zero is labeled "% 100" and no division is done
                                ' for it.
                                If item.Valortotal <> 0 Then
                                    strPorcentagemDeCompra = "% " & fnFormataValorMonetario((item.Valortotal * 100) / strValorTotalSetado, False, False)
                                Else
                                    strPorcentagemDeCompra = "% 100"
                                End If

                                ' The value column is prefixed with "R$ " and formatted with 2
                                ' decimals.
                                strValorTotal = "R$ " & fnFormataValorMonetario(item.Valortotal, 2, False, False)
                                basRelatorioFornecedoresPorCompra.Dados.Add(New basDadosRelatorioFornecedoresPorCompra() With {
                            .CodFornecedor = item.Codigo,
                            .NomeFornecedor = item.Fornecedor,
                            .QtdNotas = item.Qtdnotas,
                            .ValTotal = strValorTotal,
                            .PorcentagemCompras = strPorcentagemDeCompra})
                            Next

                            ' Print mode sends the report object to sbImprimir and closes the wait
                            ' message before showing success.
                            If p_TipoDeArquivo = "Imprimir" Then
                                negRelatorioFornecedoresPorCompra.sbImprimir(basRelatorioFornecedoresPorCompra, True)
                                MostraMsg.sbFinalizaMsgAguarde()

                                MostraMsg.sbMsgOk("Arquivo de impressão gerado com sucesso!", "Fornecedores por Compra", 5)
                            Else
                                ' File mode closes the wait message before the save dialog opens,
                                ' so the dialog is not hidden behind it.
                                MostraMsg.sbFinalizaMsgAguarde()
                                sfdTipoDeArquivo.Filter = "Exel(*.csv)|*.csv"
                                If sfdTipoDeArquivo.ShowDialog() = DialogResult.OK Then

                                ' OpenFile creates the chosen file and the stream is closed at
                                ' once. Only the path is passed on to sbGerarTXT, which writes the
                                ' CSV with ";" as separator plus the total note count and the
                                ' formatted grand total.
                                Dim myStream As Stream = sfdTipoDeArquivo.OpenFile()
                                strCaminhoeArquivo = sfdTipoDeArquivo.FileName()
                                myStream.Close()
                                negRelatorioFornecedoresPorCompra.sbGerarTXT(basRelatorioFornecedoresPorCompra, strCaminhoeArquivo, ";"c, intQtdNotasTotais, fnFormataValorMonetario(strValorTotalSetado, True, False))
                                MostraMsg.sbMsgOk("Arquivo Gerado com Sucesso", "Fornecedores por Compra", 5)
                                End If
                            End If

                        Else
                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Nenhum registro encontrado!", "Fornecedores por Compra", 6)
                        End If
                    End If
                Else
                    MostraMsg.sbFinalizaMsgAguarde()
                    MostraMsg.sbMsgOk("Preencher os Tipos de Movimentos!", "Fornecedores por Compra", 6)

                End If
            Else
                MostraMsg.sbFinalizaMsgAguarde()
                MostraMsg.sbMsgOk("Preencher o número de fornecedores no relatorio!", "Fornecedores por Compra", 6)
            End If
            ' The wait message is closed again on every path that reaches here, including the
            ' branches that showed a validation message.
            MostraMsg.sbFinalizaMsgAguarde()
        Catch ex As Exception
            ' The wait message is closed before rethrowing so it does not stay open while the
            ' caller shows the error.
            MostraMsg.sbFinalizaMsgAguarde()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the movement-type capture screen using the company and user from Config. The returned
    ''' code goes into txtTipoMovimento.
    ''' </summary>
    Public Sub sbCapturarTipoDeMovimento()
        Try
            Dim objTipoMovimento As New sa_cad_TipoMovimento.basTipoMovimento
            Dim negTipoMovimento As New sa_cad_TipoMovimento.negTipoMovimento(Config.Empresa, Config.Usuario)
            objTipoMovimento = sa_cad_TipoMovimento.negTipoMovimento.fnAbreTelaCaptura(Config.Empresa, Config.Usuario, True, False)

            ' Nothing comes back when no movement type was chosen, and the field then keeps its
            ' current value.
            If Not objTipoMovimento Is Nothing Then
                txtTipoMovimento.Text = objTipoMovimento.Codigo
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Enables only the input that belongs to the checked radio button (the start/end pickers, the
    ''' day picker, the month/year box or the year box) and disables the rest. sbGerarImpressao
    ''' reads only that input.
    ''' </summary>
    Private Sub sbTrocaTipoDeConsulta()
        Try
            If rdTipoConsultaPorPeriodo.Checked = True Then
                dtpDataInicial.Enabled = True
                dtpDataFinal.Enabled = True
                dtpDataPorDia.Enabled = False
                txtMesAno.Enabled = False
                txtAno.Enabled = False

            ElseIf rdTipoConsultaPorDia.Checked = True Then
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
                dtpDataPorDia.Enabled = True
                txtMesAno.Enabled = False
                txtAno.Enabled = False
            ElseIf rdTipoConsultaPorMes.Checked = True Then
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
                dtpDataPorDia.Enabled = False
                txtMesAno.Enabled = True
                txtAno.Enabled = False
            ElseIf rdTipoConsultaPorAno.Checked = True Then
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
                dtpDataPorDia.Enabled = False
                txtMesAno.Enabled = False
                txtAno.Enabled = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the key code if it is a digit or a comma, and 0 otherwise. The caller cancels any
    ''' key that returns 0.
    ''' </summary>
    Private Function fnSoNumeros(ByVal keyAscii As Short) As Short

        Try
            If InStr("1234567890,", Chr(keyAscii)) = 0 Then
                fnSoNumeros = 0
            Else
                fnSoNumeros = keyAscii
            End If

            ' Backspace (8), Enter (13) and space (32) are restored after the InStr test. For
            ' example, Backspace is not in the allowed string and first maps to 0, then this block
            ' sets it back to 8 so editing still works.
            Select Case keyAscii
                Case 8
                    fnSoNumeros = keyAscii
                Case 13
                    fnSoNumeros = keyAscii
                Case 32
                    fnSoNumeros = keyAscii
            End Select

        Catch ex As Exception

            Throw ex
        End Try
    End Function


End Class
