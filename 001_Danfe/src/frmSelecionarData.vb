Imports System.Reflection
Imports System.Diagnostics
Imports sa_glo_Componentes

Public Class frmSelecionarData

#Region " Declarações "

    ''' <summary>
    ''' Holds the confirmed date. It stays at DateTime's default value (MinValue) unless OK passes
    ''' validation, so a caller can tell a confirmed date from an Escape close.
    ''' </summary>
    Private dtDataEntradaSaida As DateTime = Nothing

#End Region

#Region " Construtores "

    ''' <summary>
    ''' The two pickers start with the caller's dates, but only the entry/exit picker is ever read
    ''' back.
    ''' </summary>
    Public Sub New(ByVal p_dtDataEmissao As DateTime, ByVal p_dtDataEntradaSaida As DateTime)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dtEmissao.Value = p_dtDataEmissao
        dtEntSaid.Value = p_dtDataEntradaSaida

    End Sub

#End Region

#Region " Rotinas "

    Private Sub sbCarregarTela()

        Try

            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo1.Empresa = Configuracao.Config.Empresa

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when entry/exit falls 0 to 30 days after emission. On either warning the
    ''' Function ends without a Return, so it yields False, and the form stays open with focus on
    ''' the entry/exit picker. For example, emission on 1 March with entry on 31 March gives 30 and
    ''' passes, while 1 April gives 31 and is rejected.
    ''' </summary>
    Private Function fnChecarData() As Boolean

        Try

            Dim intDataDiferente As Integer
            intDataDiferente = DateDiff(DateInterval.Day, dtEmissao.Value, dtEntSaid.Value)
            If intDataDiferente > 30 Then
                MostraMsg.sbMsgOk("O prazo de Entrada/Saída permitido pela SEFAZ, é de no máximo 30 dias após a Data de Emissão.", "Danfe", ImagemMsg.Alerta)
                dtEntSaid.Focus()
            ElseIf intDataDiferente < 0 Then
                MostraMsg.sbMsgOk("A Data de Entrada/Saída não pode ser anterior a Data de Emissão.", "Danfe", ImagemMsg.Alerta)
                dtEntSaid.Focus()
            Else
                Return True
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao checar diferença da data.", ex)
        End Try

    End Function

    Private Sub sbOk()

        Try

            If fnChecarData() Then

                ' The date is stored before closing, so EntradaSaida is already set when the form
                ' has closed.
                dtDataEntradaSaida = dtEntSaid.Value

                sbSair()

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao finalizar.", ex)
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

#Region " Eventos "

    ''' <summary>
    ''' The routines wrap their errors with a message, and each event handler shows them to the
    ''' operator instead of letting them propagate.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try

            sbOk()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSelecionarData_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape closes the form without storing a date, so EntradaSaida keeps its default
            ' value.
            If e.KeyCode = Keys.Escape Then
                sbSair()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSelecionarData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Propriedades "

    Public ReadOnly Property EntradaSaida As DateTime
        Get
            Return dtDataEntradaSaida
        End Get
    End Property

#End Region

End Class
