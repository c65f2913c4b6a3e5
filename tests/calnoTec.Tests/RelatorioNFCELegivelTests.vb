Imports System.IO
Imports BancoDados
Imports Configuracao

Partial Public Class CaixaNFCETests

    ''' <summary>The terminal's movement report on the receipt's width: the operation, "NÃO É DOCUMENTO FISCAL" and the date
    ''' range centred whole, the company's CNPJ apart from its IE, the date and time right of "Data\Hora:".</summary>
    <Fact>
    Public Sub Relatorio_de_movimentacao_impresso_inteiro_sem_textos_sobrepostos()
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        Dim objDados As New Dados
        objDados.sbExecutaComando("Update TBPAR Set INSCESTAD = '111222333444' Where EMPRESA = 1", False)
        objDados.sbFazCommit()
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Call New calnoTec.negNFCE(1, "TESTE").sbRelatorioMovimentacao("20261215", "20261216", 7, "", 1, 1)
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "Relatório de Movimentação")
        Assert.Matches("11\.222\.333/0001-81 +111222333444", strTexto)
        Assert.Contains("NÃO É DOCUMENTO FISCAL", strTexto)
        Assert.Matches("15/12/2026 +A +16/12/2026", strTexto)
        Assert.Matches("Data\\Hora: +\d\d/\d\d/\d{4} \d\d:\d\d:\d\d", strTexto)
    End Sub

    ''' <summary>An order's separation slip (frmPedido's Separação) too long for one page: the first page holds all of its
    ''' lines, and the last ends with the order's lines and then the footer, which starts below them instead of over them.</summary>
    <Fact>
    Public Sub Separacao_em_duas_paginas_imprime_o_rodape_abaixo_dos_itens()
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        Dim objDocumento As New sa_log_Documento.basDocumentoExtendido With {.Empresa = 1, .Seq = 9871, .Numped = 5551}
        For intItem As Integer = 1 To 30
            objDocumento.Itens.Add(New sa_log_Documento.basItemDocumento With {.Empresa = 1, .Codmat = "SEP" & intItem, .Dscmat = "ITEM " & intItem, .Qtdmat = 1, .Valunit = 2, .Valtotal = 2})
        Next
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Call New calnoTec.negImpNFCE().sbImprimirSeparacao(objDocumento, 0)
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "Pedido: 5551")
        Assert.Matches("Doc\.: 9871\s[\s\S]*Operador", strTexto)
        Assert.Contains("SEP20 - ITEM 20", strTexto)
    End Sub

    ''' <summary>The text (pdftotext -layout) of the first PDF printed since p_dtmInicio that holds p_strMarca.</summary>
    Private Shared Function fnTextoImpresso(p_dtmInicio As Date, p_strMarca As String) As String
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            Dim strTexto As String = Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio).Select(
                Function(f)
                    Dim strArquivo As String = Path.GetTempFileName()
                    Process.Start("pdftotext", "-layout """ & f & """ """ & strArquivo & """").WaitForExit()
                    Return File.ReadAllText(strArquivo)
                End Function).FirstOrDefault(Function(t) t.Contains(p_strMarca))
            If strTexto IsNot Nothing Then Return strTexto
        Next
        Return ""
    End Function

End Class
