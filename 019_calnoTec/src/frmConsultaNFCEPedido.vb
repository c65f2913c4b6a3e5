' Lists NFC-e records linked to orders, filtered by comanda, client name, order number, NFC-e
' number and an optional date range. On load the form fills the header, turns the period filter on
' and starts a background thread that runs the search on the UI thread every five seconds. The
' refresh button runs the same search on demand. Each search builds a filter object from the
' inputs, asks the business object for matching records and projects them into display rows bound
' to the grid. Inner methods wrap errors with a message, and the event handlers show them to the
' user.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmConsultaNFCEPedido

#Region "Variáveis"
    Dim intEmpresa As Integer
    Dim strUsuario As String
    Dim objBinding As BindingSource
    ''' <summary>
    ''' Business object built in the constructor from the company and user, and queried by
    ''' sbPesquisar.
    ''' </summary>
    Dim objNegNFCE As negNFCE
    ''' <summary>
    ''' Background refresh thread started by sbCarregarTela; its loop has no exit condition, so it
    ''' runs until an exception leaves it.
    ''' </summary>
    Private trd As Threading.Thread
#End Region

#Region "Construtor"
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            InitializeComponent()

            objNegNFCE = New negNFCE(p_intEmpresa, p_strUsuario)
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Eventos Form Principal"
    Private Sub frmConsultaNFCEPedido_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkPeriodo_CheckedChanged(sender As Object, e As EventArgs) Handles chkPeriodo.CheckedChanged
        Try

            ' The date pickers are editable only while the period filter is on, matching
            ' sbPesquisar, which reads their values only in that case.
            If chkPeriodo.Checked = True Then
                dtpDataInicial.Enabled = True
                dtpDataFinal.Enabled = True
            Else
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAtualizar_Click(sender As Object, e As EventArgs) Handles btnAtualizar.Click
        Try

            sbPesquisar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' One handler filters keystrokes for the three boxes whose text sbPesquisar assigns to numeric
    ''' filter fields.
    ''' </summary>
    Private Sub txtNumericos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtComanda.KeyPress, txtNumeroPedido.KeyPress, txtNumeroNFCE.KeyPress
        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try

            sbSair()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Metodos"
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            ' Setting the check here raises chkPeriodo_CheckedChanged, which enables the pickers,
            ' so the first automatic search already uses the date range.
            chkPeriodo.Checked = True

            ' The thread starts only after the header and filters are set, so its first search
            ' sees them.
            trd = New Threading.Thread(AddressOf sbThreading)
            trd.Start()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbPesquisar()
        Try

            Dim selFiltrosPedido As New clsFiltrosPedido
            Dim objNFCEPedido As New List(Of basNFCEPedido)
            Dim blnOK As Boolean = True
            Dim strDataInicial As String = ""
            Dim strDataFinal As String = ""

            ' An empty box sends 0 for the numeric filters and an empty string for the name;
            ' otherwise the trimmed text is assigned.
            If txtComanda.Text.Trim <> "" Then
                selFiltrosPedido.Comanda = txtComanda.Text.Trim
            Else
                selFiltrosPedido.Comanda = 0
            End If

            If txtNomeCliente.Text.Trim <> "" Then
                selFiltrosPedido.NomeCliente = txtNomeCliente.Text.Trim
            Else
                selFiltrosPedido.NomeCliente = ""
            End If

            If txtNumeroPedido.Text.Trim <> "" Then
                selFiltrosPedido.NumeroPedido = txtNumeroPedido.Text.Trim
            Else
                selFiltrosPedido.NumeroPedido = 0
            End If

            If txtNumeroNFCE.Text.Trim <> "" Then
                selFiltrosPedido.NumeroNFCE = txtNumeroNFCE.Text.Trim
            Else
                selFiltrosPedido.NumeroNFCE = 0
            End If

            If chkPeriodo.Checked Then
                strDataInicial = Globais.fnConverterData(dtpDataInicial.Value)
                strDataFinal = Globais.fnConverterData(dtpDataFinal.Value)

                ' This is a string comparison of fnConverterData's output, so it follows date
                ' order only as far as that format sorts chronologically.
                If strDataInicial <= strDataFinal Then
                    selFiltrosPedido.DataInicial = strDataInicial
                    selFiltrosPedido.DataFinal = strDataFinal
                Else
                    ' A reversed range skips the query entirely and leaves the grid showing its
                    ' previous rows.
                    blnOK = False

                    selFiltrosPedido.DataInicial = ""
                    selFiltrosPedido.DataFinal = ""

                    MostraMsg.sbMsgOk("Data Inicial maior que a Data Final. ", "NFC-e", ImagemMsg.Erro)
                End If
            Else
                selFiltrosPedido.DataInicial = ""
                selFiltrosPedido.DataFinal = ""
            End If

            If blnOK Then
                objNFCEPedido = objNegNFCE.fnConsultaFiltros(intEmpresa, selFiltrosPedido)
                sbCarregarGrid(objNFCEPedido)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    Private Sub sbCarregarGrid(p_objNFCEPedidos As List(Of basNFCEPedido))
        Try

            ' An empty result clears the previous rows from the screen.
            If p_objNFCEPedidos.Count > 0 Then

                ' Unbinding must come before Rows.Clear, which a bound DataGridView rejects;
                ' clearing the columns lets them be regenerated from basvwNFCEPedido.
                grdNFCEPedido.DataSource = Nothing
                grdNFCEPedido.Rows.Clear()
                grdNFCEPedido.Columns.Clear()

                Dim objConsultaNFCeConta As New List(Of basvwNFCEPedido)

                ' Date, time and total are turned into display strings here, so the grid sorts and
                ' shows them as text.
                objConsultaNFCeConta = (From NFCEPedido In p_objNFCEPedidos
                                                Select New basvwNFCEPedido With {.Pedido = NFCEPedido.Id_pedido, _
                                                 .Bloco = NFCEPedido.Id_bloco, _
                                                 .Comanda = NFCEPedido.Comanda, _
                                                 .NFCE = NFCEPedido.Id, _
                                                 .NomeCliente = NFCEPedido.Nomecliente, _
                                                 .Data = Globais.fnFormatarData(NFCEPedido.Data), _
                                                 .Hora = Globais.fnFormatarHora(NFCEPedido.Hora), _
                                                 .Valor = Globais.fnFormataValor(NFCEPedido.Valortotal)}).ToList

                objBinding = New BindingSource
                objBinding.DataSource = objConsultaNFCeConta

                grdNFCEPedido.DataSource = objBinding

                ' Headers are set by column index, so they depend on the order in which columns
                ' are generated from basvwNFCEPedido's properties, not on the order of the With
                ' list; for example, column 1 is titled NFCE.
                grdNFCEPedido.Columns(0).HeaderText = "Pedido"
                grdNFCEPedido.Columns(1).HeaderText = "NFCE"
                grdNFCEPedido.Columns(2).HeaderText = "Comanda"
                grdNFCEPedido.Columns(3).HeaderText = "Bloco"
                grdNFCEPedido.Columns(4).HeaderText = "Nome Cliente"
                grdNFCEPedido.Columns(5).HeaderText = "Valor"
                grdNFCEPedido.Columns(6).HeaderText = "Data"
                grdNFCEPedido.Columns(7).HeaderText = "Hora"

            Else
                grdNFCEPedido.DataSource = Nothing
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao carregar grid.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the background thread. Invoke blocks until the search finishes on the UI thread, and
    ''' only then does the five-second sleep start, so refreshes are spaced from the end of each
    ''' search. Each pass rebuilds the grid.
    ''' </summary>
    Public Sub sbThreading()
        Try
            While True
                Me.Invoke(Sub()
                              sbPesquisar()
                          End Sub)
                System.Threading.Thread.Sleep(5000)
            End While
        Catch ex As Exception
            ' Once the form is closed or has no handle, Invoke cannot run, so the error is dropped
            ' and the thread ends.
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Exit Sub
            Me.Invoke(Sub() MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario))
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
