' Exercises the login screen and each user's most used menus against a database kept in a fresh
' temporary directory. The shared constructor sets the provider, database and company before any
' test runs. The fnLogin helper answers the modal login screen from a queue of answers and records
' the message the screen showed before each answer. The menu test adds a column, saves a menu tree
' for ADMIN and reads it back.
Imports System.IO
Imports Configuracao

''' <summary>
''' The login screen on the SQL Server stand-in, in a database of its own created from database/
''' (user ADMIN, password ADMIN, class A).
''' </summary>
Public Class negSegurancaTests

    Shared Sub New()
        ' A new GUID in the path gives every load of this class a directory no earlier run used,
        ' so rows from past runs cannot affect the assertions.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_seg_Seguranca.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Config.Empresa = 1
    End Sub

    ''' <summary>
    ''' Calls fnLogin and answers its screen with each login and password in turn (Nothing: Cancelar);
    ''' returns fnLogin's result and the messages the screen showed before each answer.
    ''' </summary>
    Private Shared Function fnLogin(p_strProjeto As String, p_strCodigo As String, p_arrRespostas As String()(), ByRef p_lstMensagens As List(Of String)) As String
        Dim lstMensagens As New List(Of String)
        Dim filRespostas As New Queue(Of String())(p_arrRespostas)
        ' The screen's fnLogin blocks this thread in a modal loop. A WinForms Timer ticks on that
        ' same message loop, so it can still fill in and click the screen.
        Dim tmrResponde As New Timer With {.Interval = 300}
        AddHandler tmrResponde.Tick, Sub()
                                         ' OpenForms is copied with ToList because a click can
                                         ' close a form, which would change the collection during
                                         ' the loop.
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             ' Only forms holding txtUsuario are answered. Once
                                             ' the queue is empty, further ticks leave any screen
                                             ' untouched.
                                             If frmTela.Controls.ContainsKey("txtUsuario") AndAlso filRespostas.Count > 0 Then
                                                 ' The label is read before answering, so entry 0 is
                                                 ' the screen's opening text and each later entry is
                                                 ' its reply to the previous answer.
                                                 lstMensagens.Add(frmTela.Controls("lblMensagem").Text)
                                                 Dim arrResposta As String() = filRespostas.Dequeue
                                                 If arrResposta Is Nothing Then
                                                     CType(frmTela.Controls("btnCancelar"), Button).PerformClick()
                                                 Else
                                                     frmTela.Controls("txtUsuario").Text = arrResposta(0)
                                                     frmTela.Controls("txtSenha").Text = arrResposta(1)
                                                     CType(frmTela.Controls("btnEntrar"), Button).PerformClick()
                                                 End If
                                             End If
                                         Next
                                     End Sub
        tmrResponde.Start()
        Try
            Return sa_seg_Seguranca.negSeguranca.fnLogin(p_strProjeto, p_strCodigo)
        Finally
            tmrResponde.Stop()
            p_lstMensagens = lstMensagens
        End Try
    End Function

    <Fact>
    Public Sub Login_confere_a_senha_e_a_permissao()
        Dim lstMensagens As List(Of String) = Nothing

        ' The wrong password gives "Usuário ou senha inválidos.", then the lowercase "admin" with
        ' the right password is accepted and the result is "ADMIN".
        Assert.Equal("ADMIN", fnLogin("", "", {New String() {"ADMIN", "errada"}, New String() {"admin", "ADMIN"}}, lstMensagens))
        Assert.Equal({"", "Usuário ou senha inválidos."}, lstMensagens)

        ' An authorization for a task ADMIN may not do is refused; giving up returns "".
        Dim objDados As New BancoDados.Dados
        ' The task is blocked and needs class G, while ADMIN holds class A.
        objDados.sbExecutaComando("Insert Into TBAPM (EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE, CARTAO, SEQOBRIG) Values (1, 'TESTE', 'GERENTE', 'Só gerentes', 'Sim', 'G', 'Não', 'Não')")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
        ' ADMIN/ADMIN is refused for the task, and Nothing then clicks Cancelar, so
        ' lstMensagens(1) holds the refusal shown before cancelling.
        Assert.Equal("", fnLogin("TESTE", "GERENTE", {New String() {"ADMIN", "ADMIN"}, Nothing}, lstMensagens))
        Assert.Equal("Usuário ADMIN sem permissão para: Só gerentes.", lstMensagens(1))
    End Sub

    <Fact>
    Public Sub Menus_mais_utilizados_gravados_e_lidos()
        ' The column comes with the update 06044301 of 015, with the same statement.
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("alter table TBSEG add MenusMaisUtilizados xml null")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()

        ' Before anything is saved, the column reads as an empty ROOT menu.
        Dim objUsuario As sa_seg_Seguranca.basUsuario = New sa_seg_Seguranca.negUsuario(1, "ADMIN").fnConsultaUnico(1, "ADMIN")
        Assert.Equal("ROOT", objUsuario.MenusMaisUtilizados.Nome)
        Assert.Empty(objUsuario.MenusMaisUtilizados.SubMenus)

        Dim objMenu As New sa_glo_MenuElroro.clsMenu(objUsuario.MenusMaisUtilizados)
        objMenu.Nome = "Bancos"
        objMenu.Chamada = "MNUCAD_BANCO"
        objMenu.QtdUsos = 3
        objUsuario.MenusMaisUtilizados.SubMenus.Add(objMenu)
        Call New sa_seg_Seguranca.negUsuario(1, "ADMIN").sbAlteraMenusMaisUtilizados(1, "ADMIN", objUsuario.MenusMaisUtilizados)

        ' A fresh negUsuario reads the tree, so the assertions check what was stored in the
        ' database rather than the object still in memory.
        Dim objLido As sa_glo_MenuElroro.clsMenu = New sa_seg_Seguranca.negUsuario(1, "ADMIN").fnConsultaUnico(1, "ADMIN").MenusMaisUtilizados
        Assert.Equal("MNUCAD_BANCO", objLido.SubMenus.Single.Chamada)
        Assert.Equal(3, objLido.SubMenus.Single.QtdUsos)
    End Sub

End Class
