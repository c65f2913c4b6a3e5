' Lays out the peripherals request report for the Impressao library and sends it to a printer,
' preview or PDF; it can also write the same rows to a delimited text file. fnMontaImpressao joins
' a fixed page frame from fnMontaEstrutura with page data from fnMontaDados. fnMontaDados splits
' the rows into pages of 63 and calls fnMontaPagina for each new page. The column names registered
' in fnMontaPagina must match those fnMontaDados fills. The x positions of columns, lines and
' labels are tied together, so moving a border means moving its texts too.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Impressao

Public Class negRelatorioSolicitacaoPerifericos

    Private objImpressao As basImpressao
    ''' <summary>
    ''' Created fresh for each print or PDF call and released right after it; objImpressao keeps the
    ''' last report built.
    ''' </summary>
    Private objNegImpressao As NegImprimir

#Region " Variáveis "

    ''' <summary>
    ''' Rows per page before fnMontaDados starts a new page; for example, 130 rows give pages of 63,
    ''' 63 and 4.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 63

    ''' <summary>
    ''' Offsets handed to the print configuration in fnMontaImpressao as the left and top borders.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5

#End Region

#Region " Impressão Simples "

    ''' <summary>
    ''' Builds the report with preview on or off as asked and hands it to NegImprimir;
    ''' fnMontaImpressao always turns the dialog flag on.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos, _
                          ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objSolicitacaoPerifericos, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same build as sbImprimir with preview off, then written by NegImprimir as a PDF at the given
    ''' path.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos, _
                          ByVal p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objSolicitacaoPerifericos, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header row, then one line per data row with the fields joined by the separator in
    ''' header order. The file is overwritten rather than appended and is encoded as UTF-16
    ''' (Encoding.Unicode). With no rows the file holds only the header.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos, _
                          ByVal p_strCaminho As String, _
                          ByVal p_chrSeparador As Char)
        Try
            Using s As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            Dim strLinha As String = "NumeroDaPagina" & p_chrSeparador & "Codigo" & p_chrSeparador & "Referencia" & p_chrSeparador & "Descricao" & p_chrSeparador & "Quantidade"
            s.WriteLine(strLinha)

            For intI As Integer = 0 To p_objSolicitacaoPerifericos.Dados.Count - 1
                strLinha = p_objSolicitacaoPerifericos.Dados(intI).NumeroDaPagina & p_chrSeparador

                strLinha = strLinha & p_objSolicitacaoPerifericos.Dados(intI).Codigo & p_chrSeparador

                strLinha = strLinha & p_objSolicitacaoPerifericos.Dados(intI).Referencia & p_chrSeparador

                strLinha = strLinha & p_objSolicitacaoPerifericos.Dados(intI).Descricao & p_chrSeparador

                strLinha = strLinha & p_objSolicitacaoPerifericos.Dados(intI).Quantidade
                s.WriteLine(strLinha)
            Next
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sets a portrait sheet 210 wide by 297 tall, matching A4, applies the border offsets, then
    ''' attaches the fixed frame and the paged data.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos, _
                                      ByVal p_blnVisualizar As Boolean) As basImpressao
        Try
            Dim objDadosImp As basImpressao
            objDadosImp = New Impressao.basImpressao
            With objDadosImp
                .Configuracao.Preview = p_blnVisualizar
                .Configuracao.ExibeDialogo = True

                .Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato

                .Configuracao.Tamanho.Altura = 297
                .Configuracao.Tamanho.Largura = 210

                .Configuracao.BordaEsquerda = CONST_BordaEsquerda
                .Configuracao.BordaSuperior = CONST_BordaSuperior

                .Estrutura = fnMontaEstrutura(p_objSolicitacaoPerifericos)
                .Dados = fnMontaDados(p_objSolicitacaoPerifericos)
            End With

            Return objDadosImp

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds everything drawn on the frame: the logo, outer box, header bands, column dividers,
    ''' fixed labels and the header values taken from Cabecalho. Its coordinates agree with
    ''' fnMontaPagina, which places the page number and row columns inside these boxes.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos) As basEstrutura
        Try
            Dim objEstrutura As New basEstrutura

            objEstrutura.ImagemFundo = New Impressao.basImagem
            ' The logo is looked up from the root of the drive the program starts on: a program
            ' started under C:\App\bin reads it from the Gestor\Imagem folder on C:.
            objEstrutura.ImagemFundo.Caminho = Path.GetPathRoot(Application.StartupPath) & "\Gestor\Imagem\Logo.Png"
            objEstrutura.ImagemFundo.Posicao.X = 4
            objEstrutura.ImagemFundo.Posicao.Y = 4
            objEstrutura.ImagemFundo.Tamanho.Altura = 15
            objEstrutura.ImagemFundo.Tamanho.Largura = 40

            'Quadro Principal
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 285, 200, 0, 0)

            'Quadro de Cabeçalho 

            'Primeira Linha
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 200, 22)

            'Segunda Linha
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 200, 29)

            'Linha Vertical
            objEstrutura.sbAdicionaLinha(Color.Black, 0.0, 30, 29, 30, 285)

            'Terceira Linha
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 34, 200, 34)

            'Linhas Verticais
            objEstrutura.sbAdicionaLinha(Color.Black, 0.0, 60, 29, 60, 285)
            ' Together with the dividers at 30 and 60, this line at 170 splits the table into four
            ' columns: 0–30 code, 30–60 reference, 60–170 description and 170–200 quantity. Each
            ' divider runs from the band line at 29 down to the frame bottom at 285.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.0, 170, 29, 170, 285)

            ' The title is centred at x 100, half the 200-wide frame, and at y 26, inside the band
            ' between the lines at 22 and 29.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 26, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro)
            ' sbAdicionaValor goes to Textos.Last, so each value must directly follow the
            ' sbAdicionaTexto that created its text.
            objEstrutura.Textos.Last.sbAdicionaValor("SOLICITAÇÃO DE PERIFÉRICOS")

            'Cabeçalho - Empresa
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Left header labels sit at x 58 and their values at 76, on rows 6, 11 and 16 for
            ' company, CNPJ and state registration respectively.
            objEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("INSC. EST.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("C.N.P.J.:")

            'Cabeçalho - Total de Páginas
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Only the label is drawn here; the page number itself is added per page by
            ' fnMontaPagina at 169.5 on this same row.
            objEstrutura.Textos.Last.sbAdicionaValor("PÁGINA:")

            'Cabeçalho - Usuario
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            'Cabeçalho - Valores
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Each value lines up at x 76 on the same row as its label at 58.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objSolicitacaoPerifericos.Cabecalho.NomeEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objSolicitacaoPerifericos.Cabecalho.InscEstad)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objSolicitacaoPerifericos.Cabecalho.CNPJ)

            ' Right-block values at 169.5 pair with the labels at 150: user on row 11, date and
            ' time on row 16. The label for row 16 is added after its value, further down.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 169.5, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objSolicitacaoPerifericos.Cabecalho.Usuario)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 169.5, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objSolicitacaoPerifericos.Cabecalho.DataHora)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 15, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("CÓDIGO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 45, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("REFERÊNCIA")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 115, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("DESCRIÇÃO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 185, 32, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("QUANTIDADE")

            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Page 1 is always opened before the loop, so an empty Dados still yields one page carrying
    ''' its number. The counter is checked before each row is placed: at row index 63, the 64th row,
    ''' 63 rows are already on the page, so page 2 opens and the counter resets.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos) As List(Of basDadoPagina)
        Try
            Dim lstRetorno As New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intContPag As Integer = 0
            lstRetorno.Add(fnMontaPagina(p_objSolicitacaoPerifericos, intNumPagina))
            For intI As Integer = 0 To p_objSolicitacaoPerifericos.Dados.Count - 1
                If intContPag >= CONST_IntQtdLinhas Then
                    intNumPagina = intNumPagina + 1
                    lstRetorno.Add(fnMontaPagina(p_objSolicitacaoPerifericos, intNumPagina))

                    intContPag = 0
                End If

                ' Column keys must match the names given in fnMontaPagina; values always go to the
                ' newest page in lstRetorno.
                lstRetorno.Last.sbAdicionaValorAColuna("NUMERODAPAGINA", p_objSolicitacaoPerifericos.Dados(intI).NumeroDaPagina)
                lstRetorno.Last.sbAdicionaValorAColuna("CODIGO", p_objSolicitacaoPerifericos.Dados(intI).Codigo)
                lstRetorno.Last.sbAdicionaValorAColuna("REFERENCIA", p_objSolicitacaoPerifericos.Dados(intI).Referencia)
                lstRetorno.Last.sbAdicionaValorAColuna("DESCRICAO", p_objSolicitacaoPerifericos.Dados(intI).Descricao)
                lstRetorno.Last.sbAdicionaValorAColuna("QUANTIDADE", p_objSolicitacaoPerifericos.Dados(intI).Quantidade)

                intContPag = intContPag + 1
            Next
            Return lstRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an empty page that carries its number and the five row columns fnMontaDados fills.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objSolicitacaoPerifericos As basSolicitacaoPerifericos, _
                                   ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            Dim objDadoPagina As New basDadoPagina

            ' The page number sits at 169.5, 6, beside the "PÁGINA:" label that fnMontaEstrutura
            ' places at 150 on row 6.
            objDadoPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 169.5, 6, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objDadoPagina.Textos.Last.sbAdicionaValor(CStr(p_intNumPagina))


            ' NUMERODAPAGINA uses the same position and font as the page number text above.
            objDadoPagina.sbAdicionaColuna("NUMERODAPAGINA", Color.Black, "ARIAL", 8, 169.5, 6, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Row columns start at y 37, below the heading band line at 34. Code, reference and
            ' description each start 1 past their dividers at 0, 30 and 60, left aligned in a
            ' fixed-width font.
            objDadoPagina.sbAdicionaColuna("CODIGO", Color.Black, "COURIER NEW", 9, 1, 37, FontStyle.Regular, 0, 0.75, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("REFERENCIA", Color.Black, "COURIER NEW", 9, 31, 37, FontStyle.Regular, 0, 0.75, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("DESCRICAO", Color.Black, "COURIER NEW", 9, 61, 37, FontStyle.Regular, 0, 0.75, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Quantity is right aligned at 199.5, just inside the frame edge at 200.
            objDadoPagina.sbAdicionaColuna("QUANTIDADE", Color.Black, "COURIER NEW", 9, 199.5, 37, FontStyle.Regular, 0, 0.75, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Direita, 0)
            Return objDadoPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
