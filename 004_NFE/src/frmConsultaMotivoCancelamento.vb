' Runs a modal-style picker for a cancellation reason. On load it asks negMotivoCancelamento for a
' summary list and binds it to a grid. Clicking a row marks that row and unmarks all the others,
' so at most one reason is marked. Capture copies the marked item into a basMotivoCancelamento and
' closes the form. Exit or Escape clears the selection and closes. After closing, the caller reads
' MotivoSelecionado, which is Nothing when the form was cancelled.
Imports Configuracao
Imports sa_glo_Componentes

Public Class frmConsultaMotivoCancelamento

#Region " Declarações "

    ''' <summary>
    ''' The list below is both the grid's data source and the record of which rows are marked, so
    ''' grid clicks and capture read and write the same objects.
    ''' </summary>
    Dim objNegMotivoCancelamento As negMotivoCancelamento
    Dim objMotivoSelecionado As basMotivoCancelamento
    Dim objMotivos As List(Of basMotivoCancelamentoResumo)
    Dim intMarcacaoAnterior As Int32

#End Region

#Region " Construtores "

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        Try
            InitializeComponent()

            objNegMotivoCancelamento = New negMotivoCancelamento(p_intEmpresa, p_strUsuario)
            objMotivoSelecionado = Nothing
            intMarcacaoAnterior = -1

        Catch ex As Exception
            ' Rethrowing with Throw ex resets the stack trace to this line.
            Throw ex
        End Try

    End Sub

#End Region

#Region " Eventos de tela "

    Private Sub btnSair_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnCaptura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCaptura.Click
        Try
            sbCapturar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmConsultaMotivoCancelamento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape closes only with no modifier keys held, so Shift+Escape does nothing.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmConsultaMotivoCancelamento_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdMotivos_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdMotivos.CellClick
        Try
            sbVerificaMarcacao(e.RowIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Rotinas "

    Private Sub sbCarregaTela()
        Try
            ' Config.Empresa is used when IN_ElroroGold is exactly "SIM"; otherwise
            ' IN_EmpresaOrigem is used. If that value is not numeric, CInt fails and the error
            ' surfaces as "Erro ao carregar tela."
            If Config.IN_ElroroGold = "SIM" Then
                objMotivos = objNegMotivoCancelamento.fnConsultaResumo(Config.Empresa)
            Else
                objMotivos = objNegMotivoCancelamento.fnConsultaResumo(CInt(Config.IN_EmpresaOrigem))
            End If
            sbCarregaGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbCarregaGrid()
        Try
            ' Column indices follow the property order of basMotivoCancelamentoResumo. Column 0
            ' keeps its default header, and column 3 is hidden.
            grdMotivos.DataSource = objMotivos
            grdMotivos.Columns(1).HeaderText = "Código"
            grdMotivos.Columns(2).HeaderText = "Motivo"
            grdMotivos.Columns(3).Visible = False
            grdMotivos.AutoResizeColumns()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbVerificaMarcacao(ByVal p_intIndex As Int32)
        Try
            ' A header click reports row -1; the grid is then only refreshed and the marks stay as
            ' they were.
            If p_intIndex <> -1 Then

                ' For example, clicking row 2 of 4 sets row 2 to True and rows 0, 1 and 3 to
                ' False.
                objMotivos(p_intIndex).Marcado = True
                For intIndex As Int32 = 0 To objMotivos.Count - 1
                    If intIndex <> p_intIndex Then
                        objMotivos(intIndex).Marcado = False
                    End If
                Next

            End If
            ' Refresh redraws the grid from the changed list items, because the items do not
            ' notify the grid of changes.
            grdMotivos.Refresh()
        Catch ex As Exception
            Throw New Exception("Erro ao marcar motivo.", ex)
        End Try
    End Sub

    Private Sub sbCapturar()
        Try
            objMotivoSelecionado = Nothing
            ' The loop keeps the last marked item. If no item is marked, the selection stays
            ' Nothing and the form still closes.
            For intIndex As Int32 = 0 To objMotivos.Count - 1
                If objMotivos(intIndex).Marcado Then
                    objMotivoSelecionado = New basMotivoCancelamento(objMotivos.Item(intIndex))
                End If
            Next
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao capturar motivo.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Clearing the selection before closing makes MotivoSelecionado return Nothing, so the
            ' caller can tell a cancelled pick.
            objMotivoSelecionado = Nothing
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao marcar motivo.", ex)
        End Try
    End Sub

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Read after the form closes. The setter lets a caller preset a value, but loading the grid
    ''' does not reflect that value.
    ''' </summary>
    Public Property MotivoSelecionado() As basMotivoCancelamento
        Get
            Return objMotivoSelecionado
        End Get
        Set(ByVal value As basMotivoCancelamento)
            objMotivoSelecionado = value
        End Set
    End Property

#End Region

End Class
