''' <summary>
''' Builds the service-order entry report and sends it to one of three outputs: the printer or
''' preview, a PDF file, or a delimited text file. The print and PDF paths both call
''' fnMontaImpressao, which sets up the page and combines two pieces. fnMontaEstrutura supplies the
''' fixed lines and labels shared by every page. fnMontaDados supplies one page per record, each
''' built by fnMontaPagina, with value columns placed beside those labels. Several layout and value
''' choices depend on the OficinaSelecionada setting being "SIM", and the layout and data builders
''' test it separately, so the two must be changed together. The text export skips the print objects
''' and writes the records straight to disk.
''' </summary>
Public Class negRelatorioOsentrada

#Region " Atributos "
    ''' <summary>
    ''' Holds the most recently built layout; sbImprimir and sbGerarPDF each overwrite it on every
    ''' call.
    ''' </summary>
    Dim objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Printer object, created fresh at the start of each print or PDF call and cleared again after
    ''' a successful output.
    ''' </summary>
    Dim objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Records per page. With 1, every record after the first starts a new page, so N records give
    ''' N pages.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 1
    Const CONST_BordaEsquerda As Single = 0
    Const CONST_BordaSuperior As Single = 0

#End Region
#Region " Metodos "

    ''' <summary>
    ''' Builds the full layout and hands it to the print object; p_blnVisualizar becomes the Preview
    ''' flag, so the caller chooses between preview and printing.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objOsentrada As basOsentrada, ByVal p_blnVisualizar As Boolean)

        Try

            ' A new printer object is created each time, so nothing from an earlier output carries
            ' over.
            objNegImpressao = New Impressao.NegImprimir

            ' The layout must be fully built before sbImprimir is called, because the print object
            ' receives only the finished basImpressao.
            objImpressao = fnMontaImpressao(p_objOsentrada, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)

            ' Reached only on success; if building or printing throws, the field keeps the
            ' instance until the next call replaces it.
            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Produces the same layout as sbImprimir but writes it to a PDF at p_strCaminho instead of
    ''' sending it to a printer.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objOsentrada As basOsentrada, ByVal p_strCaminho As String)

        Try

            objNegImpressao = New Impressao.NegImprimir

            ' Preview is forced off for the PDF, but ExibeDialogo is still set to True because
            ' fnMontaImpressao sets it for every output.
            objImpressao = fnMontaImpressao(p_objOsentrada, False)
            ' The target path is passed through unchanged; any folder or file handling happens
            ' inside the print library.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Exports the records as plain delimited text: one header line, then one line per record in
    ''' Dados, with every field joined by p_chrSeparador.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objOsentrada As basOsentrada, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)

        Try

            ' Append is False, so an existing file at the path is overwritten. Encoding.Unicode
            ' writes UTF-16 little-endian, so a reader of the file must expect that encoding
            ' rather than ANSI or UTF-8.
            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strLinha As String


            ' The header names appear in the exact order the loop below writes the values,
            ' including the defeito order 1, 3, 4, 5, 6, 2 and materials starting at 2. Any field
            ' added, removed or moved must change here and in the loop together, or the columns
            ' shift.
            strLinha = "cliente" & p_chrSeparador & _
            "endereco" & p_chrSeparador & _
            "bairro" & p_chrSeparador & _
            "cidade" & p_chrSeparador & _
            "telefone" & p_chrSeparador & _
            "celular" & p_chrSeparador & _
            "cnpjcpf" & p_chrSeparador & _
            "usuario" & p_chrSeparador & _
            "categoria" & p_chrSeparador & _
            "nserie" & p_chrSeparador & _
            "produto1" & p_chrSeparador & _
            "produto2" & p_chrSeparador & _
            "produto3" & p_chrSeparador & _
            "produto4" & p_chrSeparador & _
            "material2" & p_chrSeparador & _
            "material3" & p_chrSeparador & _
            "material4" & p_chrSeparador & _
            "material5" & p_chrSeparador & _
            "material6" & p_chrSeparador & _
            "defeito1" & p_chrSeparador & _
            "defeito3" & p_chrSeparador & _
            "defeito4" & p_chrSeparador & _
            "defeito5" & p_chrSeparador & _
            "defeito6" & p_chrSeparador & _
            "defeito2" & p_chrSeparador & _
            "dataEntrega" & p_chrSeparador & _
            "previsao" & p_chrSeparador & _
            "clienteAss" & p_chrSeparador & _
            "dataCompleta" & p_chrSeparador & _
            "numeroOrdem"

            ' The header line is written even when Dados is empty, so an empty export still
            ' produces a one-line file.
            sw.WriteLine(strLinha)


            ' Each record gives exactly one output line with 30 fields and 29 separators, because
            ' the last field, numeroOrdem, has no trailing separator.
            For i As Integer = 0 To p_objOsentrada.Dados.Count - 1

                ' Values are concatenated as they are, with no trimming, quoting or escaping, so
                ' whatever text each field holds lands directly between the separators.
                strLinha = p_objOsentrada.Dados(i).cliente & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).endereco & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).bairro & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).cidade & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).telefone & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).celular & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).cnpjcpf & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).usuario & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).categoria & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).nserie & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).produto1 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).produto2 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).produto3 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).produto4 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).material2 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).material3 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).material4 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).material5 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).material6 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).defeito1 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).defeito3 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).defeito4 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).defeito5 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).defeito6 & p_chrSeparador

                ' defeito2 comes after defeito6 to match its position in the header above.
                strLinha &= p_objOsentrada.Dados(i).defeito2 & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).dataEntrega & p_chrSeparador


                strLinha &= p_objOsentrada.Dados(i).previsao & p_chrSeparador


                strLinha &= p_objOsentrada.Dados(i).clienteAss & p_chrSeparador

                strLinha &= p_objOsentrada.Dados(i).dataCompleta & p_chrSeparador

                ' No separator follows the last field, so a line never ends with an empty trailing
                ' column.
                strLinha &= p_objOsentrada.Dados(i).numeroOrdem
                sw.WriteLine(strLinha)

            Next

            sw.Close()
            End Using

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Assembles the complete print job: page settings, the fixed structure shared by all pages,
    ''' and the per-record pages. Both sbImprimir and sbGerarPDF depend on this single setup.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objOsentrada As basOsentrada, ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try

            Dim objImpressao As New Impressao.basImpressao
            ' Only this flag differs between the preview and print calls; the PDF path always
            ' passes False.
            objImpressao.Configuracao.Preview = p_blnVisualizar
            ' Set unconditionally, so the dialog flag is on for printing, preview and PDF alike.
            objImpressao.Configuracao.ExibeDialogo = True
            objImpressao.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
            ' Portrait page with height 297 and width 210. The coordinates used in the layout
            ' methods (x up to 200, y up to 287) stay within this size.
            objImpressao.Configuracao.Tamanho.Altura = 297
            objImpressao.Configuracao.Tamanho.Largura = 210
            objImpressao.Configuracao.BordaEsquerda = 0
            objImpressao.Configuracao.BordaSuperior = 0
            ' The structure is built once and belongs to the whole job, so its labels and lines
            ' repeat on every page that fnMontaDados creates.
            objImpressao.Estrutura = fnMontaEstrutura(p_objOsentrada)
            ' The structure is built before the pages, so both workshop-mode lookups run in that
            ' order. If either lookup throws, no partial job is returned.
            objImpressao.Dados = fnMontaDados(p_objOsentrada)

            Return objImpressao

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Draws the static parts of the form: horizontal rules, the company header, field labels and
    ''' the closing text or signature lines. In sbAdicionaTexto the two numbers after the font size
    ''' are x then y, and each label lines up with a value column of the same y in fnMontaPagina.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objOsentrada As basOsentrada) As Impressao.basEstrutura

        Try
            ' This service-order object is used only in workshop mode, where the form looks up the
            ' order record.
            Dim negOs As New negordemServico(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Dim objEstrutura As New Impressao.basEstrutura

            ' adiciona linhas
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 60, 200, 60)
            ' Each rule runs from x 10 to x 200 at a fixed y. Rules at 26, 50 and 60 frame the
            ' customer block, and y 26 separates it from the company header.
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 50, 200, 50)
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 26, 200, 26)

            ' Rules at 115 and 145 enclose the reported-defect block, whose label is at 122 and
            ' values run from 122 to 142.
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 115, 200, 115)
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 145, 200, 145)

            ' This rule sits just above the "Observação:" label at y 230.
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 225, 200, 225)

            ' The workshop setting changes the bottom of the form. "SIM" gives two short signature
            ' lines side by side at y 282 for the technician labels added later. Any other value
            ' gives one longer line at 282 and a line at 254.
            If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                ' Left and right technician signature lines. Their midpoints match the " Ass.
                ' Técnico 1" and " Ass. Técnico 2" labels placed at x 70 and 150, y 287.
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 50, 282, 120, 282)
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 130, 282, 200, 282)
            Else
                ' In non-workshop mode the CLIENTEASS value is drawn at (140, 286), just under
                ' this line. fnMontaDados fills that value only in this mode.
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 90, 282, 190, 282)
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 114, 254, 200, 254)
            End If

            ' The rule at y 265 separates the observation area from the entry date and forecast
            ' lines at 272 and 278.
            objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 265, 200, 265)

            ' texto primeira linha
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 16, 82, 6, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Ordem de Serviço")

            ' The company header lines at x 52, y 14 to 22, sit to the right of the logo image
            ' that fnMontaPagina places on every page.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 52, 14, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor(p_objOsentrada.Cabecalho.NomeEmpresa.Trim)

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 52, 18, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor(p_objOsentrada.Cabecalho.EnderecoEmpresa & " - " & p_objOsentrada.Cabecalho.TelefoneEmpresa)

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 52, 22, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' The label text contains "Inscrição: " followed by an extra " ", so the state
            ' registration is printed after two spaces.
            objEstrutura.Textos.Last().sbAdicionaValor("CNPJ: " & p_objOsentrada.Cabecalho.CNPJEmpresa & " - Inscrição: " & " " & p_objOsentrada.Cabecalho.InscEsEmpresa)

            ' Left-column labels start at x 10 and are spaced 4 apart from y 30 to 46. Their
            ' values are drawn at x 23 to 27 on the same y by fnMontaPagina.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 30, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Cliente:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 34, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Endereço:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 38, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Bairro:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 42, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Cidade:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 46, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Telefone:")

            ' "Atendimento:" at y 55 is paired with the USUARIO value column at (35, 55), so the
            ' user is printed under this label.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 55, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Atendimento:")

            ' In workshop mode the label at y 68 reads "Centro de Custo:" in size 8 instead of "Nº
            ' de Série:". Both share the NSERIE value column, which fnMontaDados fills with the
            ' cost center when integration is also on.
            If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then

                Dim objConsulta As basOrdemServicoCompleta

                ' This branch needs Dados to hold at least one record and the query to return at
                ' least one row, because both are indexed at (0). An empty result makes the
                ' indexing throw, and the whole layout build fails.
                objConsulta = negOs.fnConsultaOS("Codigo da O.S.", p_objOsentrada.Dados(0).numeroOrdem)(0)
                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 10, 68, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("Centro de Custo:")

            Else
                ' Non-workshop label for the same y 68 slot, paired with the serial number value.
                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 68, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("Nº de Série:")
            End If


            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 74, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Produto:")

            ' The material values start at y 94, just below this label at y 90, and run in steps
            ' of 4 down to y 110, above the rule at 115.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 90, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Material Deixado:")

            ' The DEFEITO1 value is drawn on this label's line at x 40. The other defect values
            ' follow below it at x 11, stepping by 4 to y 142.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 122, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Defeito Reportado:")

            ' In workshop mode this observation area gets four blank writing lines. Otherwise it
            ' gets the fixed legal notice text.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 230, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Observação:")

            ' Four blank lines spaced 6 apart, from y 238 to 256, stopping at x 190.
            If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 238, 190, 238)
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 244, 190, 244)
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 250, 190, 250)
                objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 256, 190, 256)
            Else
                ' The notice is split into three text elements at y 238, 242 and 246, because each
                ' sbAdicionaTexto holds one line of text. Changing the wording means rebalancing
                ' the split by hand.
                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 238, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("A não retirada no periodo de 90(noventa) dias, após abertura desta O.S, será considerada depósito abandonado, assim ficamos ")

                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 242, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("autorizados a dispor da melhor forma que nos convier, conforme o ARTIGO 1275, sem prejuízo do disposto do ART. 1278 do ")

                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 246, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("CÓDIGO CIVIL BRASILEIRO, a fim de ressarcir-se dos enventuais prejuízos havidos.")

                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 253, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor("RECONHEÇO E ESTOU DE ACORDO COM OS TERMOS ACIMA. Ass.")
            End If

            ' This text element holds only spaces at y 220, so nothing visible is printed there.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 220, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("                   ")

            ' The DATAENTREGA value is drawn at (40, 272) on this label's line, and PREVISAO at
            ' (28, 278) under the "Previsão:" label.
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 272, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Data de Entrada:")

            ' The technician signature labels are added only in workshop mode, matching the paired
            ' signature lines drawn for "SIM" above.
            If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 70, 287, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor(" Ass. Técnico 1")
                objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 150, 287, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last().sbAdicionaValor(" Ass. Técnico 2")
            End If

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 278, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Previsão:")


            ' Right-column labels at x 120 share their y values with left-column labels, pairing
            ' CNPJ/CPF with Cliente (30), Celular with Telefone (46) and Categoria with
            ' Atendimento (55).
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 120, 46, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Celular:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 120, 30, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("CNPJ/CPF:")

            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 120, 55, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Categoria:")


            ' The order number label sits at (152, 22) on the same line as the company
            ' registration text, and its value is drawn at (173, 22).
            objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 152, 22, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last().sbAdicionaValor("Nº ORDEM:")

            Return objEstrutura

        Catch ex As Exception

            Throw ex

        End Try


    End Function

    ''' <summary>
    ''' Returns one page per record while CONST_IntQtdLinhas is 1, filling each page's named columns
    ''' with that record's values. The first page is created before the loop, so an empty Dados
    ''' still returns one page with no values.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objOsentrada As basOsentrada) As List(Of Impressao.basDadoPagina)
        Try
            ' The cost center and service-order objects are created on every call but used only
            ' when both the workshop and integration settings are "SIM".
            Dim negCCUSTO As New negCentroCusto(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim negOs As New negordemServico(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Dim objRetorno As List(Of Impressao.basDadoPagina)
            Dim intNumPagina As Integer
            Dim intLinhaAtual As Integer


            ' intLinhaAtual counts records on the current page and intNumPagina numbers the pages.
            ' Both start fresh for each report.
            objRetorno = New List(Of Impressao.basDadoPagina)
            intNumPagina = 1
            intLinhaAtual = 0

            ' The first page is added up front so that objRetorno.Last always exists inside the
            ' loop.
            objRetorno.Add(fnMontaPagina(p_objOsentrada, intNumPagina))

            For i = 0 To p_objOsentrada.Dados.Count - 1
                ' Page break check. With a limit of 1, record 0 goes on page 1 and leaves
                ' intLinhaAtual at 1, so record 1 opens page 2. Three records give pages 1, 2 and
                ' 3.
                If intLinhaAtual >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    objRetorno.Add(fnMontaPagina(p_objOsentrada, intNumPagina))
                    intLinhaAtual = 0
                End If

                objRetorno.Last.sbAdicionaValorAColuna("CLIENTE", p_objOsentrada.Dados(i).cliente)
                objRetorno.Last.sbAdicionaValorAColuna("ENDERECO", p_objOsentrada.Dados(i).endereco)
                objRetorno.Last.sbAdicionaValorAColuna("BAIRRO", p_objOsentrada.Dados(i).bairro)
                objRetorno.Last.sbAdicionaValorAColuna("CIDADE", p_objOsentrada.Dados(i).cidade)
                objRetorno.Last.sbAdicionaValorAColuna("TELEFONE", p_objOsentrada.Dados(i).telefone)
                objRetorno.Last.sbAdicionaValorAColuna("CELULAR", p_objOsentrada.Dados(i).celular)
                objRetorno.Last.sbAdicionaValorAColuna("CNPJCPF", p_objOsentrada.Dados(i).cnpjcpf)
                objRetorno.Last.sbAdicionaValorAColuna("USUARIO", p_objOsentrada.Dados(i).usuario)
                objRetorno.Last.sbAdicionaValorAColuna("CATEGORIA", p_objOsentrada.Dados(i).categoria)

                ' Both settings must be "SIM" for the cost center to replace the serial number.
                ' `And` evaluates both comparisons, which has no side effect here.
                If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" And Configuracao.Config.IN_ElroroIntegrado = "SIM" Then

                    Dim objConsulta As basOrdemServicoCompleta
                    Dim strNomeCCUSTO As String

                    ' Looks up the full order by its number. Indexing the result at (0) requires
                    ' at least one match, otherwise the whole report build throws.
                    objConsulta = negOs.fnConsultaOS("Codigo da O.S.", p_objOsentrada.Dados(i).numeroOrdem)(0)
                    ' The cost center code from the order is resolved to its description, again
                    ' taking the first match, so a missing cost center also throws.
                    strNomeCCUSTO = negCCUSTO.fnConsultaTipo3(objConsulta.CCusto)(0).Descricao

                    ' The value is written as code, " - ", then description, in the NSERIE slot at
                    ' (35, 68), under the "Centro de Custo:" label.
                    objRetorno.Last.sbAdicionaValorAColuna("NSERIE", objConsulta.CCusto & " - " & strNomeCCUSTO)

                Else
                    objRetorno.Last.sbAdicionaValorAColuna("NSERIE", p_objOsentrada.Dados(i).nserie)
                End If


                objRetorno.Last.sbAdicionaValorAColuna("PRODUTO1", p_objOsentrada.Dados(i).produto1)
                objRetorno.Last.sbAdicionaValorAColuna("PRODUTO2", p_objOsentrada.Dados(i).produto2)
                objRetorno.Last.sbAdicionaValorAColuna("PRODUTO3", p_objOsentrada.Dados(i).produto3)
                objRetorno.Last.sbAdicionaValorAColuna("PRODUTO4", p_objOsentrada.Dados(i).produto4)

                objRetorno.Last.sbAdicionaValorAColuna("MATERIAL2", p_objOsentrada.Dados(i).material2)
                objRetorno.Last.sbAdicionaValorAColuna("MATERIAL3", p_objOsentrada.Dados(i).material3)
                objRetorno.Last.sbAdicionaValorAColuna("MATERIAL4", p_objOsentrada.Dados(i).material4)
                objRetorno.Last.sbAdicionaValorAColuna("MATERIAL5", p_objOsentrada.Dados(i).material5)
                objRetorno.Last.sbAdicionaValorAColuna("MATERIAL6", p_objOsentrada.Dados(i).material6)

                ' The defect values are added in numeric order here, while their page positions
                ' come from the y values given in fnMontaPagina.
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO1", p_objOsentrada.Dados(i).defeito1)
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO2", p_objOsentrada.Dados(i).defeito2)
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO3", p_objOsentrada.Dados(i).defeito3)
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO4", p_objOsentrada.Dados(i).defeito4)
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO5", p_objOsentrada.Dados(i).defeito5)
                objRetorno.Last.sbAdicionaValorAColuna("DEFEITO6", p_objOsentrada.Dados(i).defeito6)
                objRetorno.Last.sbAdicionaValorAColuna("DATAENTREGA", p_objOsentrada.Dados(i).dataEntrega)
                objRetorno.Last.sbAdicionaValorAColuna("PREVISAO", p_objOsentrada.Dados(i).previsao)
                ' CLIENTEASS is filled only outside workshop mode, the only mode whose layout
                ' draws the line above it at (90–190, 282).
                If Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada <> "SIM" Then
                    objRetorno.Last.sbAdicionaValorAColuna("CLIENTEASS", p_objOsentrada.Dados(i).clienteAss)
                End If
                ' DATACOMPLETA is drawn at (15, 260) with no label, in the space between the
                ' observation area and the rule at 265.
                objRetorno.Last.sbAdicionaValorAColuna("DATACOMPLETA", p_objOsentrada.Dados(i).dataCompleta)
                objRetorno.Last.sbAdicionaValorAColuna("NUMEROORDEM", p_objOsentrada.Dados(i).numeroOrdem)


                ' Counted after all columns are filled, so the page break check at the top of the
                ' next iteration sees this record as already placed.
                intLinhaAtual += 1

            Next

            ' The page list holds at least one page whatever the input, because of the page
            ' created before the loop.
            Return objRetorno

        Catch ex As Exception

            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Creates one empty page with its images and the named value columns at fixed positions. The
    ''' column names must exactly match the names that fnMontaDados uses with
    ''' sbAdicionaValorAColuna.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objOsentrada As basOsentrada, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try

            Dim objRetorno As New Impressao.basDadoPagina

            ' adiciona imagem tabela
            objRetorno.sbAdicionaImagem(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Imagem\texto.png", 77, 190, 10, 146)
            ' Both image paths are built from the root of the drive the application starts from,
            ' not from the application folder, so the images must exist in that fixed folder on
            ' the same drive.
            objRetorno.sbAdicionaImagem(IO.Path.GetPathRoot(Application.StartupPath) & "Elroro\Imagem\logo.png", 15, 40, 10, 7)

            ' Adiciona coluna cabecalho
            objRetorno.sbAdicionaColuna("CLIENTE", System.Drawing.Color.Black, "ARIAL", 9, 23, 30, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("ENDERECO", System.Drawing.Color.Black, "ARIAL", 9, 27, 34, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("BAIRRO", System.Drawing.Color.Black, "ARIAL", 9, 23, 38, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("CIDADE", System.Drawing.Color.Black, "ARIAL", 9, 23, 42, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("TELEFONE", System.Drawing.Color.Black, "ARIAL", 9, 27, 46, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("CELULAR", System.Drawing.Color.Black, "ARIAL", 9, 137, 46, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objRetorno.sbAdicionaColuna("CNPJCPF", System.Drawing.Color.Black, "ARIAL", 9, 141, 30, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("USUARIO", System.Drawing.Color.Black, "ARIAL", 9, 35, 55, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("CATEGORIA", System.Drawing.Color.Black, "ARIAL", 9, 140, 55, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' NSERIE at (35, 68) serves both the serial number and the cost center text;
            ' fnMontaDados chooses which value to store.
            objRetorno.sbAdicionaColuna("NSERIE", System.Drawing.Color.Black, "ARIAL", 9, 35, 68, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("PRODUTO1", System.Drawing.Color.Black, "ARIAL", 9, 30, 74, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("PRODUTO2", System.Drawing.Color.Black, "ARIAL", 9, 11, 78, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("PRODUTO3", System.Drawing.Color.Black, "ARIAL", 9, 11, 82, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("PRODUTO4", System.Drawing.Color.Black, "ARIAL", 9, 11, 86, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objRetorno.sbAdicionaColuna("MATERIAL2", System.Drawing.Color.Black, "ARIAL", 9, 11, 94, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("MATERIAL3", System.Drawing.Color.Black, "ARIAL", 9, 11, 98, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("MATERIAL4", System.Drawing.Color.Black, "ARIAL", 9, 11, 102, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("MATERIAL5", System.Drawing.Color.Black, "ARIAL", 9, 11, 106, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("MATERIAL6", System.Drawing.Color.Black, "ARIAL", 9, 11, 110, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' DEFEITO1 sits at x 40 on the label line at y 122, while the continuation lines
            ' DEFEITO2 to DEFEITO6 start at x 11.
            objRetorno.sbAdicionaColuna("DEFEITO1", System.Drawing.Color.Black, "ARIAL", 9, 40, 122, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("DEFEITO3", System.Drawing.Color.Black, "ARIAL", 9, 11, 130, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("DEFEITO4", System.Drawing.Color.Black, "ARIAL", 9, 11, 134, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("DEFEITO5", System.Drawing.Color.Black, "ARIAL", 9, 11, 138, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("DEFEITO6", System.Drawing.Color.Black, "ARIAL", 9, 11, 142, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Although DEFEITO2 is declared last, its y of 126 places it between DEFEITO1 at 122
            ' and DEFEITO3 at 130, so the defects print in numeric order on the page.
            objRetorno.sbAdicionaColuna("DEFEITO2", System.Drawing.Color.Black, "ARIAL", 9, 11, 126, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' Paired with the "Data de Entrada:" label at (10, 272).
            objRetorno.sbAdicionaColuna("DATAENTREGA", System.Drawing.Color.Black, "ARIAL", 9, 40, 272, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("PREVISAO", System.Drawing.Color.Black, "ARIAL", 9, 28, 278, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The column is defined on every page, but fnMontaDados gives it a value only when the
            ' workshop setting is not "SIM".
            objRetorno.sbAdicionaColuna("CLIENTEASS", System.Drawing.Color.Black, "ARIAL", 9, 140, 286, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Positioned at y 260, inside the observation block and above the rule at 265, with no
            ' label of its own.
            objRetorno.sbAdicionaColuna("DATACOMPLETA", System.Drawing.Color.Black, "ARIAL", 9, 15, 260, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' The order number value at (173, 22) follows the "Nº ORDEM:" label at (152, 22) in
            ' the top right of the header.
            objRetorno.sbAdicionaColuna("NUMEROORDEM", System.Drawing.Color.Black, "ARIAL", 9, 173, 22, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            Return objRetorno

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

End Class
