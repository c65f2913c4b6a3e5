' A window that lets the operator filter a customer's duplicatas by a due-date or payment-date
' range and by status, then start a consultation or a simulation. On load it fills the title bar
' and checks the due-date radio, and that radio's change event runs sbCheckedChanged so only the
' chosen date group is enabled. fnValidaDados turns the form state into the DUP_ fields: the
' customer code from objCliente, the active date range as yyyyMMdd strings, and an ordered list of
' status codes. Those fields hold a usable filter only after it returns True.
Imports sa_glo_Componentes

Public Class frmDuplicatas

    ''' <summary>
    ''' Customer given to the constructor; fnValidaDados asks it for the code on every call, so the
    ''' code is read at validation time rather than when the form is created.
    ''' </summary>
    Private objCliente As basCliente

    ''' <summary>
    ''' Filter state written by fnValidaDados and kept on the form between calls.
    ''' </summary>
    Dim DUP_Codigo As Integer
    Dim DUP_DtVencI As String
    Dim DUP_DtVencF As String
    Dim DUP_DtPagtI As String
    Dim DUP_DtPagtF As String
    Dim DUP_StatusA As Boolean
    Dim DUP_StatusP As Boolean
    Dim DUP_StatusL As Boolean
    Dim DUP_StatusC As Boolean
    Dim DUP_StatusD As Boolean
    Dim DUP_StatusE As Boolean
    ''' <summary>
    ''' Status codes stored from index 1 to DUP_VetStatusQtd, in the fixed order Aberta,
    ''' PagaParcial, Liquidada, Cancelada, Devolvida, EnviaBanco; index 0 is not filled.
    ''' </summary>
    Dim DUP_VetStatus() As Short
    Dim DUP_VetStatusQtd As Short
    Dim DUP_VetTpDupQtd As Short
    Dim DUP_NomeTabela As String
    Dim DUP_PagRec As String
    Dim DUP_NomeLista() As String
    Dim DUP_SeqOrderBy() As Short
    Dim DUP_Ordena() As Short
    Dim DUP_VetTpDup() As Short

    ''' <summary>
    ''' Keeps the customer reference for later validation; an error raised while building the
    ''' controls goes up to the caller unchanged.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByRef p_objCliente As basCliente)

        Try
            InitializeComponent()
            objCliente = p_objCliente
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' If loading fails, the error is shown to the operator and the form closes instead of staying
    ''' open half set up.
    ''' </summary>
    Private Sub frmDuplicatas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            sbSair()
        End Try
    End Sub

    ''' <summary>
    ''' Only a bare Esc closes the form; Esc pressed with Shift, Ctrl or Alt is ignored.
    ''' </summary>
    Private Sub frmDuplicatas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            'Ao pressionar a tecla Esc
            If (e.KeyCode = Keys.Escape) And (e.Modifiers = Keys.None) Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next tab stop, including nested controls, and wraps after the last
    ''' one, so the dates and boxes can be filled without the mouse.
    ''' </summary>
    Private Sub sbTAB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtpDataVencFinal.KeyDown, dtpDataVencInicial.KeyDown, _
                                                                                                              dtpDataPagtoFinal.KeyDown, dtpDataPagtoInicial.KeyDown, _
                                                                                                              chkDevolvida.KeyDown, chkEnviaBanco.KeyDown, _
                                                                                                              chkPagaParcial.KeyDown, chkCancelada.KeyDown, _
                                                                                                              chkLiquidada.KeyDown, chkAberta.KeyDown
        Try
            'Ao pressionar a tecla Enter
            If e.KeyCode = Keys.Enter Then
                Me.SelectNextControl(sender, True, True, True, True)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSimulação_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSimulação.Click
        Try
            sbSimulacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnConsulta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConsulta.Click
        Try
            sbConsulta()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Both radios call the same routine, which reads the state of both radios rather than the
    ''' sender, so the pair of events raised by one switch ends in the same layout.
    ''' </summary>
    Private Sub rbnDataVencimento_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDataVencimento.CheckedChanged
        Try
            sbCheckedChanged()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub rbnDataPagamento_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDataPagamento.CheckedChanged
        Try
            sbCheckedChanged()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#Region " Sub's e Function's "
    Public Sub sbCarregar()

        Try
            ' The version shown is the file version of the running assembly.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.IN_CodEmpresa

            ' Setting this raises CheckedChanged, and that is what enables the due-date controls
            ' when the form first appears.
            rbnDataVencimento.Checked = True

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try

    End Sub

    Public Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' When a range is reversed it returns False, shows a title message and focuses the start
    ''' picker; otherwise it returns True with the filter fields filled. Any other error is wrapped
    ''' with its own message.
    ''' </summary>
    Public Function fnValidaDados() As Boolean
        Try
            fnValidaDados = True

            DUP_Codigo = objCliente.Codcliente()

            ' Only the active range is filled, and the other is set to empty, so the range check
            ' below and later readers can tell which range applies.
            If rbnDataVencimento.Checked = True Then
                DUP_DtVencI = Format(dtpDataVencInicial.Value, "yyyyMMdd")
                DUP_DtVencF = Format(dtpDataVencFinal.Value, "yyyyMMdd")
                DUP_DtPagtI = ""
                DUP_DtPagtF = ""
            End If

            If rbnDataPagamento.Checked Then
                DUP_DtVencI = ""
                DUP_DtVencF = ""
                DUP_DtPagtI = Format(dtpDataPagtoInicial.Value, "yyyyMMdd")
                DUP_DtPagtF = Format(dtpDataPagtoFinal.Value, "yyyyMMdd")
            End If

            ' yyyyMMdd strings compare character by character in calendar order, so a string
            ' comparison is enough; for example, the 9th of a month gives a smaller string than
            ' the 10th of the same month. The empty test skips the inactive range.
            If DUP_DtVencF <> "" And DUP_DtVencF < DUP_DtVencI Then
                Titulo.sbAdicionaMensagem("Data de Vencimento Final < Inicial", False)
                Me.dtpDataVencInicial.Focus()

                Return False

            ElseIf DUP_DtPagtF <> "" And DUP_DtPagtF < DUP_DtPagtI Then
                Titulo.sbAdicionaMensagem("Data de Pagamento Final < Inicial", False)
                Me.dtpDataPagtoInicial.Focus()

                Return False

            End If

            ' Cleared first because the fields keep their values from the previous call.
            DUP_StatusA = False
            DUP_StatusP = False
            DUP_StatusL = False
            DUP_StatusC = False
            DUP_StatusD = False
            DUP_StatusE = False

            If chkAberta.Checked = True Then
                DUP_StatusA = True
            End If

            If chkPagaParcial.Checked = True Then
                DUP_StatusP = True
            End If

            If chkLiquidada.Checked = True Then
                DUP_StatusL = True
            End If

            If chkCancelada.Checked = True Then
                DUP_StatusC = True
            End If

            If chkDevolvida.Checked Then
                DUP_StatusD = True
            End If

            If chkEnviaBanco.Checked Then
                DUP_StatusE = True
            End If

            ' With no box checked there is no status filter: all six are selected, which gives
            ' DUP_VetStatusQtd = 6 and codes 0 to 5 at indices 1 to 6.
            If (DUP_StatusA = False) And (DUP_StatusP = False) And (DUP_StatusL = False) And (DUP_StatusC = False) And (DUP_StatusD = False) And (DUP_StatusE = False) Then
                DUP_StatusA = True
                DUP_StatusP = True
                DUP_StatusL = True
                DUP_StatusC = True
                DUP_StatusD = True
                DUP_StatusE = True
            End If

            ' ReDim(6) allocates indices 0 to 6 and drops the previous contents. The counter is
            ' increased before each store, so entries start at index 1; for example, with only
            ' Aberta and Liquidada checked, Qtd is 2, VetStatus(1) is 0 and VetStatus(2) is 2.
            ReDim DUP_VetStatus(6)
            DUP_VetStatusQtd = 0
            DUP_VetTpDupQtd = -1

            If DUP_StatusA = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                ' The string literal is converted to Short on assignment.
                DUP_VetStatus(DUP_VetStatusQtd) = "0"
            End If

            If DUP_StatusP = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                DUP_VetStatus(DUP_VetStatusQtd) = "1"
            End If

            If DUP_StatusL = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                DUP_VetStatus(DUP_VetStatusQtd) = "2"
            End If

            If DUP_StatusC = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                DUP_VetStatus(DUP_VetStatusQtd) = "3"
            End If

            If DUP_StatusD = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                DUP_VetStatus(DUP_VetStatusQtd) = "4"
            End If

            If DUP_StatusE = True Then
                DUP_VetStatusQtd = DUP_VetStatusQtd + 1
                DUP_VetStatus(DUP_VetStatusQtd) = "5"
            End If

            ' Fixed values, set again on every call that passes the date check.
            DUP_NomeTabela = "TBCLI"
            DUP_PagRec = "R"
        Catch ex As Exception
            Throw New Exception("Erro ao validar os dados.", ex)
        End Try


    End Function

    ''' <summary>
    ''' Enables one date group with its labels and pickers and disables the other; if neither radio
    ''' is checked, nothing changes.
    ''' </summary>
    Private Sub sbCheckedChanged()
        Try
            If rbnDataVencimento.Checked = True Then
                Me.grpDataVencimento.Enabled = True
                Me.Label24.Enabled = True
                Me.dtpDataVencInicial.Enabled = True
                Me.Label1.Enabled = True
                Me.dtpDataVencFinal.Enabled = True

                Me.grpDataPagamento.Enabled = False
                Me.Label3.Enabled = False
                Me.dtpDataPagtoInicial.Enabled = False
                Me.Label2.Enabled = False
                Me.dtpDataPagtoFinal.Enabled = False
            End If

            If rbnDataPagamento.Checked = True Then
                Me.grpDataPagamento.Enabled = True
                Me.Label3.Enabled = True
                Me.dtpDataPagtoInicial.Enabled = True
                Me.Label2.Enabled = True
                Me.dtpDataPagtoFinal.Enabled = True

                Me.grpDataVencimento.Enabled = False
                Me.Label24.Enabled = False
                Me.dtpDataVencInicial.Enabled = False
                Me.Label1.Enabled = False
                Me.dtpDataVencFinal.Enabled = False
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

End Class
