' Windows Forms screen that collects filters and outputs a ranked report of suppliers by sales,
' either sent to print or written to a semicolon-separated CSV file. The constructor stores the
' company and user in the shared Configuracao.Config. Load, the title bar and the movement-type
' capture screen read those values. Buttons and keyboard shortcuts all route to sbImprimir with
' "Imprimir" or "GerarArquivo". sbImprimir validates the inputs, works out a start and end date
' string for the selected date mode, and queries negMelhoresFornecedoresPorVenda. It then fills
' header and row data into basRelatorioFornecedoresPorVenda and hands that to negImprimir.
' Clicking a date-mode radio button calls sbTrocaTipoDeConsulta, which enables only the matching
' date input.
Imports System.IO
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports sa_cad_TipoMovimento

Public Class frmRelatorioMelhoresFornecedoresPorVenda

#Region "Declarações"

    ''' <summary>
    ''' Result of the last query; each run of sbImprimir replaces it.
    ''' </summary>
    Private listaRelatorioPorVenda As List(Of basMelhoresFornecedoresPorVenda)
    ''' <summary>
    ''' Set just before each keyboard action so the KeyDown catch block reports which action failed.
    ''' </summary>
    Private strMensagemDeErro As String
    ''' <summary>
    ''' Created once in the constructor and reused for both printing and CSV generation.
    ''' </summary>
    Private negImprimir As negRelatorioFornecedoresPorVenda
#End Region

    ''' <summary>
    ''' Company and user are written to the shared configuration before the form loads, because Load
    ''' and sbCapturarTipoDeMovimento read them from there.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        InitializeComponent()
        Configuracao.Config.Empresa = p_intEmpresa
        Configuracao.Config.Usuario = p_strUsuario
        listaRelatorioPorVenda = New List(Of basMelhoresFornecedoresPorVenda)
        negImprimir = New negRelatorioFornecedoresPorVenda()
    End Sub

#Region "Funções e Sub rotinas"

    ''' <summary>
    ''' One handler serves six numeric text boxes; when fnSoNumeros returns 0 the key is marked
    ''' handled, so the character never reaches the box.
    ''' </summary>
    Private Sub txtCodVendedorInicio_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodVendedorInicio.KeyPress, txtCodVendedorFim.KeyPress, txtCodRepresentanteInicio.KeyPress, txtCodRepresentanteFim.KeyPress, txtNumeroDeFornecedores.KeyPress, txtTipoDeMovimento.KeyPress
        Try
            Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
            KeyAscii = fnSoNumeros(KeyAscii)
            If KeyAscii = 0 Then
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao carregar tela!", "Fornecedores por Venda", ex, "")
        End Try
    End Sub

    Private Sub frmRelatorioMelhoresFornecedoresPorVenda_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' sbTrocaTipoDeConsulta is not called here, so only the two period pickers are
            ' explicitly enabled; the day, month and year inputs keep their designer state until a
            ' date-mode radio is clicked.
            rdTipoConsultaPorPeriodo.Checked = True
            dtpDataInicial.Enabled = True
            dtpDataFinal.Enabled = True
            ' The version shown is the file version of the running assembly.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo1.Empresa = Configuracao.Config.Empresa
            rdTipoConsultaVendedor.Checked = True
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao carregar tela!", "Fornecedores por Venda", ex, "")
        End Try
    End Sub

    Private Sub frmRelatorioMelhoresFornecedoresPorVenda_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Or (e.Modifiers = Keys.Control And e.KeyCode = Keys.S) Then
                strMensagemDeErro = "Erro ao tentar sair!"
                Me.Close()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.I Then
                strMensagemDeErro = "Erro ao Imprimir!"
                sbImprimir("Imprimir")
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.G Then
                strMensagemDeErro = "Erro ao Gerar o Arquivo!"
                sbImprimir("GerarArquivo")
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(strMensagemDeErro, "Fornecedores por Venda", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this is wired to the Click event of all four date-mode radios.
    ''' </summary>
    Private Sub rdTipoConsultaPorPeriodo_LostFocus(sender As Object, e As System.EventArgs) Handles rdTipoConsultaPorPeriodo.Click, rdTipoConsultaPorMes.Click, rdTipoConsultaPorDia.Click, rdTipoConsultaPorAno.Click
        Try
            sbTrocaTipoDeConsulta()
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro na troca de opção das datas", "Fornecedores por Venda", ex, EnumErro.errLEmpresas)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As System.EventArgs) Handles btnImprimir.Click
        Try
            sbImprimir("Imprimir")
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro na impressão!", "Fornecedores por Venda", ex, EnumErro.errLEmpresas)
        End Try
    End Sub

    ''' <summary>
    ''' Right arrow opens the movement-type capture screen; any error raised there is discarded
    ''' without a message.
    ''' </summary>
    Private Sub txtTipoDeMovimento_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTipoDeMovimento.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoDeMovimento()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGerarArquivo_Click(sender As Object, e As System.EventArgs) Handles btnGerarArquivo.Click
        Try
            sbImprimir("GerarArquivo")
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao Gerar Arquivo!", "Fornecedores por Venda", ex, EnumErro.errLEmpresas)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As System.EventArgs) Handles btnSair.Click
        Try
            Me.Close()
        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao sair!", "Fornecedores por Venda", ex, EnumErro.errLEmpresas)
        End Try
    End Sub

    ''' <summary>
    ''' Validation order is: supplier count first, then movement type, then the date inputs; each
    ''' failure shows an alert and skips the query.
    ''' </summary>
    Private Sub sbImprimir(ByVal p_strTipoDeImpressao As String)
        Try
            Dim classeRelatorioPorVenda As New basRelatorioFornecedoresPorVenda
            Dim negRelatorioPorVenda As negMelhoresFornecedoresPorVenda
            If txtNumeroDeFornecedores.Text <> "" Then
                If txtTipoDeMovimento.Text <> "" Then
                    Dim strDtInicial As String
                    Dim strDtFinal As String
                    Dim lblDatas As String
                    If rdTipoConsultaPorPeriodo.Checked = True Then
                        ' DateDiff(final, initial) is zero or negative when the initial date is on
                        ' or before the final one; for example, initial day 10 and final day 15
                        ' give -5 and are accepted. A reversed range leaves both strings empty, so
                        ' the check at 154 skips the query without any message.
                        If DateDiff(DateInterval.Day, dtpDataFinal.Value, dtpDataInicial.Value) <= 0 Then
                            strDtInicial = fnConverterData(dtpDataInicial.Value)
                            strDtFinal = fnConverterData(dtpDataFinal.Value)
                            lblDatas = "Período:"
                        Else
                            strDtInicial = ""
                            strDtFinal = ""
                            lblDatas = "Período:"
                        End If
                    ElseIf rdTipoConsultaPorDia.Checked = True Then
                        ' Single-day mode uses the same date for both ends of the range.
                        strDtInicial = fnConverterData(dtpDataPorDia.Value)
                        strDtFinal = fnConverterData(dtpDataPorDia.Value)
                        lblDatas = "Por Dia:"
                    ElseIf rdTipoConsultaPorMes.Checked = True Then
                        ' Two spaces and a slash is treated as the empty month/year field. The
                        ' range runs from day 01 of that month to the day before day 01 of the
                        ' next month. For month 04 that is day 01 to day 30.
                        If txtMesAno.Text <> "  /" Then
                            strDtInicial = fnConverterData(CDate("01/" & txtMesAno.Text))
                            Dim strDtAux As Date = CDate("01/" & txtMesAno.Text)
                            strDtAux = strDtAux.AddMonths(+1)
                            strDtFinal = fnConverterData(strDtAux.AddDays(-1))
                            lblDatas = "Por Mês:"
                        Else
                            ' strDtInicial stays Nothing here; in VB, Nothing compares equal to
                            ' "", so the check at 154 skips the query.
                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Preencher o campo de data selecionado!", "Fornecedores por Venda", ImagemMsg.Alerta)
                        End If
                    ElseIf rdTipoConsultaPorAno.Checked = True Then
                        If txtAno.Text <> "" Then
                            ' Year mode builds the range strings directly as the typed year
                            ' followed by 0101 and 1231.
                            strDtInicial = txtAno.Text & "0101"
                            strDtFinal = txtAno.Text & "1231"
                            lblDatas = "Por Ano:"
                        Else
                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Preencher o campo de data selecionado!", "Fornecedores por Venda", ImagemMsg.Alerta)
                        End If
                    End If
                    ' Both the empty and the Nothing start date fall through here, so no query
                    ' runs after an invalid date input.
                    If strDtInicial <> "" Then
                        negRelatorioPorVenda = New negMelhoresFornecedoresPorVenda()
                        MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
                        ' The requested supplier count is converted with CInt; the other filters
                        ' are passed as raw text, including empty vendor and representative
                        ' bounds.
                        listaRelatorioPorVenda = negRelatorioPorVenda.fnConsulta01(CInt(txtNumeroDeFornecedores.Text), txtTipoDeMovimento.Text, strDtInicial, strDtFinal, txtCodVendedorInicio.Text, txtCodVendedorFim.Text, txtCodRepresentanteInicio.Text, txtCodRepresentanteFim.Text)

                        ' An empty result only shows a "no records" alert; nothing is printed or
                        ' saved.
                        If listaRelatorioPorVenda.Count <> 0 Then
                            classeRelatorioPorVenda.Cabecalho.Elroro = "ELRORO"
                            classeRelatorioPorVenda.Cabecalho.Modulo = "GERENCIAL"
                            classeRelatorioPorVenda.Cabecalho.QtdPorcenValor = "% 100"
                            ' Records the number of rows actually returned.
                            classeRelatorioPorVenda.Cabecalho.SubsQtdFornecedores = CStr(listaRelatorioPorVenda.Count)
                            classeRelatorioPorVenda.Cabecalho.Data = Date.Now.ToShortDateString
                            ' ":00" is appended because the short time string carries no seconds.
                            classeRelatorioPorVenda.Cabecalho.Hora = Date.Now.ToShortTimeString & ":00"
                            ' The company name comes from the first returned row.
                            classeRelatorioPorVenda.Cabecalho.NomeEmpresa = listaRelatorioPorVenda.First.Razsocial
                            classeRelatorioPorVenda.Cabecalho.lblMesAno = lblDatas
                            ' The range strings are passed back through fnConverterData for the
                            ' period and day headers; month and year headers reuse the typed text.
                            If lblDatas = "Período:" Then
                                classeRelatorioPorVenda.Cabecalho.MesAno = fnConverterData(strDtInicial) & " a " & fnConverterData(strDtFinal)
                            ElseIf lblDatas = "Por Dia:" Then
                                classeRelatorioPorVenda.Cabecalho.MesAno = CStr(fnConverterData(strDtInicial))
                            ElseIf lblDatas = "Por Mês:" Then
                                classeRelatorioPorVenda.Cabecalho.MesAno = txtMesAno.Text
                            ElseIf lblDatas = "Por Ano:" Then
                                classeRelatorioPorVenda.Cabecalho.MesAno = txtAno.Text
                            End If
                            ' The grand total is kept as a string. It is formatted for the header,
                            ' parsed back with CDbl for each percentage, and formatted again for
                            ' the CSV.
                            Dim StrValorTotalGeralFornecedores As String = CStr(listaRelatorioPorVenda.Sum(Function(f As basMelhoresFornecedoresPorVenda) f.Valor))
                            classeRelatorioPorVenda.Cabecalho.QtdValorTotal = fnFormataValorMonetario(StrValorTotalGeralFornecedores, 2, True, True)
                            For Each fornecedores As basMelhoresFornecedoresPorVenda In listaRelatorioPorVenda
                                Dim StrPorcentagemDeFornecedor As String
                                Dim StrValorTotaldeFornecedor As String
                                ' A row's share is value × 100 / total; for example, 250 of a 1000
                                ' total gives 25. A zero-valued row is labelled "% 100" without
                                ' dividing, which also avoids 0/0 when the total is zero.
                                If fornecedores.Valor <> 0 Then
                                    StrPorcentagemDeFornecedor = "% " & fnFormataValorMonetario(fornecedores.Valor * 100 / CDbl(StrValorTotalGeralFornecedores), False, False)
                                Else
                                    StrPorcentagemDeFornecedor = "% 100"
                                End If
                                StrValorTotaldeFornecedor = "R$ " & fnFormataValorMonetario(fornecedores.Valor, 2, False, False)
                                ' The percentage string goes into ValTotal and the "R$" amount
                                ' into QtdNotas.
                                Dim dataGeralFornecedores As New basDadosRelatorioFornecedoresPorVenda With {.CodFornecedor = CStr(fornecedores.Codigo), .NomeFornecedor = fornecedores.Fornecedor, .ValTotal = StrPorcentagemDeFornecedor, .QtdNotas = StrValorTotaldeFornecedor}
                                classeRelatorioPorVenda.Dados.Add(dataGeralFornecedores)
                            Next
                            ' Any type other than "Imprimir" takes the file path.
                            If p_strTipoDeImpressao = "Imprimir" Then
                                MostraMsg.sbFinalizaMsgAguarde()
                                negImprimir.sbImprimir(classeRelatorioPorVenda, True)
                                MostraMsg.sbMsgOk("Arquivo de impressão gerado com sucesso!", "Fornecedores por Venda", ImagemMsg.Informacao)
                            Else
                                ' Cancelling the dialog produces nothing. On OK, OpenFile creates
                                ' the file and the stream is closed at once; only the chosen path
                                ' is passed to sbGerarTXT, with ';' as the separator.
                                Dim saveFileDialog As New SaveFileDialog
                                Dim arquivo As String
                                MostraMsg.sbFinalizaMsgAguarde()
                                saveFileDialog.Filter = "Exel(*.csv)|*.csv"
                                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                                    Dim stream As Stream = saveFileDialog.OpenFile
                                    arquivo = saveFileDialog.FileName
                                    stream.Close()
                                    negImprimir.sbGerarTXT(classeRelatorioPorVenda, arquivo, ";"c, fnFormataValorMonetario(StrValorTotalGeralFornecedores, True, False))
                                    MostraMsg.sbMsgOk("Arquivo Gerado com Sucesso", "Fornecedores por Venda", ImagemMsg.Informacao)
                                End If
                            End If
                        Else
                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Nenhum registro encontrado!", "Fornecedores por Venda", ImagemMsg.Alerta)
                        End If
                    End If
                Else
                    MostraMsg.sbFinalizaMsgAguarde()
                    MostraMsg.sbMsgOk("Preencher os Tipos de Movimentos!", "Relatório de Melhores Fornecedores por Venda", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbFinalizaMsgAguarde()
                MostraMsg.sbMsgOk("Preencher o número de fornecedores no relatorio!", "Relatório de Melhores Fornecedores por Venda", ImagemMsg.Alerta)
            End If
            ' Reached on every path that does not throw, so the wait message closes even after a
            ' validation alert.
            MostraMsg.sbFinalizaMsgAguarde()
        Catch ex As Exception
            ' The wait message is closed before rethrowing, so the caller's handler can show its
            ' error box.
            MostraMsg.sbFinalizaMsgAguarde()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Exactly one date input is left enabled per mode; if no radio is checked, nothing changes.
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
    ''' The capture screen is opened through the shared fnAbreTelaCaptura call. A Nothing result,
    ''' such as a closed screen with no choice, leaves the current code untouched.
    ''' </summary>
    Private Sub sbCapturarTipoDeMovimento()
        Try
            Dim classeTipoMovimento As New basTipoMovimento
            Dim negcadtipoMovimento As New negTipoMovimento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            classeTipoMovimento = negTipoMovimento.fnAbreTelaCaptura(Configuracao.Config.Empresa, Configuracao.Config.Usuario, False, True)
            If Not classeTipoMovimento Is Nothing Then
                txtTipoDeMovimento.Text = CStr(classeTipoMovimento.Codigo)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "NOVAS FUNÇÕES DE FILTROS (26/02/2020)"

    ''' <summary>
    ''' Returns 0 to reject a key and the key code to accept it. Digits and comma pass the InStr
    ''' check, then backspace (8), enter (13) and space (32) are allowed again. For example, 'a'
    ''' (97) yields 0 and backspace yields 8.
    ''' </summary>
    Private Function fnSoNumeros(keyAscii As Short) As Short
        Try
            If InStr("1234567890,", Chr(keyAscii)) = 0 Then
                fnSoNumeros = 0
            Else
                fnSoNumeros = keyAscii
            End If
            Select Case keyAscii
                Case 8 'BACKSPACE
                    fnSoNumeros = keyAscii
                Case 13 'ENTER
                    fnSoNumeros = keyAscii
                Case 32 'ESPAÇO
                    fnSoNumeros = keyAscii
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#End Region

End Class
