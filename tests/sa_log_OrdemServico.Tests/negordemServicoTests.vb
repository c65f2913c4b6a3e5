Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_log_OrdemServico

''' <summary>Ordens de serviço pelo negordemServico e seus itens e histórico, sobre o SQL Server stand-in.</summary>
Public Class negordemServicoTests

    Private Shared ReadOnly strPasta As String = Path.Combine(Path.GetTempPath, "sa_log_OrdemServico.Tests", Guid.NewGuid.ToString("N"))

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(strPasta, "banco"))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        ' As tabelas da ordem de serviço vêm das atualizações do 015, como na partida.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, 10, 'F', 'CLIENTE DE TESTE', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '12345678909')", False)
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnNovaOrdem(ByVal p_strProblema As String) As basordemServico
        Return New basordemServico With {.Codcli = 10, .Retorno = "NAO", .Categoria = "AVULSO", .Problema = p_strProblema,
                                         .Material = "CABO", .Status = "PENDENTE", .Dtabertura = "20261201", .Hrabertura = "080000",
                                         .Dtatu = "", .Hratu = "", .PrevisaoEntrega = 48, .CodAtendente = 1, .CodVendedor = 2}
    End Function

    Private Shared Function fnEquipamento(ByVal p_strSerie As String) As basordemServicoItm
        Return New basordemServicoItm With {.Coditem = "", .Descricao = "BALANCA", .Numeroserie = p_strSerie, .Situacaolacre = "REGULAR",
                                            .Situacaoserie = "REGULAR", .Quantidade = 1, .Dtatu = "", .Hratu = "", .Utilizado = "NAO"}
    End Function

    ''' <summary>Abertura (Incluir): cabeçalho e equipamento com o número seguinte; a consulta da tela os acha pelo cliente e pela série.</summary>
    <Fact>
    Public Sub Ordem_incluida_e_achada_pela_consulta()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim intPrimeira As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("NAO LIGA"), New List(Of basordemServicoItm) From {fnEquipamento("SER-1")}))
        Dim intSegunda As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("VISOR APAGADO"), New List(Of basordemServicoItm) From {fnEquipamento("SER-2")}))
        Assert.Equal(intPrimeira + 1, intSegunda)

        Dim lstAchadas As List(Of basOrdemServicoCompleta) = objNegocio.fnConsultaOS("", "SER-2", "", "10", "", "PENDENTE", "GERAL", "GERAL", "", "", "", "", "")
        Dim objOrdem As basOrdemServicoCompleta = Assert.Single(lstAchadas)
        Assert.Equal(intSegunda, objOrdem.Idordemservico)
        Assert.Equal("VISOR APAGADO", objOrdem.Problema.Trim)
        Assert.Equal("CLIENTE DE TESTE", objOrdem.RazSocial.Trim)
        Assert.Equal(2, objOrdem.CodVendedor)
        Assert.Equal("SER-2", New negordemServicoItm(1, "TESTE").fnConsultaItemOs(intSegunda).Single.Numeroserie.Trim)
    End Sub

End Class
