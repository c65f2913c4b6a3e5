''' <summary>
''' The postal-code register (menu MNU_CAD_CEP): a CEP and its street, district, city and UF, stored in
''' SATBGLO_CEP with the code of that city and UF in TBIBGE; a CEP already there has its address changed.
''' </summary>
Public Class frmCadastrarCEP
    Inherits Form

    Private ReadOnly intEmpresa As Integer
    Private ReadOnly strUsuario As String

    ''' <summary>
    ''' Nine characters leave room for a hyphen, as in "12345-678"; only the digits are used.
    ''' </summary>
    Private ReadOnly txtCEP As New TextBox With {.Name = "txtCEP", .MaxLength = 9}
    Private ReadOnly txtLogradouro As New TextBox With {.Name = "txtLogradouro", .Width = 300}
    Private ReadOnly txtBairro As New TextBox With {.Name = "txtBairro", .Width = 200}
    Private ReadOnly txtCidade As New TextBox With {.Name = "txtCidade", .Width = 200}
    Private ReadOnly txtUF As New TextBox With {.Name = "txtUF", .MaxLength = 2, .Width = 40}
    Private WithEvents btnSalvar As New Button With {.Name = "btnSalvar", .Text = "Salvar"}
    Private ReadOnly btnSair As New Button With {.Name = "btnSair", .Text = "Sair", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        intEmpresa = p_intEmpresa
        strUsuario = p_strUsuario
        Text = "Cadastro de CEP"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 200)
        Dim pnlCampos As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        ' Each label is followed by its box, filling the two-column table row by row in this
        ' order.
        For Each objCampo As Tuple(Of String, Control) In {Tuple.Create("CEP", CType(txtCEP, Control)), Tuple.Create("Logradouro", CType(txtLogradouro, Control)),
                                                           Tuple.Create("Bairro", CType(txtBairro, Control)), Tuple.Create("Cidade", CType(txtCidade, Control)),
                                                           Tuple.Create("UF", CType(txtUF, Control))}
            pnlCampos.Controls.Add(New Label With {.Text = objCampo.Item1, .AutoSize = True, .Anchor = AnchorStyles.Left})
            pnlCampos.Controls.Add(objCampo.Item2)
        Next
        Dim pnlBotoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        ' The flow runs right to left, so Sair, added first, ends up rightmost.
        pnlBotoes.Controls.AddRange({btnSair, btnSalvar})
        Controls.Add(pnlCampos)
        Controls.Add(pnlBotoes)
        ' Enter runs Salvar and Esc runs Sair.
        AcceptButton = btnSalvar
        CancelButton = btnSair
    End Sub

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Try
            ' Keeps only the digits, so "12345-678" becomes "12345678"; any count other than 8
            ' stops with an alert and nothing is stored.
            Dim strCEP As String = New String(txtCEP.Text.Where(Function(c) Char.IsDigit(c)).ToArray)
            If strCEP.Length <> 8 Then
                sa_glo_Componentes.MostraMsg.sbMsgOk("Informe o CEP com 8 dígitos.", "CEP", sa_glo_Componentes.ImagemMsg.Alerta)
                txtCEP.Focus()
                Exit Sub
            End If
            ' When the write throws, the catch shows the error and the fields keep what was typed.
            sbGravar(strCEP)
            sa_glo_Componentes.MostraMsg.sbMsgOk("CEP gravado com sucesso!", "CEP")
            ' The fields are cleared only after a successful write, ready for the next CEP.
            For Each txtCampo As TextBox In {txtCEP, txtLogradouro, txtBairro, txtCidade, txtUF}
                txtCampo.Clear()
            Next
            txtCEP.Focus()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, strUsuario)
        End Try
    End Sub

    ''' <summary>Changes the CEP's row when fnConsultaCEP finds it, else inserts it.</summary>
    Private Sub sbGravar(ByVal p_strCEP As String)
        ' The CEP is looked up first; a SITUACAO of "00" picks the update below, anything else the
        ' insert.
        Dim strSituacao As String = XDocument.Parse(New sa_glo_PaisesCidades.CEP().fnConsultaCEP(intEmpresa, strUsuario, p_strCEP)).<RETORNO>.<SITUACAO>.Value
        ' The same parameters serve both statements, with the UF trimmed and upper-cased.
        Dim dicParametros As New Dictionary(Of String, Object) From {{"@CEP", p_strCEP}, {"@UF", txtUF.Text.Trim.ToUpper}, {"@LOGRADOURO", txtLogradouro.Text.Trim},
                                                                     {"@CIDADE", txtCidade.Text.Trim}, {"@BAIRRO", txtBairro.Text.Trim}}
        ' A scalar subquery fills CODCIDADE from the UF and city typed; when no TBIBGE row
        ' matches, SQL Server gives NULL.
        Dim strCodCidade As String = "Select CODCIDADE From TBIBGE Where UF = @UF And CIDADE = @CIDADE"
        Dim objDados As New BancoDados.Dados
        Try
            If strSituacao = "00" Then
                objDados.sbExecutaComando("Update SATBGLO_CEP Set UF = @UF, LOGRADOURO = @LOGRADOURO, CIDADE = @CIDADE, BAIRRO = @BAIRRO, CODCIDADE = (" & strCodCidade & ") Where CEP = @CEP", dicParametros)
            Else
                objDados.sbExecutaComando("Insert Into SATBGLO_CEP (CEP, UF, LOGRADOURO, CIDADE, BAIRRO, CODCIDADE) Values (@CEP, @UF, @LOGRADOURO, @CIDADE, @BAIRRO, (" & strCodCidade & "))", dicParametros)
            End If
            ' Commits the one statement; Finally closes the connection whether or not it
            ' succeeded.
            objDados.sbFazCommit()
        Finally
            objDados.sbFechaBanco()
        End Try
    End Sub

End Class
