' Builds an NFC-e billing report from a basRelatorioFaturamentoNFCE object and sends it to a
' printer or preview, to a PDF file, or to a delimited text file. Printing and PDF share
' fnMontaImpressao. It sets up a landscape page and joins two parts: the fixed layout from
' fnMontaEstrutura (rules, titles, column headings, filter values) and the page list from
' fnMontaDados. fnMontaDados splits the rows into pages of at most 28 and asks fnMontaPagina for
' each page's column layout. The text export skips all layout and writes a heading line, then one
' line per row. The two instance fields are written by the print and PDF methods on each call.
Imports Impressao


Public Class negRelatorioRelatorioFaturamentoNFCE

#Region "Atributos"

    ''' <summary>
    ''' Holds the layout built by the latest sbImprimir or sbGerarPDF call; each call replaces it
    ''' and nothing clears it afterwards.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' A fresh printing engine is created per call and set to Nothing only after the engine call
    ''' returns normally; when an exception escapes, the field still refers to that instance.
    ''' </summary>
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Row limit per page used by fnMontaDados; with 30 rows, rows 0 to 27 go on page 1 and rows 28
    ''' and 29 on page 2.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 28
    ''' <summary>
    ''' Both borders are passed unchanged into the page configuration, so all layout coordinates
    ''' below are measured from the page edge.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Imprimir
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE" >Objeto do Relatório a ser impresso.</param>
    ''' <param name="p_blnVisualizar" >Visualizar.</param>
    Friend Sub sbImprimir(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE, ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir
            ' The whole layout and every page of data are built before the engine is called, so an
            ' error in the data surfaces here and nothing is printed; p_blnVisualizar becomes the
            ' Preview flag.
            objImpressao = fnMontaImpressao(p_objRelatorioFaturamentoNFCE, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gerar PDF
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE" >Objeto do Relatório a ser impresso.</param>
    ''' <param name="p_strCaminho" >Caminho para gerar PDF.</param>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir
            ' Preview is forced to False for PDF output; the rest of the configuration, including
            ' ExibeDialogo set to True, is the same as for printing.
            objImpressao = fnMontaImpressao(p_objRelatorioFaturamentoNFCE, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gerar TXT
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE" >Objeto do Relatório a ser impresso.</param>
    ''' <param name="p_strCaminho" >Caminho para gerar TXT.</param>
    ''' <param name="p_chrSeparador" >Separador de Itens.</param>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Try
            ' The second argument False makes the writer overwrite any existing file;
            ' Encoding.Unicode writes UTF-16 little-endian text with a byte order mark.
            Dim objStreamWriter As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strlinha As String

            ' The heading has 19 names in the same order as the fields written for each row below,
            ' so adding or moving a field means changing both places; the last name has no
            ' trailing separator.
            strlinha = "pagina" & p_chrSeparador & _
                    "pdv" & p_chrSeparador & _
                    "chaveDaNota" & p_chrSeparador & _
                    "documento" & p_chrSeparador & _
                    "situacao" & p_chrSeparador & _
                    "data" & p_chrSeparador & _
                    "quantidade" & p_chrSeparador & _
                    "valorTotal" & p_chrSeparador & _
                    "desconto" & p_chrSeparador & _
                    "vendedor" & p_chrSeparador & _
                    "hora" & p_chrSeparador & _
                    "operador" & p_chrSeparador & _
                    "turno" & p_chrSeparador & _
                    "acrescimo" & p_chrSeparador & _
                    "totalVendaBruta" & p_chrSeparador & _
                    "totalDesconto" & p_chrSeparador & _
                    "totalAcrescimo" & p_chrSeparador & _
                    "totalCancelamento" & p_chrSeparador & _
                    "totalLiquido"

            objStreamWriter.WriteLine(strlinha)

            ' Each row repeats the five total fields, unlike the printed report where totals
            ' appear once; NumNFCE is printed but not exported, and pagina here is the row's own
            ' field, not the page number computed in fnMontaDados.
            For intCont As Integer = 0 To p_objRelatorioFaturamentoNFCE.Dados.Count - 1
                ' Values are joined as they are, with no quoting or escaping, so a value
                ' containing the separator character adds an extra column to that line.
                strlinha = p_objRelatorioFaturamentoNFCE.Dados(intCont).pagina & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).pdv & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).chaveDaNota & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).documento & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).situacao & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).data & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).quantidade & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).valorTotal & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).desconto & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).vendedor & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).hora & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).operador & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).turno & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).acrescimo & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).totalVendaBruta & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).totalDesconto & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).totalAcrescimo & p_chrSeparador

                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).totalCancelamento & p_chrSeparador

                ' The last field gets no separator, so every line carries 18 separators for 19
                ' fields, matching the heading.
                strlinha &= p_objRelatorioFaturamentoNFCE.Dados(intCont).totalLiquido
                objStreamWriter.WriteLine(strlinha)
            Next

            ' Close flushes the buffered text to the file and releases it; until then the file may
            ' be incomplete.
            objStreamWriter.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos corrigidos do .NET"
    ''' <summary>
    ''' Monta a impressão
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE" >Objeto do Relatório a ser impresso.</param>
    ''' <param name="p_blnVisualizar" >Visualizar impressão.</param>
    Private Function fnMontaImpressao(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE, ByVal p_blnVisualizar As Boolean) As basImpressao
        ' Builds the complete print job: configuration first, then the static structure and the
        ' per-page values, both taken from the same report object.
        Try

            Dim objImpressao As New basImpressao

            With objImpressao
                With .Configuracao
                    .Preview = p_blnVisualizar
                    .ExibeDialogo = True
                    ' Horizontal coordinates used in the layout reach 292 and vertical ones 203,
                    ' which fit inside this landscape page of width 297 and height 210.
                    .Orientacao = basConfiguracao.enmOrientacao.Paisagem
                    .Tamanho.Altura = 297
                    .Tamanho.Largura = 210
                    .BordaEsquerda = CONST_BordaEsquerda
                    .BordaSuperior = CONST_BordaSuperior
                End With
                ' The structure holds content that does not depend on the rows, while Dados
                ' carries one entry per page with the values placed in that page's named columns.
                .Estrutura = fnMontaEstrutura(p_objRelatorioFaturamentoNFCE)
                .Dados = fnMontaDados(p_objRelatorioFaturamentoNFCE)
            End With

            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta a estrutura
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE">Objeto do Relatório a ser impresso.</param>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE) As basEstrutura
        Try
            ' All positions are absolute page coordinates; heading labels here line up by x with
            ' the data columns declared in fnMontaPagina.
            Dim objEstrutura As New basEstrutura

            With objEstrutura

                ' Three rules from x 3 to 292: at y 30 and 37 they frame the heading row at y 34,
                ' and at y 198 the rule sits just above the totals row at y 203.
                .sbAdicionaLinha(Color.Black, 0.5, 3, 30, 292, 30)
                .sbAdicionaLinha(Color.Black, 0.5, 3, 37, 292, 37)
                .sbAdicionaLinha(Color.Black, 0.5, 3, 198, 292, 198)

                .sbAdicionaTexto(Color.Black, "ARIAL", 12, 145, 25, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("RELATÓRIO FATURAMENTO NFCE")

                ' Column headings at y 34 sit above the data row that starts at y 42; their x
                ' values differ slightly from the columns, for example "Docum." at 1 against
                ' DOCUMENTO at 8, so moving a column means adjusting both.
                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 1, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Docum.")

                ' The "Filtros:" label at x 5, y 14 is paired with filtro01 at x 18 on the same y;
                ' filtro02 sits one step lower at y 19.
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 14, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, )
                .Textos.Last.sbAdicionaValor("Filtros:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 22, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("PDV")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 31, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("NumNFCE")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 93, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Chave da nota")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 136, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Situa.")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 153, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Data")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 170, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Hora")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 183, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Qtd.")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 193, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Acrésci.")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 209, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Descont.")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 225, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Valor total")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 244, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor("Vendedor")

                ' "Operador" is right-aligned at x 280, while the OPERADOR column is left-aligned
                ' at x 270, so the heading ends close to where the values begin.
                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 280, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita)
                .Textos.Last.sbAdicionaValor("Operador")

                .sbAdicionaTexto(Color.Black, "ARIAL", 10, 287, 34, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .Textos.Last.sbAdicionaValor("Turno")

                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 7, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, )
                ' Header data from Cabecalho is printed as given; the top line at y 7 carries
                ' dadosCabecario above the filter lines.
                .Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCE.Cabecalho.dadosCabecario)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 18, 14, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCE.Cabecalho.filtro01)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 18, 19, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCE.Cabecalho.filtro02)

            End With

            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta os dados das páginas
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE">Objeto do Relatório a ser impresso.</param>
    Private Function fnMontaDados(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE) As List(Of basDadoPagina)
        ' Splits rows into pages. Page 1 is created before the loop, so an empty Dados still
        ' yields one page with no values and no page label. With 60 rows: rows 0 to 27 fill page
        ' 1, row 28 opens page 2 (rows 28 to 55), and row 56 opens page 3 (rows 56 to 59).
        Try
            Dim strListaDados As New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intNumLinhas As Integer = 0

            strListaDados.Add(fnMontaPagina(p_objRelatorioFaturamentoNFCE, intNumPagina))

            For intCont As Integer = 0 To p_objRelatorioFaturamentoNFCE.Dados.Count - 1

                ' The check runs before a row is placed, so a new page is opened only when there
                ' is another row for it; exactly 28 rows give one page and no empty second page.
                If intNumLinhas >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    strListaDados.Add(fnMontaPagina(p_objRelatorioFaturamentoNFCE, intNumPagina))
                    ' The counter is reset to zero here. The label test below then fires while the
                    ' first row of the new page is being placed.
                    intNumLinhas = 0
                End If

                ' The page label is added once per page, while the first row goes in. A page
                ' holding a single row therefore still gets its label.
                If intNumLinhas = 0 Then
                    ' Right keeps the last four characters, so page 3 becomes "0003" and page
                    ' 12345 would become "2345".
                    strListaDados.Last.sbAdicionaValorAColuna("PAGINA", "Pagina: " & Right("0000" & intNumPagina, 4))
                End If

                ' Each value is keyed by a column name that must match one declared in
                ' fnMontaPagina; the order of these calls does not need to follow the horizontal
                ' order of the columns.
                strListaDados.Last.sbAdicionaValorAColuna("PDV", p_objRelatorioFaturamentoNFCE.Dados(intCont).pdv)
                strListaDados.Last.sbAdicionaValorAColuna("CHAVEDANOTA", p_objRelatorioFaturamentoNFCE.Dados(intCont).chaveDaNota)
                strListaDados.Last.sbAdicionaValorAColuna("DOCUMENTO", p_objRelatorioFaturamentoNFCE.Dados(intCont).documento)
                strListaDados.Last.sbAdicionaValorAColuna("SITUACAO", p_objRelatorioFaturamentoNFCE.Dados(intCont).situacao)
                strListaDados.Last.sbAdicionaValorAColuna("DATA", p_objRelatorioFaturamentoNFCE.Dados(intCont).data)
                strListaDados.Last.sbAdicionaValorAColuna("QUANTIDADE", p_objRelatorioFaturamentoNFCE.Dados(intCont).quantidade)
                strListaDados.Last.sbAdicionaValorAColuna("VALORTOTAL", p_objRelatorioFaturamentoNFCE.Dados(intCont).valorTotal)
                ' NumNFCE is converted explicitly with CType; the other fields are passed as they
                ' are.
                strListaDados.Last.sbAdicionaValorAColuna("NUMNFCE", CType(p_objRelatorioFaturamentoNFCE.Dados(intCont).NumNFCE, String))
                strListaDados.Last.sbAdicionaValorAColuna("DESCONTO", p_objRelatorioFaturamentoNFCE.Dados(intCont).desconto)
                strListaDados.Last.sbAdicionaValorAColuna("VENDEDOR", p_objRelatorioFaturamentoNFCE.Dados(intCont).vendedor)
                strListaDados.Last.sbAdicionaValorAColuna("HORA", p_objRelatorioFaturamentoNFCE.Dados(intCont).hora)
                strListaDados.Last.sbAdicionaValorAColuna("OPERADOR", p_objRelatorioFaturamentoNFCE.Dados(intCont).operador)
                strListaDados.Last.sbAdicionaValorAColuna("TURNO", p_objRelatorioFaturamentoNFCE.Dados(intCont).turno)
                strListaDados.Last.sbAdicionaValorAColuna("ACRESCIMO", p_objRelatorioFaturamentoNFCE.Dados(intCont).acrescimo)
                ' Totals are read only from the last row and land only on the last page, so the
                ' data source must carry the grand totals on its final element; total fields on
                ' earlier rows are ignored when printing.
                If p_objRelatorioFaturamentoNFCE.Dados.Count - 1 = intCont Then
                    strListaDados.Last.sbAdicionaValorAColuna("TOTALVENDABRUTA", p_objRelatorioFaturamentoNFCE.Dados(intCont).totalVendaBruta)
                    strListaDados.Last.sbAdicionaValorAColuna("TOTALDESCONTO", p_objRelatorioFaturamentoNFCE.Dados(intCont).totalDesconto)
                    strListaDados.Last.sbAdicionaValorAColuna("TOTALACRESCIMO", p_objRelatorioFaturamentoNFCE.Dados(intCont).totalAcrescimo)
                    strListaDados.Last.sbAdicionaValorAColuna("TOTALCANCELAMENTO", p_objRelatorioFaturamentoNFCE.Dados(intCont).totalCancelamento)
                    strListaDados.Last.sbAdicionaValorAColuna("TOTALLIQUIDO", p_objRelatorioFaturamentoNFCE.Dados(intCont).totalLiquido)
                End If
                ' Counts rows placed on the current page; the next iteration compares it with
                ' CONST_IntQtdLinhas.
                intNumLinhas += 1
            Next

            Return strListaDados

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta o modelo da página
    ''' </summary>
    ''' <param name="p_objRelatorioFaturamentoNFCE">Objeto do Relatório a ser impresso.</param>
    Private Function fnMontaPagina(ByVal p_objRelatorioFaturamentoNFCE As basRelatorioFaturamentoNFCE, ByVal p_intNumPagina As Integer) As basDadoPagina
        ' Declares the 20 named columns a page can fill: PAGINA in the top right, 14 row columns
        ' in regular size 9 starting at y 42, and 5 bold size 10 totals at y 203. Every page gets
        ' the same set, whether or not values arrive for it.
        Try

            Dim objDadoPagina As New basDadoPagina

            With objDadoPagina
                ' PAGINA sits at x 272, y 19, on the same line as filtro02.
                .sbAdicionaColuna("PAGINA", Color.Black, "ARIAL", 9, 272, 19, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, )
                ' Row columns all start at y 42 below the heading rule at y 37; their x values
                ' must stay between the rules' ends at 3 and 292 and match the headings in
                ' fnMontaEstrutura.
                .sbAdicionaColuna("PDV", Color.Black, "ARIAL", 9, 24, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, )
                .sbAdicionaColuna("CHAVEDANOTA", Color.Black, "ARIAL", 9, 93, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("DOCUMENTO", Color.Black, "ARIAL", 9, 8, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("NUMNFCE", Color.Black, "ARIAL", 9, 38, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, )
                .sbAdicionaColuna("SITUACAO", Color.Black, "ARIAL", 9, 141, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("DATA", Color.Black, "ARIAL", 9, 158, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("QUANTIDADE", Color.Black, "ARIAL", 9, 189, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("VALORTOTAL", Color.Black, "ARIAL", 9, 237, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("DESCONTO", Color.Black, "ARIAL", 9, 218, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("VENDEDOR", Color.Black, "ARIAL", 9, 250, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("HORA", Color.Black, "ARIAL", 9, 175, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("OPERADOR", Color.Black, "ARIAL", 9, 270, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, )
                .sbAdicionaColuna("TURNO", Color.Black, "ARIAL", 9, 287, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("ACRESCIMO", Color.Black, "ARIAL", 9, 204, 42, FontStyle.Regular, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro)


                ' Totals run along y 203 below the rule at 198; on every page except the last
                ' these columns are declared but receive no values.
                .sbAdicionaColuna("TOTALVENDABRUTA", Color.Black, "ARIAL", 10, 5, 203, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("TOTALDESCONTO", Color.Black, "ARIAL", 10, 68, 203, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("TOTALACRESCIMO", Color.Black, "ARIAL", 10, 120, 203, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("TOTALCANCELAMENTO", Color.Black, "ARIAL", 10, 180, 203, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("TOTALLIQUIDO", Color.Black, "ARIAL", 10, 236, 203, FontStyle.Bold, , 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda)
            End With

            Return objDadoPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
End Class
