' Builds a one-page customer registration report as a print job and sends it either to the
' printing path or to a PDF file. Both public entry points create a printing object, ask
' fnMontaImpressao for a job, and hand that job to the printing object. fnMontaImpressao combines
' an A4 portrait configuration with two parts built from the same report object: a fixed layout of
' frame, shaded section bars, header and field labels from fnMontaEstrutura, and a list of page
' data holding the customer's values from fnMontaDados and fnMontaPagina. Each label and its value
' share a y coordinate, with the value at a larger x. The last job and printing object are kept in
' class fields shared by both entry points.
Imports sa_cad_Cliente.basRelatorioDeCliente

Public Class negRelatorioRelatorioDeCliente

    ''' <summary>
    ''' Holds the job most recently returned by fnMontaImpressao. It is overwritten on each print or
    ''' PDF call and is never reset to Nothing.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' A new instance is created at the start of each entry point and released after the printing
    ''' call returns. If that call throws, the field keeps the reference until the next call
    ''' replaces it.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    Const CONST_IntQtdLinhas As Integer = 1

    ''' <summary>
    ''' Margins copied into the job configuration. They use the same units as the page size in
    ''' fnMontaImpressao (210 by 297, which is A4 in millimetres).
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' Sends the report to the printer path. p_blnVisualizar becomes the job's Preview flag. Any
    ''' exception from building or printing is rethrown to the caller.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatorioDeCliente As basRelatorioDeCliente, p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New Impressao.NegImprimir

            ' The job must be fully assembled (configuration, structure and page data) before it
            ' is handed to the printing object on the next line.
            objImpressao = fnMontaImpressao(p_objRelatorioDeCliente, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)

            ' Runs only when printing returned normally. An exception skips this line and goes
            ' straight to the Catch.
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report to the file at p_strCaminho instead of printing it. Preview is forced to
    ''' False because the output is a file. The rest of the job is built exactly as for printing.
    ''' </summary>
    Public Sub sbGerarPDF(ByVal p_objRelatorioDeCliente As basRelatorioDeCliente,
                          ByVal p_strCaminho As String)
        Try


            objNegImpressao = New Impressao.NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioDeCliente, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assembles the complete job. Fixed settings come first, then the structure and the page data,
    ''' both taken from the same report object. The dialog flag is set to True whatever the caller
    ''' passes.
    ''' </summary>
    Private Function fnMontaImpressao(p_objRelatorioDeCliente As basRelatorioDeCliente, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try

            Dim objRetorno As New Impressao.basImpressao
            objRetorno.Configuracao.Preview = p_blnVisualizar
            objRetorno.Configuracao.ExibeDialogo = True
            objRetorno.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
            ' Height 297 and width 210 with Retrato orientation give an upright A4 page. The frame
            ' in fnMontaEstrutura is sized to fit inside these numbers.
            objRetorno.Configuracao.Tamanho.Altura = 297
            objRetorno.Configuracao.Tamanho.Largura = 210
            objRetorno.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            objRetorno.Configuracao.BordaSuperior = CONST_BordaSuperior

            ' Structure and data are built independently of each other. Their coordinates only
            ' line up because both methods use the same row positions.
            objRetorno.Estrutura = fnMontaEstrutura(p_objRelatorioDeCliente)
            objRetorno.Dados = fnMontaDados(p_objRelatorioDeCliente)
            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Builds the parts of the page that do not depend on the customer: borders, shaded bars,
    ''' section titles and field labels. Only the header values Empresa, Data, Hora and Pagina are
    ''' read from the report. The rest are literals.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objRelatorioDeCliente As basRelatorioDeCliente) As Impressao.basEstrutura
        Try
            Dim objRetorno As New Impressao.basEstrutura

            ' Outer frame. 287 and 200 are the page's 297 by 210 less 10 each. With the 5-unit
            ' left and top margins, this leaves 5 units free on the right and bottom sides as
            ' well.
            objRetorno.sbAdicionaRetangulo(Color.Black, 0.25, 287, 200, 0, 0)

            ' Shaded bar 199.5 wide starting at x 0.25, so it ends at 199.75, inside the 200-wide
            ' frame. It is 5 tall and starts at y 10.25, just below the header rule drawn at y 10.
            objRetorno.sbAdicionaRetangulo(Color.Silver, 0, 5, 199.5, 0.25, 10.25, Color.Silver)

            ' The remaining section bars start at y 50, 75 and 110. Each section title below is
            ' placed 2.5 lower, at 52.5, 77.5 and 112.5, so the title sits inside its bar. The
            ' first title, at y 13, is 2.75 below its bar.
            objRetorno.sbAdicionaRetangulo(Color.Silver, 0, 5, 199.5, 0.25, 50, Color.Silver)
            objRetorno.sbAdicionaRetangulo(Color.Silver, 0, 5, 199.5, 0.25, 75, Color.Silver)
            objRetorno.sbAdicionaRetangulo(Color.Silver, 0, 5, 199.5, 0.25, 110, Color.Silver)

            ' Horizontal rule from x 0 to x 200 at y 10. It separates the header band (title,
            ' company and date block, y 2 to 8) from the body.
            objRetorno.sbAdicionaLinha(Color.Black, 0.25, 0, 10, 200, 10)

            ' Each sbAdicionaTexto call adds a text element, and the following
            ' Textos.Last.sbAdicionaValor fills that element. Each pair must stay together in this
            ' order, or a value would land in the wrong element. The title is at x 100, half the
            ' 200-wide frame, with centred alignment.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 5, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("CADASTRO DE CLIENTE")

            ' Header labels use size 6. Their values start 12 units to the right (label at x 2,
            ' value at x 14) on the same y.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 2, 2, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("EMPRESA:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 14, 2, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Empresa)

            ' Right-hand header block: labels at x 175 and values at x 185, on rows y 2, 5 and 8,
            ' three units apart.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 175, 2, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("DATA:")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 185, 2, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Data)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 175, 5, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("HORA:")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 185, 5, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Hora)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 175, 8, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("PÁGINA:")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 6, 185, 8, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            ' The page value shown in the header is read from the report data, not from the page
            ' counter in fnMontaDados.
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Pagina)

            ' Section titles at x 2 use size 8 bold. They are placed inside the shaded bars drawn
            ' above.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 2, 13, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Dados do Cliente")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 2, 52.5, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Endereço")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 2, 77.5, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Contato")
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 2, 112.5, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Informações Fiscais")

            ' First section, left column: labels at x 4 on rows 5 units apart, from y 20 to y 45.
            ' fnMontaPagina places the matching values at x 50 on the same rows.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Codigo:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 25, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Razão Social:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 30, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Nome Fantasia:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 35, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Inscrição Estadual:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 40, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Inscrição Estadual Reduzida:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 45, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Código CNAE:")


            ' First section, right column: labels at x 120 on the same rows y 20 to 45. Their
            ' values are placed at x 155 in fnMontaPagina.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("CPF / CNPJ:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 25, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Data de Nascimento:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 30, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Sexo:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 35, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Estado Civil:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 40, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Escolaridade:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 45, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Situcação:")

            ' Address labels on rows y 60, 65 and 70. Their values start at x 25, closer to the
            ' label than in the other sections.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 60, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Endereço:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 65, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Cidade:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 70, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("CEP:")

            ' Contact labels share one row at y 85 (Telefone at x 4, E-mail at x 50, Site at x
            ' 120). Their values are stacked underneath from y 90, not placed beside the labels.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 85, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Telefone:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 85, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("E-mail:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 120, 85, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Site:")

            ' Fiscal labels on rows y 120 to 135, 5 apart. Values go at x 50 on the same rows.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 120, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Simples Nacional:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 125, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Em Zona Especial:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 130, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Franquia:")

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 135, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False)
            objRetorno.Textos.Last.sbAdicionaValor("Zona Franca de Manaus:")


            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a list with exactly one page, built by fnMontaPagina. The report has no multi-page
    ''' path.
    ''' </summary>
    Private Function fnMontaDados(p_objRelatorioDeCliente As basRelatorioDeCliente) As List(Of Impressao.basDadoPagina)
        Try

            Dim objRetorno As New List(Of Impressao.basDadoPagina)

            Dim intNumPagina As Integer = 1
            objRetorno.Add(fnMontaPagina(p_objRelatorioDeCliente,
                                         intNumPagina))

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the customer-specific text for the single page. Each entry mirrors a label in
    ''' fnMontaEstrutura by y coordinate, so moving a row means changing both methods. Unlike the
    ''' structure calls, these sbAdicionaTexto calls take one more trailing argument, passed as 0.
    ''' </summary>
    Private Function fnMontaPagina(p_objRelatorioDeCliente As basRelatorioDeCliente,
                                   p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try


            Dim objRetorno As New Impressao.basDadoPagina

            ' Left-column values at x 50, 46 units right of their labels at x 4. Rows y 20 to 45
            ' match the labels for code, company name, trade name, state registrations and CNAE.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 20, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Codigo)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 25, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.RazaoSocial)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 30, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.NomeFantasia)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.InscricaoEstadual)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 40, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.InscricaoEstadualReduzida)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 45, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.CNAE)


            ' Right-column values at x 155, 35 units right of their labels at x 120, on rows y 20
            ' to 45.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 20, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.CNPJ)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 25, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.DanaNascimento)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 30, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Sexo)


            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.EstadoCivil)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 40, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Escolaridade)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 45, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Situacao)


            ' Address, city and CEP values at x 25 on rows y 60, 65 and 70, the same rows as their
            ' labels.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 25, 60, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Endereco)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 25, 65, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Cidade)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 25, 70, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.CEP)

            ' Four phone slots at x 6, two units right of the Telefone label, on rows y 90, 95,
            ' 100 and 105. A fifth phone would need a new row and would approach the fiscal bar at
            ' y 110.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 6, 90, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Telefone1)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 6, 95, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Telefone2)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 6, 100, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Telefone3)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 6, 105, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Telefone4)

            ' Three e-mail slots at x 52, two units right of the E-mail label at x 50, on rows y
            ' 90 to 100.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 52, 90, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Email1)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 52, 95, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Email2)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 52, 100, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Email3)

            ' Single site value at x 122, under the Site label at x 120, on the first contact
            ' value row.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 122, 90, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Site)

            ' Fiscal values at x 50 on rows y 120 to 135. They match the Simples Nacional, Zona
            ' Especial, Franquia and Zona Franca labels in order.
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 120, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Simples)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 125, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.EmZonaEspecial)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 130, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.Franquia)

            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 50, 135, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objRetorno.Textos.Last.sbAdicionaValor(p_objRelatorioDeCliente.Dados.ZonaFranca)

            ' The finished page becomes the only element of the list built in fnMontaDados.
            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
