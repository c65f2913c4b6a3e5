Imports System.IO
Imports Configuracao

''' <summary>
''' The bank account register on the SQL Server stand-in, in a database of its own created from
''' database/ and brought up to date by 015.
''' </summary>
Public Class negbancoTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_banco.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' The columns 015 adds to TBBAN, as at the program's start.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    <Fact>
    Public Sub Conta_gravada_alterada_e_listada_na_consulta()
        Dim objNegocio As New negbanco(1, "ADMIN")
        Dim objBanco As New basbanco
        objBanco.Empresa = 1
        objBanco.Codbco = "237"
        objBanco.Codage = "1234"
        objBanco.Codcta = "55555"
        objBanco.Nombco = "BRADESCO"

        ' The first save finds no row to change and inserts; the second changes it.
        objNegocio.sbPersistir(objBanco)
        objBanco.Nombco = "BANCO BRADESCO"
        objNegocio.sbPersistir(objBanco)
        Assert.Equal("BANCO BRADESCO", objNegocio.fnConsulta01(1, "237", "1234", "55555").Single.Nombco.Trim)

        ' The lookup screen lists the company's accounts.
        Dim intLinhas As Integer = -1
        Dim tmrLe As New Timer With {.Interval = 300}
        AddHandler tmrLe.Tick, Sub()
                                   For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                       Dim grdBancos As DataGridView = frmTela.Controls.Find("grdBancos", True).OfType(Of DataGridView).FirstOrDefault
                                       If grdBancos IsNot Nothing AndAlso intLinhas = -1 Then intLinhas = grdBancos.Rows.Count
                                       frmTela.Close()
                                   Next
                               End Sub
        tmrLe.Start()
        negbanco.sbAbriTelaConsulta(1, "ADMIN")
        tmrLe.Stop()
        Assert.Equal(1, intLinhas)

        ' The maintenance screen shows the account it is given.
        Dim strNome As String = Nothing
        Dim tmrManutencao As New Timer With {.Interval = 300}
        AddHandler tmrManutencao.Tick, Sub()
                                           For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                               If strNome Is Nothing Then strNome = frmTela.Controls.Find("txtNomeBanco", True).First.Text
                                               frmTela.Close()
                                           Next
                                       End Sub
        tmrManutencao.Start()
        negbanco.sbAbrirTelaAtualizacao(1, "ADMIN", objNegocio.fnConsulta01(1, "237", "1234", "55555").Single)
        tmrManutencao.Stop()
        Assert.Equal("BANCO BRADESCO", strNome.Trim)
    End Sub

    <Fact>
    Public Sub Conta_gravada_fora_da_transacao_resiste_ao_rollback_de_outra_conexao()
        ' The save runs outside the transaction ("on a connection of its own") and commits on its own, as on SQL Server:
        ' another connection's rollback, such as a permission check's, leaves the account saved (company 2: the
        ' lookup above lists company 1's).
        Dim objOutra As New BancoDados.Dados
        objOutra.fnExecutaComando("Select SISTEMA From TBADA")
        Dim objBanco As New basbanco With {.Empresa = 2, .Codbco = "341", .Codage = "4321", .Codcta = "77777", .Nombco = "ITAU"}
        Dim objNegocio As New negbanco(2, "ADMIN")
        objNegocio.sbPersistir(objBanco)
        objOutra.sbFazRollback()
        objOutra.sbFechaBanco()
        Assert.Equal("ITAU", objNegocio.fnConsulta01(2, "341", "4321", "77777").Single.Nombco.Trim)
    End Sub

    <Fact>
    Public Sub Contatos_da_conta_gravados()
        ' The maintenance screen's Contatos button opens them with the key "bank-branch" and type 4.
        Dim tmrContatos As New Timer With {.Interval = 300}
        Dim blnGravou As Boolean = False
        AddHandler tmrContatos.Tick, Sub()
                                         For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                             Dim grdContatos As DataGridView = frmTela.Controls.OfType(Of DataGridView).FirstOrDefault
                                             If grdContatos IsNot Nothing AndAlso Not blnGravou Then
                                                 CType(grdContatos.DataSource, DataTable).Rows.Add("MARIA", "COBRANCA", "GERENTE", "11", "33334444", "12", "")
                                                 blnGravou = True
                                                 Dim btnSalvar As Button = frmTela.Controls.OfType(Of Button).First(Function(btn) btn.Text = "Salvar")
                                                 frmTela.BeginInvoke(New Action(AddressOf btnSalvar.PerformClick))
                                             Else
                                                 frmTela.Close()
                                             End If
                                         Next
                                     End Sub
        tmrContatos.Start()
        sa_cad_CadastroGeral.negContato.sbAbrirTelaContatos(1, "ADMIN", "237-01234", 23701234, "BRADESCO", "4")
        tmrContatos.Stop()

        Dim objDados As New BancoDados.Dados
        Dim drwContato As DataRow = objDados.fnExecutaComando("Select SEQ, NOME, TELEFONE1 From TBCON Where EMPRESA = 1 And TIPO = '4' And CODIGO = '237-01234'").Tables(0).Rows.Cast(Of DataRow).Single
        objDados.sbFechaBanco()
        Assert.Equal("MARIA", drwContato.Item("NOME"))
        Assert.Equal("33334444", drwContato.Item("TELEFONE1"))
    End Sub

End Class
