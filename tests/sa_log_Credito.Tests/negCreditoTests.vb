' Checks that negCredito saves the instalments of one sequence, updates an instalment in place
' when the same object is saved again, and reads them back in instalment order, on a database
' built in a new directory once per class.
Imports System.IO
Imports Configuracao
Imports sa_log_Credito

''' <summary>
''' The instalments of a document (TBCRE) on the SQL Server stand-in, with a database created from database/ and
''' 015's update.
''' </summary>
Public Class negCreditoTests

    ''' <summary>
    ''' Runs once, before the first test. Each run gets its own new directory under the temp folder,
    ''' so no rows from earlier runs are seen. The update call must come after the provider and the
    ''' database name are set.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_log_Credito.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Credito"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    <Fact>
    Public Sub Parcelas_do_documento_sao_gravadas_alteradas_no_lugar_e_lidas_em_ordem()
        Dim objNegocio As New negCredito(1, "TESTE")
        Dim objSegunda As New basCredito With {.Empresa = 1, .Numped = 40, .Numparc = 2, .Dataparc = "20261230", .Valparc = 60.5, .Seq = 300,
                                               .Statusvertis = "PENDENTE", .Xmlcupom = XDocument.Parse("<XmlCupom><Tipo>ParceladoPedido</Tipo></XmlCupom>")}
        objNegocio.sbPersistir(objSegunda)
        objNegocio.sbPersistir(New basCredito With {.Empresa = 1, .Numped = 40, .Numparc = 1, .Dataparc = "20261130", .Valparc = 39.5, .Seq = 300, .Statusvertis = "PENDENTE"})
        objSegunda.Valparc = 70.25
        objNegocio.sbPersistir(objSegunda)

        ' Instalment 2 was saved first, yet the read gives 1 then 2. Re-saving objSegunda changed
        ' its value to 70.25 instead of adding a third row, and sequence 301 has no rows at all.
        Dim lstParcelas = objNegocio.fnConsultaSEQ(1, 300)
        Assert.Equal({1, 2}, lstParcelas.Select(Function(c) c.Numparc).ToArray)
        Assert.Equal(70.25, lstParcelas(1).Valparc)
        Assert.Equal("ParceladoPedido", lstParcelas(1).Xmlcupom.Root.Element("Tipo").Value)
        Assert.Empty(objNegocio.fnConsultaSEQ(1, 301))
    End Sub

End Class
