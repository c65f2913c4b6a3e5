' Lets an operator open or close a shift on the selected register held by a shared negPDV object.
' The constructor picks the mode from the operation code and labels the form. The button and
' keyboard shortcuts run sbAlteraTurno, which asks for confirmation, changes the register's shift
' number and status in memory, saves through negPDV and closes the form. Errors raised there are
' wrapped and passed up to the event handlers, which show them to the user.
Imports System.Data.SqlClient
Imports System
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports sa_pdv_PDV
Imports sa_pdv_PDV.negPDV
Public Class frmAlteraTurno
    Private objNegPdv As negPDV
    ''' <summary>
    ''' Operation code from the constructor: 0 opens a shift, and any other value closes one.
    ''' </summary>
    Dim operacao As Integer
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByRef p_objNegPdv As negPDV, ByVal p_Operacao As Integer)
        Try
            ' This call is required by the designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            objNegPdv = p_objNegPdv
            operacao = p_Operacao
            If p_Operacao = 0 Then
                Titulo1.Texto = "Iniciar Turno"
                btnAtualizar.Texto = "Iniciar"
            Else
                Titulo1.Texto = "Fechar Turno"
                btnAtualizar.Texto = "Finalizar"
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    Private Function fnNovodiaTurno() As Boolean
        Try
            ' Date.Parse throws when the last-activity text is not a readable date, and
            ' sbAlteraTurno wraps that exception.
            Return fnConverterData(Date.Now) > fnConverterData(Date.Parse(objNegPdv.PdvSelecionado.Ultimaatividade))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbAlteraTurno()
        Try
            ' AndAlso runs the date check only when opening, so closing never reads the
            ' last-activity date.
            Dim blnNovoDia As Boolean = operacao = 0 AndAlso fnNovodiaTurno()
            ' The prompt shows the number the shift will get. With Turno 3, opening asks about
            ' shift 4 on the same day or shift 1 on a new day, while closing asks about shift 3.
            If sbMsgSimNao("Deseja mesmo " & IIf(operacao = 0, "iniciar", "finalizar") & " o turno de número " & IIf(operacao = 0, IIf(blnNovoDia, 1, objNegPdv.PdvSelecionado.Turno + 1), objNegPdv.PdvSelecionado.Turno) & "?", "Turno", 0) = MsgBoxResult.Yes Then
                Dim turnoAnterior = objNegPdv.PdvSelecionado.Turno
                Dim statusAnterior = objNegPdv.PdvSelecionado.StatusTurno
                If operacao = 0 Then
                    If blnNovoDia Then
                        objNegPdv.PdvSelecionado.Turno = 1
                    Else
                        objNegPdv.PdvSelecionado.Turno = objNegPdv.PdvSelecionado.Turno + 1
                    End If
                    objNegPdv.PdvSelecionado.StatusTurno = "ABERTO"
                Else
                    ' Closing keeps the shift number, so a later opening on the same day counts on
                    ' from it.
                    objNegPdv.PdvSelecionado.StatusTurno = "FECHADO"
                End If

                ' Turno and StatusTurno are already changed on the shared register object, so a
                ' failing save restores their previous values in memory.
                Try
                    objNegPdv.sbAlterar(objNegPdv.PdvSelecionado, objNegPdv.PdvSelecionado.Operador, objNegPdv.PdvSelecionado.Numeropdv)
                Catch ex As Exception
                    objNegPdv.PdvSelecionado.Turno = turnoAnterior
                    objNegPdv.PdvSelecionado.StatusTurno = statusAnterior
                    Throw
                End Try
                sbMsgOk("Turno atualizado", "Turno")
                sbSair()
            Else
                sbMsgOk("Nenhuma alteração realizada", "Turno")
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar turno", ex)
        End Try
    End Sub

    Private Sub frmAlteraTurno_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' And binds tighter than Or, so this matches Esc with no modifiers, or Ctrl+S.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Or e.KeyCode = Keys.S And e.Modifiers = Keys.Control Then
                Call sbSair()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.I Then
                Call sbAlteraTurno()
                Call sbSair()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAtualizar_Click(sender As System.Object, e As System.EventArgs) Handles btnAtualizar.Click
        Try
            ' Unlike Ctrl+I, answering No here leaves the form open, and only a successful save
            ' closes it.
            Call sbAlteraTurno()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As System.Object, e As System.EventArgs) Handles btnSair.Click
        Try
            Call sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
End Class
