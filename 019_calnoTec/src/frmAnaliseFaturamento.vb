' Shows a Windows Forms screen that lists NFC-e notes for the configured company over a date range
' and sums them by status. On load and on search, sbFiltrar builds a filter, fetches the notes
' into the shared objNotas list and fills in missing CPF/CNPJ values. It then calls sbMontaGrid
' and sbMontaAnalise, and both of them read that list. Grid rows are added in the same order as
' objNotas, so a selected row index points straight back to its note. sbChamaCorrecaoCPF relies on
' this to change the selected note's customer, then reruns the same filter.
Imports Newtonsoft.Json
Imports sa_glo_Componentes.MostraMsg
Imports System.ServiceModel
Imports Configuracao
Imports sa_glo_FuncoesGlobais

Public Class frmAnaliseFaturamento

    ''' <summary>
    ''' Replaced on every filter, and the grid row index is used as the position in this list, so
    ''' the list and the grid must always be rebuilt together.
    ''' </summary>
    Private objNotas As List(Of basNFCE)
    Dim objNegNFCE As negNFCE
    Dim objNegCliente As sa_cad_Cliente.negCliente
    ''' <summary>
    ''' Records whether the last filter was the initial load (today only) or a search using the date
    ''' pickers, so a correction can rerun the same query.
    ''' </summary>
    Dim blnCarregamento As Boolean

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try

            ' Chamada necessária ao designer.
            InitializeComponent()

            objNotas = New List(Of basNFCE)
            objNegNFCE = New negNFCE(p_intEmpresa, p_strUsuario)
            objNegCliente = New sa_cad_Cliente.negCliente(p_intEmpresa, p_strUsuario)
            ' Adicione qualquer inicialização após a chamada InitializeComponent().
        Catch ex As Exception
            ' Any setup failure reaches the caller as one generic exception.
            Throw New Exception("Não foi possível carregar a tela.")
        End Try
    End Sub

    Private Sub frmAnaliseFaturamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbFiltrar(False)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmAnaliseFaturamento_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' KeyData carries the modifier keys, so each shortcut matches only with exactly those
            ' modifiers held.
            Select Case e.KeyData
                Case Keys.Escape
                    sbSair()
                Case Keys.Control Or Keys.P
                    sbFiltrar(False)
                Case Keys.Control Or Keys.Shift Or Keys.Y
                    sbChamaCorrecaoCPF()

            End Select
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try
            ' Passing True makes the first query cover only today and ignore the date pickers, and
            ' it also suppresses the empty-result message.
            sbFiltrar(True)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbFiltrar(p_blnCarregarTela As Boolean)
        Try
            blnCarregamento = p_blnCarregarTela
            objNotas = New List(Of basNFCE)
            Dim lstFiltro As New List(Of basNFCEResumo)

            Dim objFiltro As New clsFiltrosNFCE()

            objFiltro.Empresa = Config.Empresa
            ' Ok, contingency and error notes are all requested so the analysis can split valid
            ' notes from pending ones.
            objFiltro.StatusOk = True
            objFiltro.StatusContigencia = True
            objFiltro.StatusErro = True
            objFiltro.TipoNota = "NFCE"

            ' On load both dates are today. On search, each picker value is taken with .Date,
            ' which drops its time part, before conversion.
            If p_blnCarregarTela = True Then
                objFiltro.DataInicial = Globais.fnConverterData(Date.Now.Date)
                objFiltro.DataFinal = Globais.fnConverterData(Date.Now.Date)
            Else
                objFiltro.DataInicial = Globais.fnConverterData(dtpDtIni.Value.Date)
                objFiltro.DataFinal = Globais.fnConverterData(dtpDtFim.Value.Date)
            End If

            objNotas = objNegNFCE.fnBuscaPorFiltros(objFiltro)

            ' The "no results" message appears only on an explicit search, never on the initial
            ' load.
            If objNotas.Count = 0 AndAlso blnCarregamento = False Then
                sbMsgOk("Nenhum resultado encontrado.", "Análise de Faturamento", sa_glo_Componentes.ImagemMsg.Informacao)

            End If

            For Each item In objNotas
                ' A note with no CPF/CNPJ takes the first document returned for its customer code,
                ' unless it uses the walk-in customer, which is labelled "Avulso". This changes
                ' only the objects in memory and saves nothing. First throws if the lookup returns
                ' no rows.
                If item.CPFCNPJ = "" AndAlso item.Cliente <> Config.IN_ClienteAvulsoNFCE Then
                    Dim objClienteResumo As New List(Of sa_cad_Cliente.basClienteResumo)
                    objClienteResumo = objNegCliente.fnConsultaCodigo(Config.Empresa, item.Cliente)
                    item.CPFCNPJ = objClienteResumo.First.CPFCNPJ
                ElseIf item.CPFCNPJ = "" AndAlso item.Cliente = Config.IN_ClienteAvulsoNFCE Then
                    item.CPFCNPJ = "Avulso"
                End If
            Next

            ' Both views read the refreshed objNotas, so they run only after the CPF/CNPJ fill-in.
            sbMontaGrid()
            sbMontaAnalise()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaGrid()
        Try
            Dim strStatus As String

            ' Clearing before refilling keeps each row's index equal to its note's position in
            ' objNotas.
            grdNotasAnalise.Rows.Clear()


            For Each item In objNotas
                ' Any status other than Ok or Contingencia is shown as "Erro".
                If item.Status = enm_StatusNFCE.Ok Then
                    strStatus = "Ok"
                ElseIf item.Status = enm_StatusNFCE.Contingencia Then
                    strStatus = "Cont."
                Else
                    strStatus = "Erro"
                End If

                Dim intLinha As Integer = grdNotasAnalise.Rows.Add()
                grdNotasAnalise.Rows(intLinha).Cells("nota").Value = item.Numnfce
                grdNotasAnalise.Rows(intLinha).Cells("status").Value = strStatus
                grdNotasAnalise.Rows(intLinha).Cells("pdv").Value = item.Numeropdv
                grdNotasAnalise.Rows(intLinha).Cells("valor").Value = Globais.fnFormataValorMonetario(item.Valortotal, 2, True, False)
                grdNotasAnalise.Rows(intLinha).Cells("data").Value = Globais.fnFormatarData(item.Datainicio)
                grdNotasAnalise.Rows(intLinha).Cells("hora").Value = Globais.fnFormatarHora(item.Horainicio)
                grdNotasAnalise.Rows(intLinha).Cells("cpfcnpj").Value = item.CPFCNPJ
                grdNotasAnalise.Rows(intLinha).Cells("mensagem").Value = item.Mensagem
            Next

            grdNotasAnalise.AutoResizeColumns()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaAnalise()
        Try
            Dim intQtdNotasPendentes As Integer
            Dim dblValorTotalPendente As Double

            lblTotalNotas.Text = CStr(objNotas.Count)
            lblValorTotalFaturado.Text = Globais.fnFormataValorMonetario(objNotas.Sum(Function(f) f.Valortotal), 2, True, False)

            For Each item In objNotas
                ' A note is pending if it is in contingency or error, and every other note counts
                ' as valid. Example: 10 notes totalling 500, of which 3 are pending totalling 120,
                ' give 7 valid notes worth 380.
                If item.Status = enm_StatusNFCE.Contingencia Or item.Status = enm_StatusNFCE.Erro Then
                    intQtdNotasPendentes += 1
                    dblValorTotalPendente += item.Valortotal
                End If
            Next

            lblTotalPendentes.Text = CStr(intQtdNotasPendentes)
            lblValorTotalPendente.Text = Globais.fnFormataValorMonetario(dblValorTotalPendente, 2, True, False)

            lblNotasValidas.Text = CStr(objNotas.Count - intQtdNotasPendentes)
            lblValorTotalValido.Text = Globais.fnFormataValorMonetario((objNotas.Sum(Function(f) f.Valortotal)) - dblValorTotalPendente, 2, True, False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbChamaCorrecaoCPF()
        Try
            Dim objNota As basNFCE
            Dim objListCaixa As New List(Of sa_pdv_Recebimento.basCaixa)
            Dim objNegRecebimento As sa_pdv_Recebimento.negCAIXA
            Dim blnCaixaOk As Boolean


            ' The first selected row's index is read as a position in objNotas. With no row
            ' selected this throws, and the catch below shows it as an error message.
            objNota = objNotas(grdNotasAnalise.SelectedRows(0).Index)

            objNegRecebimento = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
            objListCaixa = objNegRecebimento.fnConsulta01(Config.Empresa, objNota.Id_caixa, objNota.Numeropdv)

            ' If the cash query returns more than one entry, all of them must have transaction
            ' type "5", and the loop stops at the first other type. If it returns exactly one
            ' entry, that entry must be "5". If it returns none, First throws.
            If objListCaixa.Count > 1 Then
                For Each objcaixa In objListCaixa
                    If objcaixa.Tipotransacao = "5" Then
                        blnCaixaOk = True
                    Else
                        blnCaixaOk = False
                        Exit For
                    End If
                Next

            ElseIf objListCaixa.First.Tipotransacao = "5" Then
                blnCaixaOk = True
            End If

            ' Only a note that is neither Ok nor Erro, meaning a contingency note, can be
            ' corrected, and its cash entries must have passed the check above.
            If objNota.Status <> enm_StatusNFCE.Ok AndAlso objNota.Status <> enm_StatusNFCE.Erro AndAlso blnCaixaOk = True Then
                Dim frmPedeCPF As New frmInformaClienteContingencia(Config.Empresa, Config.Usuario)
                frmPedeCPF.ShowDialog()

                If frmPedeCPF.CPFCNPJ <> "" AndAlso frmPedeCPF.StatusOk = True Then

                    ' When CodCliente is "0", the typed CPF/CNPJ is stored with the walk-in
                    ' customer. Otherwise the chosen customer code is stored and the document is
                    ' blanked, so that sbFiltrar looks it up from the customer records.
                    If frmPedeCPF.CodCliente = "0" Then
                        objNota.CPFCNPJ = frmPedeCPF.CPFCNPJ
                        objNota.Cliente = CInt(Config.IN_ClienteAvulsoNFCE)
                    Else
                        objNota.CPFCNPJ = ""
                        objNota.Cliente = CInt(frmPedeCPF.CodCliente)
                    End If

                    objNegNFCE.sbAlterar(objNota)

                    ' Reruns the same filter so the grid and the totals show the saved change.
                    sbFiltrar(blnCarregamento)

                ElseIf frmPedeCPF.CPFCNPJ = "" AndAlso frmPedeCPF.StatusOk = True Then
                    objNota.CPFCNPJ = ""
                    objNota.Cliente = CInt(Config.IN_ClienteAvulsoNFCE)

                    objNegNFCE.sbAlterar(objNota)

                    sbFiltrar(blnCarregamento)
                End If
                frmPedeCPF.Dispose()
            Else
                sbMsgOk("Não foi possível concluir a ação, nota já foi emitida ou está com erro.", "Análise de Faturamento", sa_glo_Componentes.ImagemMsg.Informacao)
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Disposing the form closes the screen.
            Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
