Imports Microsoft.Win32
Imports Configuracao
Imports sa_cad_fornecedor

Partial Public Class negFornecedorTests

    ''' <summary>
    ''' On the screen the menu opens, the user types a CNPJ and leaves its box; a new supplier (p_strRazaoSocial given)
    ''' is then filled in. The screen is saved and the messages shown are returned.
    ''' </summary>
    Private Shared Function fnSalvaPeloCNPJ(ByVal p_strCNPJ As String, ByVal p_strRazaoSocial As String) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim blnDigitado As Boolean = False
        sbNaTela(Sub() negFornecedor.sbChamaTelaManutencao(1, "ADMIN"),
                 Sub()
                     Dim frmTela As Form = Application.OpenForms.OfType(Of fnChamaTelaCapturaUnico).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     Dim strMensagem As String = fnFechaMensagem()
                     If strMensagem <> "" Then
                         lstMensagens.Add(strMensagem)
                         frmTela.Close()
                         Exit Sub
                     End If
                     If blnDigitado Then Exit Sub
                     blnDigitado = True
                     fnControle(Of ComboBox)(frmTela, "cmbPessoa").SelectedIndex = 1
                     Dim txtCNPJCPF As Control = fnControle(Of Control)(frmTela, "txtCNPJCPF")
                     txtCNPJCPF.Focus()
                     txtCNPJCPF.Text = p_strCNPJ
                     fnControle(Of Control)(frmTela, "txtRazaoSocial").Focus()
                     If p_strRazaoSocial IsNot Nothing Then
                         fnControle(Of Control)(frmTela, "txtRazaoSocial").Text = p_strRazaoSocial
                         fnControle(Of Control)(frmTela, "txtCep").Text = "26570000"
                         fnControle(Of Control)(frmTela, "txtEndereco").Text = "RUA C"
                         fnControle(Of Control)(frmTela, "txtNumero").Text = "30"
                         fnControle(Of Control)(frmTela, "txtBairro").Text = "CENTRO"
                         Dim cmbUF As ComboBox = fnControle(Of ComboBox)(frmTela, "cmbUF")
                         cmbUF.SelectedItem = cmbUF.Items.Cast(Of sa_glo_PaisesCidades.basEstado).First(Function(e) e.Sigla = "RJ")
                         fnControle(Of ComboBox)(frmTela, "cmbCidade").SelectedIndex = 0
                         fnControle(Of ComboBox)(frmTela, "cmbTipoInscricao").SelectedIndex = 2
                         fnControle(Of Control)(frmTela, "txtDDD1").Text = "21"
                         fnControle(Of Control)(frmTela, "txtTelefone1").Text = "12345678"
                     End If
                     frmTela.BeginInvoke(New Action(Sub() fnControle(Of sa_glo_Componentes.Botao)(frmTela, "btnSalvar").PerformClick()))
                 End Sub)
        Return lstMensagens
    End Function

    <Fact>
    Public Sub Cadastro_remoto_grava_o_fornecedor_com_o_codigo_do_cadastro_central_e_o_acha_em_outro_banco()
        ' The central register (stubs/CadastroCentral) at the setting's default address, with IN_CadastroRemoto = "SIM";
        ' the head office and the branch each have a database of their own.
        Dim objCentral As New CadastroCentral.ServidorCadastro("http://" & Config.IN_ServidorCentral & "/")
        objCentral.Iniciar()
        Using objChave = Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
            objChave.SetValue("CadastroRemoto", "SIM")
        End Using
        Config.sbLimparConfig(1)
        Try
            Config.IN_Banco = "MatrizRemota"
            Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
            Assert.Equal({"Informações Salvas com sucesso!"}, fnSalvaPeloCNPJ("61222333000150", "FORNECEDOR DA MATRIZ"))

            Config.IN_Banco = "FilialRemota"
            Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
            ' A new supplier of the branch takes the register's next code (2), not the branch's own first one.
            Assert.Equal({"Informações Salvas com sucesso!"}, fnSalvaPeloCNPJ("62333444000104", "FORNECEDOR DA FILIAL"))
            ' The head office's supplier, typed by its CNPJ alone, is filled from the register and written here under its code.
            Assert.Equal({"Informações Salvas com sucesso!"}, fnSalvaPeloCNPJ("61222333000150", Nothing))
            Dim objNegocio As New negFornecedor(1, "ADMIN")
            Assert.Equal(2, objNegocio.fnConsultarFornecedor(1, "62333444000104").Codforn)
            Dim objFornecedor As basTBFOR = objNegocio.fnConsultarFornecedor(1, "61222333000150")
            Assert.Equal(1, objFornecedor.Codforn)
            Assert.Equal("FORNECEDOR DA MATRIZ", objFornecedor.Razsocial.Trim)
        Finally
            Config.IN_Banco = "Elroro"
            Using objChave = Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
                objChave.DeleteValue("CadastroRemoto", False)
            End Using
            Config.sbLimparConfig(1)
            objCentral.Parar()
        End Try
    End Sub

End Class
