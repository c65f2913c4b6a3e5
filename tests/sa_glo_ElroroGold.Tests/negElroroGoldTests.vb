Imports System.IO
Imports Configuracao
Imports sa_glo_MenuElroro

''' <summary>
''' The start from negElroroGold on the SQL Server stand-in, in a database of its own created from
''' database/ with its seed rows (company 1, user ADMIN of class A, the menu tree). The menu call
''' needs the DLLs laid out under /Elroro/Dll (bash .ci/layout) and MONO_IOMAP=all.
''' </summary>
Public Class negElroroGoldTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_glo_ElroroGold.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
    End Sub

    ''' <summary>
    ''' Runs p_acao while a timer closes every form that opens meanwhile (the screens and messages
    ''' it shows modally), and returns the type names of the forms it closed.
    ''' </summary>
    Private Shared Function fnFechaTelas(p_acao As Action) As List(Of String)
        Dim lstTelas As New List(Of String)
        Dim tmrFecha As New Timer With {.Interval = 500}
        AddHandler tmrFecha.Tick, Sub()
                                      For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                          lstTelas.Add(frmTela.GetType.FullName)
                                          frmTela.Close()
                                      Next
                                  End Sub
        tmrFecha.Start()
        Try
            p_acao()
        Finally
            tmrFecha.Stop()
            tmrFecha.Dispose()
        End Try
        Return lstTelas
    End Function

    Private Shared Sub sbExecuta(p_strComando As String, p_dicParametros As Dictionary(Of String, Object))
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando(p_strComando, p_dicParametros)
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Conexao_e_empresa_do_usuario()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        Assert.True(objNegocio.fnVerificaConexao())

        ' A company the user can't see gives way to the first of the user's list.
        objNegocio.sbConfiguraEmpresaUsuario(7, "ADMIN")
        Assert.Equal({1}, objNegocio.Empresas.Select(Function(emp) emp.Empresa).ToArray)
        Assert.Equal(1, objNegocio.EmpresaSelecionada.Empresa)
        Assert.Equal("11222333000181", objNegocio.EmpresaSelecionada.Cgc)
        Assert.Equal("ADMIN", Config.Usuario)
    End Sub

    <Fact>
    Public Sub Menu_do_usuario_sem_as_entradas_bloqueadas()
        ' Blocks the bank register for class A, user ADMIN, as the menu block screen stores it.
        Dim objDados As New BancoDados.Dados
        Dim xmlMenu As XDocument = XDocument.Parse(objDados.fnExecutaComando("Select MENU From SATBGLO_MENUADAPTA Where EMPRESA = 1").Tables(0).Rows(0)(0).ToString)
        objDados.sbFechaBanco()
        Dim xmlBanco As XElement = xmlMenu.Descendants("Menu").First(Function(x) x.Element("Chamada").Value = "MNUCAD_BANCO")
        xmlBanco.Element("Classes").Add(<Classe><Codigo>A</Codigo><Usuarios><Usuario><Nome>ADMIN</Nome><Ativo>TRUE</Ativo></Usuario></Usuarios><Ativa>TRUE</Ativa></Classe>)
        sbExecuta("Update SATBGLO_MENUADAPTA Set MENU = @MENU Where EMPRESA = 1", New Dictionary(Of String, Object) From {{"@MENU", xmlMenu.ToString}})

        Dim objMenu As clsMenu = New negMenuElroro(1, "ADMIN").fnMontaMenu("ADMIN")

        Assert.Empty(objMenu.fnBuscaChamada("MNUCAD_BANCO"))
        Assert.Single(objMenu.fnBuscaChamada("MNUCAD_CLI_CONSULTA"))
        Assert.Throws(Of Exception)(Function() New negMenuElroro(1, "ADMIN").fnMontaMenu("NINGUEM"))
    End Sub

    <Fact>
    Public Sub Seguranca_permite_e_recusa()
        sbExecuta("Insert Into TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) Values (1, 'TESTE', 'GERENTE', 'Só gerentes', 'Sim', 'G', 'Não', 'Não')", New Dictionary(Of String, Object))
        Dim blnPermitido As Boolean

        ' Open task (BLOQUEIO Não): allowed, no message.
        Assert.Empty(fnFechaTelas(Sub() blnPermitido = sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(1, "ADMIN", "PJOLECLI", "CON")))
        Assert.True(blnPermitido)

        ' Blocked task whose classes don't include A, an unregistered task, a company without the
        ' user: refused, each with its message.
        For Each arrCaso As Object() In {New Object() {1, "TESTE", "GERENTE"}, New Object() {1, "TESTE", "NENHUMA"}, New Object() {2, "PJOLECLI", "CON"}}
            Dim lstTelas As List(Of String) = fnFechaTelas(Sub() blnPermitido = sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(CInt(arrCaso(0)), "ADMIN", CStr(arrCaso(1)), CStr(arrCaso(2))))
            Assert.False(blnPermitido)
            Assert.NotEmpty(lstTelas)
        Next
    End Sub

    <Fact>
    Public Sub Menu_chama_o_cadastro_de_bancos()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")

        Dim lstTelas As List(Of String) = fnFechaTelas(Sub() objNegocio.sbChamaMenu("MNUCAD_BANCO"))

        Assert.Contains("sa_cad_banco.frmConsulta", lstTelas)
    End Sub

    <Fact>
    Public Sub Menu_de_modulo_fora_do_programa_avisa()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")

        ' A module that isn't among the DLLs, and a VB6 routine.
        Assert.StartsWith("Dll não encontrada", Assert.Throws(Of Exception)(Sub() objNegocio.sbChamaMenu("MNU_CAD_ROTEIROS")).Message)
        Assert.Contains("não está disponível", Assert.Throws(Of Exception)(Sub() objNegocio.sbChamaMenu("MNUFIN_QUALQUER")).Message)
    End Sub

    <Fact>
    Public Sub Menu_chama_o_bloqueio_de_menus()
        ' The permission 015 registers (06044301), when the update hasn't run yet.
        sbExecuta("If Not Exists (Select * From TBAPM Where PROJETO = 'MENUADAPTA' And CODAPM = 'CFGMNU') Insert Into TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) Values (1, 'MENUADAPTA', 'CFGMNU', 'Configuração de menu Elroro.', 'Não', ' ', 'Não', 'Não')", New Dictionary(Of String, Object))
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim intNos As Integer = -1
        Dim intClasses As Integer = -1

        Dim tmrLe As New Timer With {.Interval = 300}
        AddHandler tmrLe.Tick, Sub()
                                   For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If frmTela.GetType.FullName = "sa_glo_MenuElroro.frmMenuElroro" AndAlso intNos = -1 Then
                                           intNos = CType(frmTela.Controls.Find("trvMenu", True).First, TreeView).Nodes.Count
                                           intClasses = CType(frmTela.Controls.Find("lstClasses", True).First, ListBox).Items.Count
                                       End If
                                   Next
                               End Sub
        tmrLe.Start()
        Dim lstTelas As List(Of String) = fnFechaTelas(Sub() objNegocio.sbChamaMenu("MNU_CONFIGMENU"))
        tmrLe.Stop()

        Assert.Equal({"sa_glo_MenuElroro.frmMenuElroro"}, lstTelas.ToArray)
        Assert.True(intNos > 0)
        Assert.Equal(1, intClasses)
    End Sub

    <Fact>
    Public Sub Versao_do_banco_atualizada_na_partida()
        ' The seed database stands before the first .NET update: the VB6 facade's stand-in hands the
        ' update on to 015, which runs every script.
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        Assert.Equal("06.04.45.00", objNegocio.fnVerificaVersao(objNegocio.fnVerificaForce()))
    End Sub

    <Fact>
    Public Sub Menu_cadastra_e_consulta_o_CEP()
        Dim objNegocio As New sa_glo_ElroroGold.negElroroGold
        ' The start brings the database to the last version (015 creates SATBGLO_CEP); both entries are on the menu.
        objNegocio.fnVerificaVersao(objNegocio.fnVerificaForce())
        objNegocio.sbConfiguraEmpresaUsuario(1, "ADMIN")
        Dim objMenu As clsMenu = New negMenuElroro(1, "ADMIN").fnMontaMenu("ADMIN")
        Assert.Single(objMenu.fnBuscaChamada("MNU_CAD_CEP"))
        Assert.Single(objMenu.fnBuscaChamada("MNU_CON_CEP"))

        ' Register: the user types the CEP and its address and saves; the message is answered.
        Dim lstMensagens As New List(Of String)
        Dim blnDigitou As Boolean = False
        Dim tmrCadastro As New Timer With {.Interval = 500}
        AddHandler tmrCadastro.Tick, Sub()
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             Dim frmAtual As Form = frmTela
                                             If frmTela.GetType.Name <> "frmCadastrarCEP" Then
                                                 lstMensagens.Add(frmTela.Text)
                                                 frmTela.Close()
                                             ElseIf Not blnDigitou Then
                                                 blnDigitou = True
                                                 For Each strCampo As String() In {({"txtCEP", "20040-020"}), ({"txtLogradouro", "AVENIDA RIO BRANCO"}), ({"txtBairro", "CENTRO"}),
                                                                                   ({"txtCidade", "RIO DE JANEIRO"}), ({"txtUF", "rj"})}
                                                     frmTela.Controls.Find(strCampo(0), True).First.Text = strCampo(1)
                                                 Next
                                                 frmTela.BeginInvoke(Sub() CType(frmAtual.AcceptButton, Button).PerformClick())
                                             ElseIf lstMensagens.Count > 0 Then
                                                 frmTela.Close()
                                             End If
                                         Next
                                     End Sub
        tmrCadastro.Start()
        objNegocio.sbChamaMenu("MNU_CAD_CEP")
        tmrCadastro.Stop()
        Assert.Equal({"CEP"}, lstMensagens)

        ' Lookup: the CEP typed shows its address.
        Dim strEndereco As String = Nothing
        Dim blnConsultou As Boolean = False
        Dim tmrConsulta As New Timer With {.Interval = 500}
        AddHandler tmrConsulta.Tick, Sub()
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             Dim frmAtual As Form = frmTela
                                             If frmTela.GetType.Name <> "frmConsultaCEP" Then
                                                 frmTela.Close()
                                             ElseIf Not blnConsultou Then
                                                 blnConsultou = True
                                                 frmTela.Controls.Find("txtCEP", True).First.Text = "20040020"
                                                 frmTela.BeginInvoke(Sub() CType(frmAtual.AcceptButton, Button).PerformClick())
                                             Else
                                                 strEndereco = String.Join("|", {"txtLogradouro", "txtBairro", "txtCidade", "txtUF"}.Select(Function(strNome) frmAtual.Controls.Find(strNome, True).First.Text))
                                                 frmTela.Close()
                                             End If
                                         Next
                                     End Sub
        tmrConsulta.Start()
        objNegocio.sbChamaMenu("MNU_CON_CEP")
        tmrConsulta.Stop()
        Assert.Equal("AVENIDA RIO BRANCO|CENTRO|RIO DE JANEIRO|RJ", strEndereco)
    End Sub

End Class
