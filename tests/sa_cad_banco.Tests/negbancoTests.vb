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

End Class
