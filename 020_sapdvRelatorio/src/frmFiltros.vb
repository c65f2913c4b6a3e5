' Shows a modal filter dialog for sale movements: the caller invokes fnMovimentosFiltrados, which
' blocks on ShowDialog until the form closes and then returns the list held in objMovimentos. On
' load, the vendor and PDV combos are filled from the business objects, and both date pickers
' default to the current day. Clicking Pesquisar validates the inputs, builds a basFiltro from the
' controls, runs the query through negFaturamento and closes the form, so the results and the
' filter used become available to the caller. Helper errors are wrapped with context and rethrown
' up to the event handlers, which show them in a message box.
Imports sa_pdv_Recebimento
Imports sa_cad_Vendedor
Imports sa_log_Documento
Public Class frmFiltros
    ''' <summary>
    ''' Starts as an empty list in the constructor and is replaced only by a completed search, so
    ''' closing without searching hands back an empty list.
    ''' </summary>
    Private objMovimentos As List(Of basMovimento)
    ''' <summary>
    ''' Stays Nothing until sbMontaFiltro runs; fnFiltrosUsados returns it as it is.
    ''' </summary>
    Private objFiltro As basFiltro
    Private objNegFaturamento As negFaturamento

    Private objNegVendedor As sa_cad_Vendedor.negVendedor

    Public Sub New()

        Try
            InitializeComponent()
            objMovimentos = New List(Of basMovimento)

            ' The vendor lookup is bound to the configured company and user, and fnMontaVendedores
            ' later queries through it.
            objNegVendedor = New negVendedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            objNegFaturamento = New negFaturamento
        Catch ex As Exception
            ' Any failure while building the form or its business objects is rethrown with
            ' context, keeping the original exception as the inner cause.
            Throw New Exception("Erro no Construtor", ex)
        End Try

    End Sub

    '[ Button ]_______________________________________________________________________________________________________________________
    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            ' Validation and query errors arrive here already wrapped and are shown to the user;
            ' the form stays open because sbSair is never reached.
            sbPesquisaMovimentos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbPesquisaMovimentos()

        Try
            ' sbValidaFiltros never returns False: it either returns True or throws, so a bad
            ' filter always surfaces as an error message.
            If sbValidaFiltros() Then

                ' The filter must be built before the query, because the query reads objFiltro.
                sbMontaFiltro()

                objMovimentos = objNegFaturamento.fnPesquisaMovimentos(Configuracao.Config.Empresa, objFiltro)

                ' Closing ends the ShowDialog call in fnMovimentosFiltrados, which then hands the
                ' new list to the caller.
                sbSair()

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar movimentos", ex)
        End Try

    End Sub

    Private Function sbValidaFiltros() As Boolean

        Try

            If Me.dtpDataInicial.Value > Me.dtpDataFinal.Value Then
                Throw New Exception("Data inicial não pode ser maior que data final.")
            End If

            ' Spaces are stripped before each hour check, and a blank hour means no bound. One to
            ' three digits are rejected here; for example, "83" fails.
            If Me.txtHoraInicial.Text.Replace(" ", "").Length > 0 AndAlso Me.txtHoraInicial.Text.Replace(" ", "").Length < 4 Then
                Throw New Exception("Hora inicial inválida.")
            End If

            ' The value is read as HHMM: "0830" gives 830, which is under 2359, and 830 Mod 100 =
            ' 30 minutes, so it passes. "1275" fails on 75 minutes, and "2400" fails on the upper
            ' bound.
            If Me.txtHoraInicial.Text.Replace(" ", "") <> "" AndAlso (CDbl(Me.txtHoraInicial.Text.Replace(" ", "")) > 2359 OrElse CDbl(Me.txtHoraInicial.Text.Replace(" ", "")) Mod 100 > 59) Then
                Throw New Exception("Hora inicial inválida.")
            End If

            ' The two hours are compared as text. Four-digit values order like times, "0830"
            ' before "1700". The check is skipped when the end hour is blank.
            If Me.txtHoraFinal.Text.Replace(" ", "") <> "" AndAlso Me.txtHoraInicial.Text > Me.txtHoraFinal.Text Then
                Throw New Exception("Hora inicial não pode ser maior que hora final.")
            End If

            If Me.txtHoraFinal.Text.Replace(" ", "").Length > 0 AndAlso Me.txtHoraFinal.Text.Replace(" ", "").Length < 4 Then
                Throw New Exception("Hora Final inválida.")
            End If

            If Me.txtHoraFinal.Text.Replace(" ", "") <> "" AndAlso (CDbl(Me.txtHoraFinal.Text.Replace(" ", "")) > 2359 OrElse CDbl(Me.txtHoraFinal.Text.Replace(" ", "")) Mod 100 > 59) Then
                Throw New Exception("Hora final inválida.")
            End If


            ' Shifts are also compared as text after removing spaces, and only when an end shift
            ' is given.
            If Me.txtTurnoFinal.Text.Replace(" ", "") <> "" AndAlso Me.txtTurnoInicial.Text.Replace(" ", "") > Me.txtTurnoFinal.Text.Replace(" ", "") Then
                Throw New Exception("Turno inicial não pode ser maior que turno final.")
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Erro ao Validar filtros", ex)
        End Try

    End Function

    ''' <summary>
    ''' Public entry point. Showing the form modally blocks until sbSair closes it. The dialog
    ''' result is not checked, so closing with Esc or Sair returns whatever objMovimentos currently
    ''' holds.
    ''' </summary>
    Public Function fnMovimentosFiltrados() As List(Of basMovimento)
        Try
            Me.ShowDialog()
            Return objMovimentos
        Catch ex As Exception
            Throw New Exception("Erro em Movimentos Filtrados", ex)
        End Try
    End Function

    ''' <summary>
    ''' Meant to be read after fnMovimentosFiltrados; it returns Nothing when no search has run.
    ''' </summary>
    Public Function fnFiltrosUsados() As basFiltro

        Try
            Return objFiltro
        Catch ex As Exception
            Throw New Exception("Erro em Filtrados usados", ex)
        End Try

    End Function

    Private Sub sbMontaFiltro()
        Try
            ' A fresh filter is created on every search, so no values carry over from an earlier
            ' one.
            objFiltro = New basFiltro
            objFiltro.Pdv = fnPdvSelecionado()
            objFiltro.Vendedor = fnVendedorSelecionado()

            objFiltro.ApenasCancelados = chkCuponsCancelados.Checked
            objFiltro.ApenasApenasAtivos = chkCuponsAtivos.Checked

            ' Dates are passed as eight-digit year-month-day text, which also sorts in date order.
            objFiltro.DataInicial = Format(dtpDataInicial.Value, "yyyyMMdd")
            objFiltro.DataFinal = Format(dtpDataFinal.Value, "yyyyMMdd")

            ' Hours and shifts are only trimmed at the ends, whereas the document fields below
            ' have every space removed.
            objFiltro.HoraInicial = txtHoraInicial.Text.Trim
            objFiltro.HoraFinal = txtHoraFinal.Text.Trim

            objFiltro.TurnoInicial = txtTurnoInicial.Text.Trim
            objFiltro.TurnoFinal = txtTurnoFinal.Text.Trim
            objFiltro.Documento = txtDocumento.Text.Replace(" ", "")
            objFiltro.NumeroNota = txtNumeroNota.Text.Replace(" ", "")
            objFiltro.Serie = txtSerie.Text.Replace(" ", "")
            objFiltro.ChaveNota = txtChaveNota.Text.Replace(" ", "")
            objFiltro.NFCE = chkNFCE.Checked
            objFiltro.NFE = chkNFE.Checked
            objFiltro.Contigencia = chkContigencia.Checked
            ' Ticking no document type means no restriction, so both NFC-e and NF-e are searched.
            If Not objFiltro.NFCE And Not objFiltro.NFE Then
                objFiltro.NFCE = True
                objFiltro.NFE = True
            End If

        Catch ex As Exception
            Throw New Exception("Erro em Montar  filtros", ex)
        End Try
    End Sub


    Private Sub fnMontaTitulo()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            ' Message slot 1 shows the file version of the running assembly, and slot 2 shows the
            ' configured operator.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao montar Filtros", ex)
        End Try
    End Sub

    Private Function fnPdvSelecionado() As String
        Dim strPdv As String = ""
        Try
            If Me.cbxPDV.Text <> "SELECIONE..." Then
                ' Items are built as "code - description", so the text before the first space is
                ' the code. The placeholder yields an empty string, which means any PDV.
                strPdv = Me.cbxPDV.Text.Substring(0, Me.cbxPDV.Text.IndexOf(" "))
            End If

            Return strPdv

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar Pdv", ex)
        End Try

    End Function

    Private Function fnVendedorSelecionado() As String
        Dim varVendedor As String = ""
        Try
            If Me.cbxVendedor.Text <> "SELECIONE..." Then
                ' Parsed the same way as the PDV, but the code passes through CInt and back to
                ' text, so "007 - ..." gives "7".
                varVendedor = CStr(CInt(Me.cbxVendedor.Text.Substring(0, Me.cbxVendedor.Text.IndexOf(" "))))
            End If

            Return varVendedor

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar Vendedor", ex)
        End Try

    End Function

    Private Sub fnMontaVendedores()

        Dim lstvendedor As List(Of sa_cad_Vendedor.basVendedor)
        Try

            lstvendedor = objNegVendedor.fnConsulta01(Configuracao.Config.Empresa)
            ' The placeholder is added first and selected at index 0. fnVendedorSelecionado tests
            ' for this exact text.
            cbxVendedor.Items.Add("SELECIONE...")
            For Each item In lstvendedor
                cbxVendedor.Items.Add(item.Codvend & " - " & item.Nome)
            Next
            cbxVendedor.SelectedIndex = 0

        Catch ex As Exception
            Throw New Exception("Erro ao Montar Vendedores", ex)
        End Try

    End Sub

    Private Sub sbMontaPdvs()

        Dim lstPdvs As List(Of basPdv)

        Try

            lstPdvs = objNegFaturamento.fnPesquisaTodosPdvs(Configuracao.Config.Empresa)
            ' Uses the same placeholder convention as the vendor list, which fnPdvSelecionado
            ' tests for.
            cbxPDV.Items.Add("SELECIONE...")
            For Each item In lstPdvs
                cbxPDV.Items.Add(item.Codigo & " - " & item.Descricao)
            Next
            cbxPDV.SelectedIndex = 0

        Catch ex As Exception
            Throw New Exception("Erro ao Montar Pdvs", ex)
        End Try

    End Sub


    '[ Form ]_______________________________________________________________________________________________________________________
    Private Sub frmFiltros_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Esc closes the form just like Sair, leaving objMovimentos unchanged.
            If e.KeyValue = Keys.Escape Then
                Me.sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmFiltros_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            sbMontaTela()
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

    Private Sub sbMontaTela()
        Try
            ' The combos are filled before the dates are set, so a search with no other changes
            ' covers the current day with any vendor and PDV.
            fnMontaVendedores()
            sbMontaPdvs()
            fnMontaTitulo()
            sbMontaDataPadrao()

        Catch ex As Exception
            Throw New Exception("Erro ao Montar Tela", ex)
        End Try

    End Sub

    Private Sub sbMontaDataPadrao()
        Try

            dtpDataInicial.Value = Date.Now
            dtpDataFinal.Value = Date.Now

        Catch ex As Exception
            Throw New Exception("Erro ao Montar Data padrão", ex)
        End Try

    End Sub

    Private Sub chkCuponsCancelados_Click(sender As Object, e As EventArgs) Handles chkCuponsCancelados.Click
        Try

            ' The cancelled-only and active-only boxes exclude each other: clicking one clears the
            ' other.
            sbDesativaApenasAtivos()

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub


    Private Sub chkCuponsAtivos_Click(sender As Object, e As EventArgs) Handles chkCuponsAtivos.Click
        Try

            sbDesativaApenasCanceados()

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbDesativaApenasCanceados()

        Try

            If chkCuponsCancelados.Checked Then
                chkCuponsCancelados.Checked = False
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao desativar Apenas cancelados", ex)
        End Try

    End Sub

    Private Sub sbDesativaApenasAtivos()

        Try

            If chkCuponsAtivos.Checked Then
                chkCuponsAtivos.Checked = False
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao desativar Apenas ativos", ex)
        End Try

    End Sub

    '[ subs globais ]_______________________________________________________________________________________________________________________
    Private Sub sbSair()
        ' Closing the modal form returns control to fnMovimentosFiltrados.
        Me.Close()
    End Sub

End Class
