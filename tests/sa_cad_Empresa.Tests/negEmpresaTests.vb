' Exercises the company register against a database set up once per test process. The shared
' constructor picks a fresh temporary directory, selects the SQL Server provider and adds company
' 2 beside company 1, and both tests read that data. One test checks the full list, the filtered
' list, the single lookup and the error for an unknown code. The other drives the multiple-capture
' screen with a timer whose ticks run inside the screen's modal message loop.
Imports System.IO
Imports Configuracao

''' <summary>
''' The company register on the SQL Server stand-in, in a database of its own created from database/
''' (company 1) with a company 2 added.
''' </summary>
Public Class negEmpresaTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Empresa.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        Dim objDados As New BancoDados.Dados
        ' Runs once, before the first test builds an instance, so both tests see companies 1 and
        ' 2.
        objDados.sbExecutaComando("Insert Into TBPAR (EMPRESA, RAZSOCIAL, CGC) Values (2, 'FILIAL', '11222333000262')")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    <Fact>
    Public Sub Consultas_da_lista_e_de_uma_empresa()
        Dim objNegocio As New negEmpresa(1, "ADMIN")

        Assert.Equal({1, 2}, objNegocio.fnConsulta().Select(Function(emp) emp.Empresa).ToArray)
        Assert.Equal({2}, objNegocio.fnConsulta(New List(Of Integer) From {2, 9}).Select(Function(emp) emp.Empresa).ToArray)
        Assert.Equal("FILIAL", objNegocio.fnConsulta(2).Razsocial)
        ' A single lookup of an absent code raises an exception instead of returning an empty
        ' result.
        Assert.StartsWith("23 - ", Assert.Throws(Of Exception)(Function() objNegocio.fnConsulta(9)).Message)
        Assert.Equal("", objNegocio.fnConsultaLogotipo(1))
        objNegocio.Dispose()
    End Sub

    <Fact>
    Public Sub Tela_de_captura_devolve_as_marcadas()
        ' The capture screen is modal, so the call below blocks; a WinForms timer still ticks
        ' inside its loop and does the checking and accepting.
        Dim tmrMarca As New Timer With {.Interval = 300}
        AddHandler tmrMarca.Tick, Sub()
                                      For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                          Dim clbEmpresas As CheckedListBox = frmTela.Controls.OfType(Of CheckedListBox).FirstOrDefault
                                          If clbEmpresas IsNot Nothing Then
                                              ' Index 1 is the second entry; the assertion below
                                              ' expects only company 2 back, so company 2 must sit
                                              ' second in the list.
                                              clbEmpresas.SetItemChecked(1, True)
                                              frmTela.AcceptButton.PerformClick()
                                          End If
                                      Next
                                  End Sub
        tmrMarca.Start()
        Dim objSelecionadas As List(Of basEmpresa) = negEmpresa.sbChamaTelaCapturaMultipla(1, "ADMIN")
        tmrMarca.Stop()

        Assert.Equal({2}, objSelecionadas.Select(Function(emp) emp.Empresa).ToArray)
    End Sub

End Class
