' Dialog that asks for a quantity, starting at "1" in txtQTD. It passes each keystroke through
' Globais.fnSoValor. Pressing OK or Enter calls sbSair, which stores the parsed number and
' disposes the form, so the caller reads the result from Qtd afterwards.
Option Strict On
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmQtdAgrupamento

    ''' <summary>
    ''' Written only by sbSair or the Qtd setter, and still readable through Qtd once the form has
    ''' been disposed.
    ''' </summary>
    Private intQtd As Integer

    Private Sub frmQtdAgrupamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try

            sbSair()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtQTD_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtQTD.KeyPress
        Try

            ' The character returned by fnSoValor replaces the typed key; CChar keeps its first
            ' character.
            e.KeyChar = CChar(Globais.fnSoValor(CObj(sender), e.KeyChar, False, False))

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtQTD_KeyDown(sender As Object, e As KeyEventArgs) Handles txtQTD.KeyDown
        Try

            If e.KeyCode = Keys.Enter Then
                sbSair()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmQtdAgrupamento_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try

            If e.KeyCode = Keys.Enter Then
                sbSair()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try

            Titulo1.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo1.Empresa = Configuracao.Config.Empresa

            txtQTD.Text = "1"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try

            ' Empty text gives 0. Non-numeric text makes CType throw before Dispose, so the
            ' handler shows the error and the dialog stays open.
            If txtQTD.Text <> "" Then
                intQtd = CType(txtQTD.Text, Integer)
            Else
                intQtd = 0
            End If
            Me.Dispose()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Property Qtd() As Integer
        Get
            ' Holds the value sbSair parsed from txtQTD when the dialog closed.
            Return intQtd
        End Get
        Set(ByVal value As Integer)
            intQtd = value
        End Set
    End Property

End Class
