' Turns a basRelatorioFaturamentoNFCEPorData, which holds a header and rows, into a
' faturamento-by-date report that can be printed, previewed, saved as PDF or exported as delimited
' text. Printing and PDF both go through fnMontaImpressao. It combines an A4-proportioned portrait
' configuration, a fixed page layout from fnMontaEstrutura and per-page row data from
' fnMontaDados, which opens each page through fnMontaPagina and places at most 44 rows on it. The
' built document then goes to a new Impressao.NegImprimir. The text export writes the rows
' straight to a file without any paging. Every method rethrows the exceptions it catches.
Imports Impressao

Public Class negRelatorioFaturamentoNFCEPorData

#Region "Atributos"

    ''' <summary>
    ''' Holds the document built by the latest sbImprimir or sbGerarPDF call. It is replaced on each
    ''' call and stays referenced after the call returns.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Created anew at the start of each print or PDF call and set to Nothing only after success.
    ''' If printing throws, the rethrow comes before that reset and the instance stays referenced.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum number of data rows per page in fnMontaDados. For example, 100 rows give three pages
    ''' holding 44, 44 and 12 rows.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 44
    ''' <summary>
    ''' Left and top margins that fnMontaImpressao copies into every document. They use the same
    ''' units as the 297 by 210 page size.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

#End Region

#Region "Métodos"

#Region "Públicas"
    ''' <summary>
    ''' Builds the document and hands it to the printer component. p_blnVisualizar only sets the
    ''' Preview flag, and the print dialog flag is always True.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData,
                          ByVal p_blnVisualizar As Boolean)

        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFaturamentoNFCEPorData, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Produces the same document as sbImprimir with preview off and lets the printer component
    ''' write it to p_strCaminho.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData,
                          ByVal p_strCaminho As String)

        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFaturamentoNFCEPorData, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the report as delimited text: a header line, then one line per Dados row. Unlike the
    ''' printed pages, every line carries the page number and both collected totals. An empty Dados
    ''' produces a file with only the header line.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)
        Try

            ' Append is False, so an existing file is overwritten. Encoding.Unicode writes UTF-16
            ' little-endian with a byte-order mark.
            Using objArquivo As New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            Dim strLinha As String

            ' The header names follow the same order as the fields concatenated for each row
            ' below. Any change here must also be made there, or the columns will shift.
            strLinha = "NumeroPagina" & p_chrSeparador &
            "PDV" & p_chrSeparador &
            "Data" & p_chrSeparador &
            "TotalIntes" & p_chrSeparador &
            "TotalDescontos" & p_chrSeparador &
            "ValorTotal" & p_chrSeparador &
            "TotalArrecadado" & p_chrSeparador &
            "ValorTotalArrecadado"

            objArquivo.WriteLine(strLinha)

            For intIndex As Integer = 0 To p_objRelatorioFaturamentoNFCEPorData.Dados.Count - 1

                ' The & operator converts numbers and dates with the current culture. If that
                ' culture uses a comma as its decimal mark and the separator is also a comma, a
                ' value can split into two fields.
                strLinha = p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).NumeroPagina & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).PDV & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).Data & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalIntes & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalDescontos & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).ValorTotal & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalArrecadado & p_chrSeparador

                strLinha = strLinha & p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).ValorTotalArrecadado
                objArquivo.WriteLine(strLinha)

            Next

            objArquivo.Close()

            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sets up the page, then attaches the fixed layout and the per-page data. The Estrutura is the
    ''' frame drawn on every page, and Dados holds one entry per page.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData, _
                                      ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try

            Dim objNovaImpressao As New Impressao.basImpressao

            objNovaImpressao.Configuracao.Preview = p_blnVisualizar
            objNovaImpressao.Configuracao.ExibeDialogo = True
            objNovaImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            ' Height 297 and width 210 are the A4 proportions, which match the portrait
            ' orientation set just above.
            objNovaImpressao.Configuracao.Tamanho.Altura = 297
            objNovaImpressao.Configuracao.Tamanho.Largura = 210
            objNovaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            objNovaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior

            objNovaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioFaturamentoNFCEPorData)

            objNovaImpressao.Dados = fnMontaDados(p_objRelatorioFaturamentoNFCEPorData)

            Return objNovaImpressao

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the fixed parts drawn on every page: the logo, the frame, the header separators, the
    ''' column dividers, the titles and the header values taken from Cabecalho. Positions here must
    ''' stay aligned with the column x positions in fnMontaPagina.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData) As Impressao.basEstrutura

        Dim objEstrutura As Impressao.basEstrutura

        Try

            ' The company component is opened with the company and user from Configuracao.Config.
            ' It is used only to look up the logo file name below.
            Dim objEmpresa As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            objEstrutura = New Impressao.basEstrutura

            'Logotipo da empresa
            objEstrutura.ImagemFundo = New Impressao.basImagem
            ' The path is the root of the current directory's drive, then Elroro\Fotos\, then the
            ' trimmed logo name. Changing the working drive changes where the logo is looked up.
            objEstrutura.ImagemFundo.Caminho = IO.Path.GetPathRoot(Environment.CurrentDirectory) & "Elroro\Fotos\" & objEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa).Trim
            ' The logo sits at x 4, y 4 in a box 40 wide by 15 high, to the left of the EMPRESA
            ' label column at x 58.
            objEstrutura.ImagemFundo.Posicao.X = 4
            objEstrutura.ImagemFundo.Posicao.Y = 4
            objEstrutura.ImagemFundo.Tamanho.Altura = 15
            objEstrutura.ImagemFundo.Tamanho.Largura = 40
            objEstrutura.ImagemFundo.Opacidade = 100
            objEstrutura.ImagemFundo.TonsDeCinza = False

            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 287, 201, 0, 0)

            ' Horizontal rules at y 22, 29 and 41 split the page into three bands. The header
            ' fields sit above 22, the title is centred at y 26 between 22 and 29, and the column
            ' headings at y 32 sit between 29 and 41.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 201, 22)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 201, 29)

            ' Vertical dividers at x 18, 36, 60, 105 and 145 run from y 29 down to 287 and
            ' separate the five columns. Each heading starts one unit to the right of its divider,
            ' for example "Data" at x 19 next to the divider at x 18.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 18, 29, 18, 287)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 41, 201, 41)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 36, 29, 36, 287)

            objEstrutura.sbAdicionaLinha(Color.Black, 0, 60, 29, 60, 287)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 105, 29, 105, 287)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 145, 29, 145, 287)

            ' The title is centred on x 100, close to the middle of the 201-wide frame.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 26, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RELATÓRIO DE FATURAMENTO POR DATA")

            ' Bold labels sit at x 58 and x 148, and their values sit at x 76 and x 170 on the
            ' same rows (y 6, 11 and 16). The FOLHA label has no value here because each page adds
            ' its own number at x 170, y 6 in fnMontaPagina.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("INSC. EST.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("C.N.P.J.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCEPorData.Cabecalho.NomeEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCEPorData.Cabecalho.InscEstad)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCEPorData.Cabecalho.CNPJ)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCEPorData.Cabecalho.Usuario)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFaturamentoNFCEPorData.Cabecalho.DataHora)


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 1, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("PDV")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 19, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Data")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 37, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Total de Itens")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 61, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Total de Descontos")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 106, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Valor Total")

            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Splits the rows into pages. The check runs before each row is added, so a page is closed
    ''' only when another row needs room. Page 1 is created before the loop, so an empty Dados still
    ''' yields one page with its page number and no rows. The page number column and both collected
    ''' totals are filled only from the first row placed on each page. With 50 rows, rows 0 and 44
    ''' supply those values for pages 1 and 2.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData) As List(Of Impressao.basDadoPagina)

        Try

            Dim objRetorno As New List(Of Impressao.basDadoPagina)

            Dim intNumPagina As Integer = 1
            Dim intQtdLinhasPagina As Integer = 0

            objRetorno.Add(fnMontaPagina(p_objRelatorioFaturamentoNFCEPorData, intNumPagina))

            For intIndex As Integer = 0 To p_objRelatorioFaturamentoNFCEPorData.Dados.Count - 1

                If intQtdLinhasPagina >= CONST_IntQtdLinhas Then

                    intNumPagina = intNumPagina + 1
                    objRetorno.Add(fnMontaPagina(p_objRelatorioFaturamentoNFCEPorData, intNumPagina))
                    intQtdLinhasPagina = 0

                End If

                ' This single-line If covers only the page number column. The row columns on the
                ' following lines are added for every row.
                If intQtdLinhasPagina = 0 Then objRetorno.Last.sbAdicionaValorAColuna("NUMEROPAGINA", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).NumeroPagina)
                objRetorno.Last.sbAdicionaValorAColuna("PDV", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).PDV)
                objRetorno.Last.sbAdicionaValorAColuna("DATA", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).Data)
                objRetorno.Last.sbAdicionaValorAColuna("TOTALINTES", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalIntes)
                objRetorno.Last.sbAdicionaValorAColuna("TOTALDESCONTOS", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalDescontos)
                objRetorno.Last.sbAdicionaValorAColuna("VALORTOTAL", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).ValorTotal)

                ' The footer totals come from the row that opens the page, so they show that row's
                ' values and are not summed here.
                If intQtdLinhasPagina = 0 Then
                    objRetorno.Last.sbAdicionaValorAColuna("TOTALARRECADADO", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).TotalArrecadado)
                    objRetorno.Last.sbAdicionaValorAColuna("VALORTOTALARRECADADO", p_objRelatorioFaturamentoNFCEPorData.Dados(intIndex).ValorTotalArrecadado)
                End If

                intQtdLinhasPagina = intQtdLinhasPagina + 1
            Next

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Creates an empty page holding the column definitions that fnMontaDados fills, plus the page
    ''' number text. The data columns are right-aligned at x 16, 34, 59, 103 and 143, just left of
    ''' the dividers at 18, 36, 60, 105 and 145. They start at y 45, below the heading rule at 41.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioFaturamentoNFCEPorData As basRelatorioFaturamentoNFCEPorData, _
                                   ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try

            Dim objRetorno As New basDadoPagina

            ' The NUMEROPAGINA column and the page number text both sit at x 170, y 6, the value
            ' position beside the FOLHA label.
            objRetorno.sbAdicionaColuna("NUMEROPAGINA", Color.Black, "ARIAL", 8, 170, 6, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 6, p_intNumPagina, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)

            objRetorno.sbAdicionaColuna("PDV", Color.Black, "ARIAL", 8, 16, 45, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objRetorno.sbAdicionaColuna("DATA", Color.Black, "ARIAL", 8, 34, 45, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objRetorno.sbAdicionaColuna("TOTALINTES", Color.Black, "ARIAL", 8, 59, 45, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objRetorno.sbAdicionaColuna("TOTALDESCONTOS", Color.Black, "ARIAL", 8, 103, 45, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objRetorno.sbAdicionaColuna("VALORTOTAL", Color.Black, "ARIAL", 8, 143, 45, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)

            ' The two footer columns sit at y 280, inside the frame that ends at 287. The label is
            ' bold and left-aligned at x 62, and the value is right-aligned at x 143 like the
            ' Valor Total column above it.
            objRetorno.sbAdicionaColuna("TOTALARRECADADO", Color.Black, "ARIAL", 9, 62, 280, FontStyle.Bold, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objRetorno.sbAdicionaColuna("VALORTOTALARRECADADO", Color.Black, "ARIAL", 8, 143, 280, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)

            Return objRetorno

        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing
    End Function

#End Region


End Class
