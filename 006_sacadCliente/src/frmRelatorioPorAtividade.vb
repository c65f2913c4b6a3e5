' Windows form whose constructor builds the activity, client and company business objects for the
' given company and user. After that, events drive everything: Load calls sbCarregarTela, the
' print button and Ctrl+P call sbImprimir, and the exit button and Escape close the form. Every
' event handler catches its own exceptions and shows them through MostraMsg.sbMsgErro with
' Config.Usuario, so no error escapes an event.
Imports sa_glo_Componentes
Imports Configuracao

Public Class frmRelatorioPorAtividade

    Private objBinding As BindingSource
    Private objFiltros As basFiltrosCliente
    Private objListaClientes As List(Of basCliente)
    Private objAtividades As List(Of sa_cad_CadastroGeral.basAtividade)
    Private objNegCliente As negCliente
    Private objNegAtividade As sa_cad_CadastroGeral.negAtividade
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa


    ''' <summary>
    ''' InitializeComponent runs before the business objects are built. A bare Throw rethrows any
    ''' construction failure with its stack trace intact, so the code creating the form gets the
    ''' error.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            objBinding = New BindingSource
            objNegAtividade = New sa_cad_CadastroGeral.negAtividade(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub sbCarregarTela()
    End Sub

    Private Sub sbPrepararComboBox()
    End Sub
    Private Sub sbImprimir()
    End Sub
    ''' <summary>
    ''' A failure while closing is wrapped with the message "Erro ao sair." and kept as the inner
    ''' exception; the calling handler then displays it.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

    Private Sub frmRelatorioPorAtividade_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Call sbCarregarTela()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmRelatorioPorAtividade_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Modifiers must match exactly, so Shift+Escape or Ctrl+Shift+P do nothing.
            If (e.Modifiers = Keys.None) AndAlso (e.KeyCode = Keys.Escape) Then
                Call sbSair()
            ElseIf (e.Modifiers = Keys.Control) AndAlso (e.KeyCode = Keys.P) Then
                Call sbImprimir()
            End If

        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            Call sbImprimir()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


End Class
