Imports sa_log_OrdemServico

Partial Public Class negordemServicoTests

    ''' <summary>Recibo de entrada: cada valor começa à direita do seu rótulo, como no recibo de saída, sem escrever por cima dele.</summary>
    <Fact>
    Public Sub Recibo_de_entrada_com_os_valores_ao_lado_dos_rotulos()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("BALANCA NAO ZERA")
        objOrdem.CodAtendente = 7
        Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-78")}))
        Dim objCompleta As basOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", CStr(intId)).Single

        Dim strTexto As String = fnImprimeNoPdf(Sub() objNegocio.sbImprimirOsEntrada(objCompleta, ""), "SER-78")
        For Each strEsperado In {"Cliente: +CLIENTE DE TESTE", "Endereço: +RUA DAS FLORES", "Bairro: +CENTRO", "Cidade: +SAO PAULO", "CNPJ/CPF: +\d",
                                 "Atendimento: +ATENDENTE SETE", "Data de Entrada: +\d\d/\d\d/\d{4}"}
            Assert.Matches(strEsperado, strTexto)
        Next
    End Sub

    ''' <summary>Recibo de entrada: a primeira linha do produto e a do defeito saem ao lado de "Produto:" e de "Defeito Reportado:".</summary>
    <Fact>
    Public Sub Recibo_de_entrada_com_produto_e_defeito_ao_lado_dos_rotulos()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("TARA ERRADA")
        objOrdem.CodAtendente = 7
        Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-79")}))
        Dim objCompleta As basOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", CStr(intId)).Single

        Dim strTexto As String = fnImprimeNoPdf(Sub() objNegocio.sbImprimirOsEntrada(objCompleta, ""), "SER-79")
        Assert.Matches("Produto: +BALANCA", strTexto)
        Assert.Matches("Defeito Reportado: +TARA ERRADA", strTexto)
    End Sub

End Class
