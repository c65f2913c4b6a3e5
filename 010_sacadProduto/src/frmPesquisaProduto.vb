' Shows the equivalences recorded for one item code, which is given when the form is built. On
' load the title bar gets the assembly file version and the operator. The equivalences are then
' fetched for the configured company and that code. The first entry fills the description and code
' boxes, and each entry adds one grid row. Escape or the exit button closes the form.
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmPesquisaProduto

    Private objListEquivalencia As New List(Of basEquivalencia)
    Private objNegEquivalencia As New negEquivalencia(Config.Empresa, Config.Usuario)
    ''' <summary>
    ''' Set only by the constructor and read once when the form loads.
    ''' </summary>
    Dim strCodItem As String
    Private objBinding As BindingSource

    Public Sub New(p_strCodItem As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strCodItem = p_strCodItem

    End Sub

    Private Sub frmConsultaTudo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Preenche a Versão do Assembly.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            'Preenche o título com parâmetros passados no Config.Xml.
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa

            ' Errors from the search reach the catch below and are shown as a message, and the
            ' form stays open.
            sbPesquisarProduto(strCodItem)

        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao carregar produto.", ex, "")
        End Try
    End Sub

    Private Sub frmPesquisaProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then Close()

        Catch ex As Exception
            MostraMsg.sbMsgErro("Erro ao tentar sair da tela.", ex, "")
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Close()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub sbPesquisarProduto(p_strCodItem As String)
        Try
            Dim objLista As New List(Of String)
            objBinding = New BindingSource
            objListEquivalencia = New List(Of basEquivalencia)

            objListEquivalencia = objNegEquivalencia.fnConsulta03(Config.Empresa, p_strCodItem)
            ' An empty result leaves the text boxes blank and adds no grid rows.
            If objListEquivalencia.Count > 0 Then
                txtProduto.Text = objListEquivalencia.First.Dscitem
                txtCodItem.Text = objListEquivalencia.First.Coditem
                For Each objEquivalencia As basEquivalencia In objListEquivalencia
                    ' Rows.Add assigns the values by position, so this order must match the grid's
                    ' column order.
                    dgvProduto.Rows.Add(objEquivalencia.Codequiv, objEquivalencia.Qtdund, objEquivalencia.Tipo, objEquivalencia.Nivel, Globais.fnFormataValorMonetario(objEquivalencia.Valor, True, True))
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
