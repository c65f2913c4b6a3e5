Imports sa_glo_Componentes
Imports Configuracao
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Modal filter dialog. After it closes, the caller reads DataInicio, DataFinal, TurnoInicial and
''' TurnoFinal.
''' </summary>
Public Class frmFiltroRelatorioMovimentacao

    ''' <summary>
    ''' Objetivo: No load chama o sub carregar para inicializar as 
    ''' variaveis com o valor necessario 
    ''' </summary>
    Private Sub frmFiltroRelatorioMovimentacao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch objErro As Exception

            Throw New Exception("Erro ao sair.", objErro)

        End Try
    End Sub

    ''' <summary>
    ''' Objetivo: Trata o evento do keydown quando uma tecla for 
    ''' precionada. Se a tecla precionada for o esc 
    ''' o sub sbSair é chamado. Se a tecla precionada for o enter o 
    ''' sub sbOk é chamado. 
    ''' </summary>
    Private Sub frmFiltroRelatorioMovimentacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try

            ' KeyPreview is on, so Escape and Enter reach this handler even when a child control
            ' has focus. A press with any modifier key is ignored.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then

                sbSair(False)

            ElseIf e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then

                sbOk()

            End If
        Catch objErro As Exception

            Throw New Exception("Erro ao sair.", objErro)

        End Try
    End Sub


    ''' <summary>
    ''' Objetivo: No evento do btn ok chama o sub sbOk. 
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try

            sbOk()

        Catch objErro As Exception

            ' Errors from the buttons are shown to the user instead of being rethrown.
            MostraMsg.sbMsgErro(objErro, "NFCE")

        End Try
    End Sub

    ''' <summary>
    ''' Objetivo: No evento do btn cancelar chama o sub sbSair
    ''' </summary>
    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Try

            sbSair(False)

        Catch objErro As Exception

            MostraMsg.sbMsgErro(objErro, "NFCE")

        End Try
    End Sub
#Region "Subs"

    ''' <summary>
    ''' Objetivo: Inicializa as variaveis de filtro com valores vazios
    ''' </summary>
    Private Sub sbCarregarTela()

        Try
            ' Load resets the results, so a cancelled dialog leaves empty dates and zero shifts
            ' for the caller.
            strDatainico = ""
            strDataFinal = ""
            intTurnoInicial = 0
            intTurnoFinal = 0

        Catch objErro As Exception

            Throw New Exception("Erro ao carregar a tela de filtros.", objErro)

        End Try
    End Sub

    ''' <summary>
    ''' Objetivo: Valida os turnos, guarda as datas e os turnos informados e fecha a tela 
    ''' </summary>
    Private Sub sbOk()

        Try

            ' The order check runs only when both shifts are numeric once blanks are removed, so a
            ' blank field skips it and later becomes 0. The mask allows at most five digits, so
            ' CInt stays within 0 to 99999.
            If IsNumeric(txtTurnoInicial.Text.Replace(" ", "")) And IsNumeric(txtTurnoFinal.Text.Replace(" ", "")) Then
                If CInt(txtTurnoInicial.Text.Replace(" ", "")) > CInt(txtTurnoFinal.Text.Replace(" ", "")) Then
                    MostraMsg.sbMsgErro("Turno inicial maior que turno final", "NFCE", Config.Usuario)
                    ' Leaving here keeps the dialog open and the properties unchanged, so the user
                    ' can correct the shifts.
                    Exit Sub

                End If
            End If

            If IsNumeric(txtTurnoInicial.Text.Replace(" ", "")) Then

                intTurnoInicial = Integer.Parse(txtTurnoInicial.Text.Replace(" ", ""))

            Else

                ' A blank or non-numeric start shift is returned as 0.
                intTurnoInicial = 0

            End If

            If IsNumeric(txtTurnoFinal.Text.Replace(" ", "")) Then

                intTurnoFinal = Integer.Parse(txtTurnoFinal.Text.Replace(" ", ""))

            Else

                intTurnoFinal = 0

            End If

            strDatainico = fnConverterData(dtDataInicial.Value)

            strDataFinal = fnConverterData(dtDataFinal.Value)

            ' Dates and shifts are all stored before closing, so the caller should read the
            ' properties only when the dialog returns OK.
            sbSair(True)

        Catch objErro As Exception
            Throw New Exception("Erro ao confirmar.", objErro)
        End Try

    End Sub

    ''' <summary>
    ''' Objetivo: Fecha o formulario com o resultado OK ou Cancelar 
    ''' Parametros: p_blnOk(True confirma, False cancela)
    ''' </summary>
    Private Sub sbSair(ByVal p_blnOk As Boolean)

        Try

            If p_blnOk Then

                Me.DialogResult = Windows.Forms.DialogResult.OK

            Else

                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            End If

            Me.Close()

        Catch objErro As Exception

            Throw New Exception("Erro ao sair.", objErro)

        End Try
    End Sub

#End Region

#Region "Properities"

    Private strDatainico As String

    ''' <summary>
    ''' Objetivo: Retorno da data inicial 
    ''' </summary>
    Public Property DataInicio() As String
        Get
            Return strDatainico
        End Get
        Set(ByVal Value As String)

            strDatainico = Value

        End Set
    End Property

    Private strDataFinal As String

    ''' <summary>
    ''' Objetivo: Retorno da data final 
    ''' </summary>
    Public Property DataFinal() As String
        Get
            Return strDataFinal
        End Get
        Set(ByVal Value As String)

            strDataFinal = Value

        End Set
    End Property

    Private intTurnoInicial As Integer

    ''' <summary>
    ''' Objetivo: Retorno do turno inicial
    ''' </summary>
    Public Property TurnoInicial() As Integer
        Get
            Return intTurnoInicial
        End Get
        Set(ByVal Value As Integer)

            intTurnoInicial = Value

        End Set
    End Property

    Private intTurnoFinal As Integer

    ''' <summary>
    ''' Objetivo: Retorno do turno final
    ''' </summary>
    Public Property TurnoFinal() As Integer
        Get
            Return intTurnoFinal
        End Get
        Set(ByVal Value As Integer)

            intTurnoFinal = Value

        End Set
    End Property

#End Region

End Class
