Imports System.IO
Imports Configuracao

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A postal code registered on the CEP register (menu MNU_CAD_CEP) and typed on the client screen, on the SQL Server
''' stand-in in a database of its own brought up to date by 015 (whose TBIBGE holds Mesquita, RJ, city code 3585).
''' </summary>
Public Class ClienteCEPTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Cliente.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Opens a screen with p_sbAbre; each tick answers a message box with Yes or OK, or runs the next step on the screen
    ''' shown last (each step is given a lookup of its controls by name); after the last step the screens close. Returns
    ''' the texts of the message boxes.
    ''' </summary>
    Private Shared Function fnPercorreTelas(ByVal p_sbAbre As Action, ByVal ParamArray p_sbPassos() As Action(Of Form, Func(Of String, Control))) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     Dim lstTelas As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
                                     If lstTelas.Count = 0 Then Exit Sub
                                     Dim frmTela As Form = lstTelas.Last
                                     ' Mono's message box draws its text itself, from the field msgbox_text.
                                     Dim objTexto As Reflection.FieldInfo = frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                     If objTexto IsNot Nothing Then
                                         lstMensagens.Add(CStr(objTexto.GetValue(frmTela)))
                                         Dim btnResposta As Button = frmTela.Controls.OfType(Of Button).First(Function(b) {"YES", "SIM", "OK"}.Contains(b.Text.Replace("&", "").ToUpper))
                                         frmTela.BeginInvoke(New Action(Sub() btnResposta.PerformClick()))
                                     ElseIf intPasso < p_sbPassos.Length Then
                                         intPasso += 1
                                         p_sbPassos(intPasso - 1)(frmTela, Function(strNome As String) frmTela.Controls.Find(strNome, True).First)
                                     ElseIf Application.OpenForms.Cast(Of Form).All(Function(f) f.Text <> "") Then
                                         ' Closed once no wait message stands.
                                         tmrTela.Stop()
                                         lstTelas.Reverse()
                                         lstTelas.ForEach(Sub(f) f.Close())
                                     End If
                                 End Sub
        tmrTela.Start()
        p_sbAbre()
        tmrTela.Dispose()
        Return lstMensagens
    End Function

    ''' <summary>Clicks as a user does: the focus goes to the button first.</summary>
    Private Shared Sub sbClica(ByVal p_frmTela As Form, ByVal p_btnBotao As Control)
        p_frmTela.BeginInvoke(Sub()
                                  p_btnBotao.Focus()
                                  CType(p_btnBotao, Button).PerformClick()
                              End Sub)
    End Sub

    ''' <summary>
    ''' The CEP register stores the code of the city and UF typed (TBIBGE); the CEP typed and left on the client screen
    ''' fills the address, and the client is saved with that city code.
    ''' </summary>
    <Fact>
    Public Sub Codigo_da_cidade_do_CEP_chega_ao_cliente_novo()
        Config.IN_CodEmpresa = 1
        Dim lstCEP As List(Of String) = fnPercorreTelas(Sub() Call New sa_cad_CEP.frmCadastrarCEP(1, "ADMIN").ShowDialog(),
            Sub(frmCEP, fnControle)
                fnControle("txtCEP").Text = "26570-100"
                fnControle("txtLogradouro").Text = "RUA ARTHUR DE OLIVEIRA VECCHI"
                fnControle("txtBairro").Text = "CENTRO"
                fnControle("txtCidade").Text = "Mesquita"
                fnControle("txtUF").Text = "rj"
                sbClica(frmCEP, fnControle("btnSalvar"))
            End Sub)
        Assert.Equal({"CEP gravado com sucesso!"}, lstCEP.ToArray)

        Dim lstCliente As List(Of String) = fnPercorreTelas(Sub() negCliente.sbChamarTelaManutencao(1, "ADMIN"),
            Sub(frmManutencao, fnControle)
                CType(fnControle("cmbPessoa"), ComboBox).SelectedIndex = 1
                fnControle("txtRazSocial").Text = "DISTRIBUIDORA MESQUITA"
                fnControle("txtCPFCNPJ").Focus()
                fnControle("txtCPFCNPJ").Text = "55666777000181"
                fnControle("txtCEP").Focus()
                fnControle("txtCEP").Text = "26570100"
                ' Leaving the box looks the CEP up.
                fnControle("txtNumero").Focus()
            End Sub,
            Sub(frmManutencao, fnControle)
                fnControle("txtNumero").Text = "50"
                fnControle("txtDDD1").Text = "21"
                fnControle("txtTelefone1").Text = "27960000"
                CType(fnControle("cmbTipo1"), ComboBox).SelectedItem = "Outros"
                sbClica(frmManutencao, fnControle("btnSalvar"))
            End Sub)

        Assert.Contains("Informações Salvas com sucesso!", lstCliente)
        Dim objCliente As basCliente = New negCliente(1, "ADMIN").fnConsultaCPFCNPJ(1, "55666777000181").Single
        Assert.Equal("RUA ARTHUR DE OLIVEIRA VECCHI Mesquita RJ", objCliente.Endereco.Trim & " " & objCliente.Cidade.Trim & " " & objCliente.Uf.Trim)
        Assert.Equal(3585, CInt(objCliente.Codcidade))
    End Sub

End Class
