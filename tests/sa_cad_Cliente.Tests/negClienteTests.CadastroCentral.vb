' Runs the central register server, turns remote registering on through the registry, resets the
' settings for company 1, and saves a client there through the maintenance screen along with its
' complement and billing rows. It then switches to company 2 and checks that typing the same CNPJ
' there brings back the name, code, complement and billing bank. The registry value, the settings
' and the server are process-wide state, so the Finally block undoes all three whatever the
' asserts do.
Imports Microsoft.Win32
Imports Configuracao

Partial Public Class negClienteTests

    <Fact>
    Public Sub Cadastro_remoto_grava_e_encontra_o_cliente_no_cadastro_central()
        ' The central register (stubs/CadastroCentral) at the setting's default address, with IN_CadastroRemoto = "SIM".
        Dim objCentral As New CadastroCentral.ServidorCadastro("http://" & Config.IN_ServidorCentral & "/")
        ' Started before any setting changes, so the first save already finds it listening; Parar
        ' in Finally stops it.
        objCentral.Iniciar()
        Using objChave = Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
            objChave.SetValue("CadastroRemoto", "SIM")
        End Using
        Config.sbLimparConfig(1)
        Try
            Config.IN_CodEmpresa = 1
            ' Saved from the maintenance screen: the client goes to the central register, which gives its code.
            Assert.Contains("Sucesso", fnDigitaCliente("45987321000160", "ARMAZEM DA MATRIZ"))
            Dim objCliente As basCliente = New negCliente(1, "ADMIN").fnConsultaCPFCNPJ(1, "45987321000160").Single
            ' Its e-mail and billing bank, as the Complemento and Cobrança screens give them, go to the register too.
            Call New negCliente(1, "ADMIN").sbPersistir(objCliente, New basCAD With {.Empresa = 1, .Tipo = 1, .Email1 = "compras@matriz.com"},
                                                        New basClienteCB With {.Empresa = 1, .Codbco = "237", .Codage = "4455"})

            ' A branch whose database doesn't hold it (company 2): leaving the CNPJ box fills the screen from the register.
            Config.sbLimparConfig(2)
            Dim strRazao As String = Nothing
            Dim strCodigo As String = Nothing
            Dim blnDigitou As Boolean = False
            ' sbChamarTelaManutencao returns only once its screen closes, so the screen is driven
            ' from this WinForms timer, whose ticks run on the UI thread while the screen is up.
            Dim tmrTela As New Timer With {.Interval = 700}
            AddHandler tmrTela.Tick, Sub()
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             If frmTela.GetType.Name <> "frmManutencao" Then frmTela.Close() : Continue For
                                             ' blnDigitou limits the typing to the first tick that
                                             ' finds the screen, while other windows are still
                                             ' closed on every tick.
                                             If blnDigitou Then Continue For
                                             blnDigitou = True
                                             Dim frmManutencao As Form = frmTela
                                             CType(frmTela.Controls.Find("cmbPessoa", True).First, ComboBox).SelectedIndex = 1
                                             Dim txtCPFCNPJ As Control = frmTela.Controls.Find("txtCPFCNPJ", True).First
                                             ' The box takes the focus before its text is set, so
                                             ' moving the focus to txtRazSocial afterwards is a
                                             ' real leave of the box.
                                             txtCPFCNPJ.Focus()
                                             txtCPFCNPJ.Text = "45987321000160"
                                             frmTela.BeginInvoke(Sub()
                                                                     frmManutencao.Controls.Find("txtRazSocial", True).First.Focus()
                                                                     strRazao = frmManutencao.Controls.Find("txtRazSocial", True).First.Text
                                                                     strCodigo = frmManutencao.Controls.Find("txtCodigoCliente", True).First.Text
                                                                     frmManutencao.Close()
                                                                 End Sub)
                                         Next
                                     End Sub
            tmrTela.Start()
            negCliente.sbChamarTelaManutencao(2, "ADMIN")
            tmrTela.Stop()
            Assert.Equal("ARMAZEM DA MATRIZ", strRazao)
            Assert.Equal(objCliente.Codcliente.ToString, strCodigo)
            ' ... with its complement and billing record.
            Dim objCAD As basCAD = Nothing
            Dim objCB As basClienteCB = Nothing
            ' objCAD and objCB start as Nothing and are read right after, so this overload has to
            ' fill them from the CNPJ.
            Call New negCliente(2, "ADMIN").fnConsultaCPFCNPJ("45987321000160", objCAD, objCB)
            Assert.Equal("compras@matriz.com", objCAD.Email1.Trim)
            Assert.Equal("237/4455", objCB.Codbco.Trim & "/" & objCB.Codage.Trim)
        Finally
            Using objChave = Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
                ' False keeps DeleteValue from throwing when the value is already gone.
                objChave.DeleteValue("CadastroRemoto", False)
            End Using
            Config.sbLimparConfig(1)
            objCentral.Parar()
        End Try
    End Sub

End Class
