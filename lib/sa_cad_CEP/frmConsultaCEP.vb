''' <summary>
''' The postal-code lookup (menu MNU_CON_CEP): the CEP typed is looked up through
''' sa_glo_PaisesCidades.CEP.fnConsultaCEP and its address shown.
''' </summary>
Public Class frmConsultaCEP
    Inherits Form

    Private ReadOnly intEmpresa As Integer
    Private ReadOnly strUsuario As String

    Private ReadOnly txtCEP As New TextBox With {.Name = "txtCEP", .MaxLength = 9}
    Private WithEvents btnConsultar As New Button With {.Name = "btnConsultar", .Text = "Consultar"}
    Private ReadOnly txtLogradouro As New TextBox With {.Name = "txtLogradouro", .Width = 300, .ReadOnly = True}
    Private ReadOnly txtBairro As New TextBox With {.Name = "txtBairro", .Width = 200, .ReadOnly = True}
    Private ReadOnly txtCidade As New TextBox With {.Name = "txtCidade", .Width = 200, .ReadOnly = True}
    Private ReadOnly txtUF As New TextBox With {.Name = "txtUF", .Width = 40, .ReadOnly = True}
    Private ReadOnly btnSair As New Button With {.Name = "btnSair", .Text = "Sair", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        Text = "Consulta de CEP"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(500, 200)
        ' Three columns: the label, the field, and then either the Consultar button or a filler.
        Dim pnlCampos As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .Padding = New Padding(8)}
        For Each objCampo As Tuple(Of String, Control) In {Tuple.Create("CEP", CType(txtCEP, Control)), Tuple.Create("Logradouro", CType(txtLogradouro, Control)),
                                                           Tuple.Create("Bairro", CType(txtBairro, Control)), Tuple.Create("Cidade", CType(txtCidade, Control)),
                                                           Tuple.Create("UF", CType(txtUF, Control))}
            pnlCampos.Controls.Add(New Label With {.Text = objCampo.Item1, .AutoSize = True, .Anchor = AnchorStyles.Left})
            pnlCampos.Controls.Add(objCampo.Item2)
            ' Consultar goes beside the CEP; the empty label fills the third cell of every other
            ' row so the fields stay aligned.
            pnlCampos.Controls.Add(If(objCampo.Item2 Is txtCEP, btnConsultar, New Label))
        Next
        Dim pnlBotoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        pnlBotoes.Controls.Add(btnSair)
        Controls.Add(pnlCampos)
        Controls.Add(pnlBotoes)
        ' Enter runs the lookup and Esc runs Sair.
        AcceptButton = btnConsultar
        CancelButton = btnSair
    End Sub

    Private Sub btnConsultar_Click(sender As Object, e As EventArgs) Handles btnConsultar.Click
        Try
            ' The text goes to the lookup as typed, without stripping the hyphen or other
            ' non-digits.
            Dim xmlRetorno As XDocument = XDocument.Parse(New sa_glo_PaisesCidades.CEP().fnConsultaCEP(intEmpresa, strUsuario, txtCEP.Text))
            ' Cleared before the result is checked, so a failed lookup never leaves the previous
            ' address showing.
            For Each txtCampo As TextBox In {txtLogradouro, txtBairro, txtCidade, txtUF}
                txtCampo.Clear()
            Next
            ' Any SITUACAO other than "00" shows the returned MENSAGEM as information and leaves
            ' the fields empty.
            If xmlRetorno.<RETORNO>.<SITUACAO>.Value <> "00" Then
                sa_glo_Componentes.MostraMsg.sbMsgOk(xmlRetorno.<RETORNO>.<MENSAGEM>.Value, "CEP", sa_glo_Componentes.ImagemMsg.Informacao)
                Exit Sub
            End If
            ' The DADOS element is wrapped in its own XDocument for basCEP to read.
            Dim objCEP As New sa_glo_PaisesCidades.basCEP(New XDocument(xmlRetorno.<RETORNO>.<DADOS>))
            txtLogradouro.Text = objCEP.Logradouro.Trim
            txtBairro.Text = objCEP.Bairro.Trim
            txtCidade.Text = objCEP.Cidade.Trim
            txtUF.Text = objCEP.Uf.Trim
        Catch ex As Exception
            ' A parse or lookup failure lands here and is shown with the user's name.
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

End Class
