''' <summary>
''' The carriers screen opened from a client's register: lists the company's carriers (table TBTRA) in a
''' read-only grid, under a title naming the client.
''' </summary>
Public Class frmTelaCadTransp
    Inherits System.Windows.Forms.Form

    Private WithEvents grdTransportadoras As New DataGridView
    Private intEmpresa As Integer

    ''' <summary>
    ''' Only stores the company and builds the form; the query waits for the Load event, so the grid
    ''' is filled when the form is first shown.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_intCodCliente As Integer)
        Try
            intEmpresa = p_intEmpresa
            Me.Text = "Transportadoras - Cliente " & p_intCodCliente
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Size = New Size(600, 400)
            grdTransportadoras.Dock = DockStyle.Fill
            ' Together with AllowUserToAddRows False, this keeps the grid a pure view: no cell
            ' edits and no blank new row at the bottom.
            grdTransportadoras.ReadOnly = True
            grdTransportadoras.AllowUserToAddRows = False
            Me.Controls.Add(grdTransportadoras)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmTelaCadTransp_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", intEmpresa)
            grdTransportadoras.DataSource = New BancoDados.Dados().fnExecutaComando("Select CODTRANSP, CGCCPF, INSCMUN From TBTRA Where EMPRESA = @EMPRESA Order By CODTRANSP", dicParametros).Tables(0)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A company without carriers raises RegistroNaoEncontrado, which is swallowed so the
            ' grid stays empty; any other code is rethrown as "code - message".
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
