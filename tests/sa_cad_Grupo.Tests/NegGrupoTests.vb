Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_cad_Grupo

''' <summary>
''' The group register of 008 on the SQL Server stand-in, in a database of its own created from database/ and
''' brought to the last version by the 015 update, as at the program's start. Screens open under Xvfb.
''' </summary>
Public Class NegGrupoTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Grupo.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    Private Shared Function fnGrupo(ByVal p_strCodigo As String, ByVal p_intTipo As Integer, ByVal p_strNivel As String) As basGrupo
        Return New basGrupo() With {.Empresa = 1, .Codigo = p_strCodigo, .Dscgrp = "GRUPO " & p_strCodigo, .Sttr = 5, .Tipo = p_intTipo,
                                    .Tpnivel = "A", .Mpdobem = 1, .ContaCliente = 0, .Nivel = p_strNivel, .Mensagem = "", .Foto = "",
                                    .Dtatu = "20240101", .Hratu = "120000", .Dtinc = "20240101", .Hrinc = "120000",
                                    .Etapas = "<Dicionario><Chaves></Chaves><Valores></Valores></Dicionario>"}
    End Function

    Private Shared Function fnNivel(ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As basNivel
        Return New basNivel() With {.Empresa = 1, .Tipo = p_intTipo, .Codigo = p_intCodigo, .Dscgrp = "NIVEL " & p_intCodigo, .Tamgrp = "2",
                                    .Dtinc = "20240101", .Hrinc = "120000", .Dtatu = "20240101", .Hratu = "120000"}
    End Function

    ''' <summary>
    ''' Runs p_sbPasso on each tick of a timer of the screen's own message loop while p_sbAbre shows it. A step
    ''' that opens a message box clicks through sbClica, after the tick, so that the next ticks answer it.
    ''' </summary>
    Private Shared Sub sbNaTela(ByVal p_sbAbre As Action, ByVal p_sbPasso As Action(Of Timer))
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub() p_sbPasso(objTimer)
        objTimer.Start()
        Try
            p_sbAbre()
        Finally
            objTimer.Dispose()
        End Try
    End Sub

    ''' <summary>Closes an open message box with its OK button and returns its text ("" when none is open).</summary>
    Private Shared Function fnFechaMensagem() As String
        For Each objTela As Form In Application.OpenForms.Cast(Of Form).ToList
            Dim btnOk As Button = objTela.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").ToUpper = "OK")
            If btnOk Is Nothing Then Continue For
            ' Mono's message box draws its text itself, from the field msgbox_text.
            Dim objCampo As Reflection.FieldInfo = objTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim strTexto As String = If(objCampo Is Nothing, objTela.Text, CStr(objCampo.GetValue(objTela)))
            btnOk.PerformClick()
            Return strTexto
        Next
        Return ""
    End Function

    Private Shared Sub sbClica(ByVal p_frmTela As Form, ByVal p_strBotao As String)
        p_frmTela.BeginInvoke(New Action(Sub() CType(fnControle(p_frmTela, p_strBotao), sa_glo_Componentes.Botao).PerformClick()))
    End Sub

    Private Shared Function fnControle(ByVal p_frmTela As Form, ByVal p_strNome As String) As Control
        Return p_frmTela.Controls.Find(p_strNome, True).Single
    End Function

    <Fact>
    Public Sub Inclui_grupo_pela_tela_do_menu_so_com_nivel_existente()
        Dim objNegNivel As New negNivel(1, "ADMIN")
        objNegNivel.sbInserir(fnNivel(2, 1))
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        sbNaTela(Sub() Call New NegGrupo(1, "ADMIN").sbAbreTelaManutencaoGrupo(1, "ADMIN"),
                 Sub(objTimer)
                     Dim frmTela As Form = Application.OpenForms.OfType(Of frmManutencaoGrupo).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     Dim strMensagem As String = fnFechaMensagem()
                     If strMensagem <> "" Then lstMensagens.Add(strMensagem) : Exit Sub
                     intPasso += 1
                     Select Case intPasso
                         Case 1
                             CType(fnControle(frmTela, "cbGrupo"), ComboBox).SelectedItem = 2
                             fnControle(frmTela, "txtCodigo").Text = "T01"
                             fnControle(frmTela, "txtNome").Text = "TELA"
                             fnControle(frmTela, "txtNivel").Text = "9"
                             sbClica(frmTela, "btnIncluir")
                         Case 2
                             fnControle(frmTela, "txtNivel").Text = "1"
                             sbClica(frmTela, "btnIncluir")
                         Case Else
                             objTimer.Stop()
                             frmTela.Close()
                     End Select
                 End Sub)

        Assert.Equal(2, lstMensagens.Count)
        Assert.Contains("Nível de Grupo inexistente.", lstMensagens(0))
        Assert.Contains("Grupo incluído com sucesso.", lstMensagens(1))
        Dim objGrupo As basGrupo = New NegGrupo(1, "ADMIN").fnConsulta01(1, 2, "T01").Single
        Assert.Equal("TELA", objGrupo.Dscgrp)
        Assert.Equal("1", objGrupo.Nivel)
    End Sub

    <Fact>
    Public Sub Persiste_altera_e_exclui_grupo()
        Dim objNeg As New NegGrupo(1, "ADMIN")
        ' sbPersistir inserts when the update finds no row (code 23), and updates when it does.
        objNeg.sbPersistir(fnGrupo("G01", 1, "1"))
        Dim objGrupo As basGrupo = objNeg.fnConsulta01(1, 1, "G01").Single
        objGrupo.Dscgrp = "GRUPO ALTERADO"
        objNeg.sbPersistir(objGrupo)
        Assert.Equal("GRUPO ALTERADO", objNeg.fnConsulta01(1, 1, "G01").Single.Dscgrp)
        objNeg.sbExcluir(objGrupo)
        Assert.Empty(objNeg.fnConsulta01(1, 1, "G01"))
    End Sub

    <Fact>
    Public Sub Niveis_incluir_alterar_e_excluir()
        Dim objNeg As New negNivel(1, "ADMIN")
        objNeg.sbInserir(fnNivel(3, 1))
        Dim objNivel As basNivel = objNeg.fnConsulta01(1, 3, 1).Single
        Assert.Equal("PENDENTE", objNivel.Statuscalces)
        objNivel.Dscgrp = "NIVEL ALTERADO"
        objNeg.sbPersistir(objNivel)
        objNeg.sbPersistir(fnNivel(3, 2))
        Assert.Equal({"NIVEL ALTERADO", "NIVEL 2"}, objNeg.fnConsultaTodos.Where(Function(n) n.Tipo = 3).OrderBy(Function(n) n.Codigo).Select(Function(n) n.Dscgrp).ToArray)
        objNeg.sbExcluir(objNivel)
        Assert.Empty(objNeg.fnConsulta01(1, 3, 1))
    End Sub

End Class
