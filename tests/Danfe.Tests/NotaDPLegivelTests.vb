Imports System.IO
Imports Danfe

Partial Public Class DanfeTests

    ''' <summary>Os valores do anunciante ficam no meio das suas caixas e os títulos acima delas: nenhum valor sob o título seguinte.</summary>
    <Fact>
    Public Sub NotaDPValoresDentroDasCaixasSobOsTitulos()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")

        Call New Imprimir().fnGerarPDF_NotaDP(fnNotaDP("ANUNCIANTE_CAIXAS_NOTADP"), "TV_CLUBE", strPdf)

        Dim strTexto As String = fnTextoDoPdf(strPdf)
        Assert.Matches("(?m)^ANUNCIANTE_CAIXAS_NOTADP +11\.222\.333/0001-81 *$", strTexto)
        Assert.Matches("(?m)^RECIFE +PE *$", strTexto)
        Assert.Matches("(?m)^CO-RESPONSÁVEL *$", strTexto)
    End Sub

    ''' <summary>A fatura da Rádio Brividor Clube traz a data de emissão ao lado do seu título.</summary>
    <Fact>
    Public Sub NotaDPRadioBrividorClubeTrazDataDeEmissao()
        Dim strPdf As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")

        Call New negRelatorioNotaDP().sbGerarPDF(New basNotaDP(XDocument.Parse(fnNotaDP("ANUNCIANTE_BRIVIDOR_NOTADP"))), enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE, strPdf)

        Assert.Matches("DATA EMISSÃO: +10/12/2026", fnTextoDoPdf(strPdf))
    End Sub

End Class
