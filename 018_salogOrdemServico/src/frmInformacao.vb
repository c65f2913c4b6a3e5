Imports sa_glo_Componentes.MostraMsg
Imports Configuracao.Config

Friend Class frmInformacao
    Private objOrdemServico As basordemServico
    Dim strFocus As String
    Dim modo As String


    ''' <summary>
    ''' Without a focus argument strFocus stays Nothing, so sbCarregarTela matches no focus branch
    ''' and leaves the default focus.
    ''' </summary>
    Public Sub New(ByRef p_objOrdemServico As basordemServico, ByVal p_modo As String)
        Try
            modo = p_modo
            InitializeComponent()
            objOrdemServico = p_objOrdemServico

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByRef p_objOrdemServico As basordemServico, ByVal p_strFocus As String, ByVal p_modo As String)
        Try
            modo = p_modo
            ' Esta chamada é exigida pelo Windows Form Designer.
            InitializeComponent()

            objOrdemServico = p_objOrdemServico
            strFocus = p_strFocus
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Any failure while filling the screen is reported through sbMsgErro and the form still opens.
    ''' </summary>
    Private Sub frmInformacao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            sbCarregarTela()
        Catch err As Exception
            sbMsgErro(err, Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Closing through the button runs the same save as Escape, but any failure here is discarded
    ''' without a message.
    ''' </summary>
    Private Sub btnFechar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFechar.Click
        Try
            sbSair()
        Catch : End Try
    End Sub

    Private Sub frmInformacao_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Escape closes the form; Shift+Escape or Ctrl+Escape is ignored.
            If ((e.KeyCode = Keys.Escape) And (e.Modifiers = Keys.None)) Then
                sbSair()
            End If
        Catch err As Exception
            sbMsgErro(err, Usuario)
        End Try
    End Sub

    Private Sub sbCarregarTela()
        Try
            ' Closing saves the box text; this placeholder, shown for an empty Material, is not
            ' written back.
            If objOrdemServico.Material <> "" Then txtProblema.Text = objOrdemServico.Material Else txtProblema.Text = "(Sem Infomações Extras)"

            ' Only "CADASTRAR" allows editing; any other mode shows the text read-only, though
            ' sbSair still writes it back.
            If modo = "CADASTRAR" Then
                txtProblema.Enabled = True
            Else
                txtProblema.Enabled = False
            End If

            If strFocus = "problema" Then
                txtProblema.Focus()
            ElseIf strFocus = "material" Then

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Saving runs before Close, so a failed save keeps the form open and raises a wrapped
    ''' exception.
    ''' </summary>
    Private Sub sbSair()
        Try
            sbSalvar()
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela.", ex)
        End Try
    End Sub

    Private Sub sbSalvar()
        Try
            ' With Material "" and the placeholder still showing, Material stays ""; any other
            ' text, including an emptied box, replaces Material.
            If Not (ordemServico.Material = "" AndAlso txtProblema.Text = "(Sem Infomações Extras)") Then ordemServico.Material = txtProblema.Text
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Setting a new object after Load does not refresh the text box.
    ''' </summary>
    Public Property ordemServico() As basordemServico
        Get
            Return objOrdemServico
        End Get
        Set(ByVal value As basordemServico)
            objOrdemServico = value
        End Set
    End Property

End Class
