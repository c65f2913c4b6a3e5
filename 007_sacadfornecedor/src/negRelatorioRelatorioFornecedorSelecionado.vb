' Builds a one-page-per-supplier record report from a basRelatorioFornecedorSelecionado and sends
' it to a printer or preview, to a PDF file, or to a delimited Unicode text file. The print and
' PDF paths both go through fnMontaImpressao. It combines a fixed page setup with the layout from
' fnMontaEstrutura and the per-page values from fnMontaDados, which asks fnMontaPagina for each
' new page. fnMontaEstrutura draws the frame, logo, header and labels once, and these are shared
' by every page. fnMontaPagina places the values at coordinates that line up beside or below those
' labels. The text export skips the layout and reads the Dados list directly. The two fields are
' overwritten on every print or PDF call, so each call stands alone, but one instance holds only
' the objects of its latest call.
Option Strict Off
Option Explicit On

Imports Impressao
Imports System.IO

Public Class negRelatorioRelatorioFornecedorSelecionado

    ''' <summary>
    ''' Holds the basImpressao built by the latest sbImprimir or sbGerarPDF call. It is reassigned
    ''' on each call and never cleared, so it keeps the last report's data until the next call.
    ''' </summary>
    Dim objImpressao As basImpressao
    ''' <summary>
    ''' Created fresh at the start of each print or PDF call and released after a successful
    ''' hand-off. When an exception is raised, the field keeps that call's instance.
    ''' </summary>
    Dim objNegImpressao As NegImprimir
    ''' <summary>
    ''' Maximum number of suppliers placed on one page by fnMontaDados. With 1, a list of 3
    ''' suppliers gives pages 1, 2 and 3. A larger value would feed several suppliers' values into
    ''' the same page's columns.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 1
    ''' <summary>
    ''' Left and top margins passed into basConfiguracao. The frame size in fnMontaEstrutura plus
    ''' these margins matches the 210 by 297 page.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' Define formatação e chama impressão
    ''' </summary>
    ''' <param name="p_objRelatorioFornecedorSelecionado">Dados a serem impressos</param>
    ''' <param name="p_blnVisualizar">Visualizar: Sim(True) Não(False)</param>
    Friend Sub sbImprimir(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado,
                          ByVal p_blnVisualizar As Boolean)

        ' The Preview flag is the only difference from sbGerarPDF. Both build the same report
        ' through fnMontaImpressao and differ only in which NegImprimir method receives it.
        Try

            ' A new NegImprimir is made on every call, so no printing state carries over from an
            ' earlier report.
            objNegImpressao = New NegImprimir

            ' p_blnVisualizar ends up in Configuracao.Preview. ExibeDialogo is fixed at True by
            ' fnMontaImpressao whatever is passed here.
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedorSelecionado,
                                            p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' This line is reached only when sbImprimir returns normally. An exception skips it
            ' and goes straight to the rethrow.
            objNegImpressao = Nothing

        Catch oErro As Exception

            Throw oErro

        End Try

    End Sub

    ''' <summary>
    ''' Gerar PDF
    ''' </summary>
    ''' <param name="p_objRelatorioFornecedorSelecionado">Dados a serem impressos</param>
    ''' <param name="p_strCaminho">Caminho e nome do arquivo</param>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado,
                          ByVal p_strCaminho As String)

        ' Builds exactly the same report as sbImprimir with Preview set to False, then passes it
        ' and the target path to sbImprimirPdf.
        Try

            objNegImpressao = New NegImprimir

            ' False only turns off Preview. ExibeDialogo stays True because fnMontaImpressao
            ' always sets it.
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedorSelecionado,
                                            False)
            objNegImpressao.sbImprimirPdf(objImpressao,
                                          p_strCaminho)
            objNegImpressao = Nothing

        Catch oErro As Exception

            Throw oErro

        End Try

    End Sub

    ''' <summary>
    ''' Exports every supplier in Dados as one text line, after a header line of 36 column names.
    ''' Each data line carries the same 36 values in the same order, joined by p_chrSeparador, so
    ''' every line has 35 separators. Values are written as they are, with no quoting, so a
    ''' separator or line break inside a value such as Observacao adds fields or lines to that
    ''' record.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)

        Try

            ' Append is False, so an existing file at p_strCaminho is overwritten.
            ' Encoding.Unicode writes UTF-16 little-endian text. The Using block disposes the
            ' writer even when a later line throws, but the file has already been created or
            ' truncated by then.
            Using objStream As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            ' One string is reused, first for the header and then rebuilt from scratch for each
            ' supplier.
            Dim strLinha As String

            ' The header names and their order must stay in step with the concatenation in the
            ' loop below. Adding or moving a field in only one place shifts every column after it.
            strLinha = "Codigo" & p_chrSeparador &
                       "NomeFantasia" & p_chrSeparador &
                       "CNPJFor" & p_chrSeparador &
                       "InscMunicipal" & p_chrSeparador &
                       "EnderecoFor" & p_chrSeparador &
                       "Complemento" & p_chrSeparador &
                       "CidadeFor" & p_chrSeparador &
                       "CEPFor" & p_chrSeparador &
                       "Fone" & p_chrSeparador &
                       "Classificacao" & p_chrSeparador &
                       "Profissao" & p_chrSeparador &
                       "Situacao" & p_chrSeparador &
                       "Naturalidade" & p_chrSeparador &
                       "EstadoCivil" & p_chrSeparador &
                       "Observacao" & p_chrSeparador &
                       "InscEstadual" & p_chrSeparador &
                       "CtaContabil" & p_chrSeparador &
                       "Numero" & p_chrSeparador &
                       "BairroFor" & p_chrSeparador &
                       "PaisFor" & p_chrSeparador &
                       "CaixaPostalFor" & p_chrSeparador &
                       "Ramal2" & p_chrSeparador &
                       "Nascimento" & p_chrSeparador &
                       "Escolaridade" & p_chrSeparador &
                       "Nacionalidade" & p_chrSeparador &
                       "Cancelamento" & p_chrSeparador &
                       "Email" & p_chrSeparador &
                       "Url" & p_chrSeparador &
                       "Fone2" & p_chrSeparador &
                       "Fone3" & p_chrSeparador &
                       "Fone4" & p_chrSeparador &
                       "Email2" & p_chrSeparador &
                       "Email3" & p_chrSeparador &
                       "Ramal" & p_chrSeparador &
                       "Ramal3" & p_chrSeparador &
                       "Ramal4"

            objStream.WriteLine(strLinha)

            ' An empty Dados list leaves a file that holds only the header line. If Dados is
            ' Nothing, the Count call throws after the file is already open.
            For x As Integer = 0 To p_objRelatorioFornecedorSelecionado.Dados.Count - 1

                ' The first value starts the line without a leading separator. Each later value is
                ' appended together with the separator that follows it.
                strLinha = p_objRelatorioFornecedorSelecionado.Dados(x).Codigo & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).NomeFantasia & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).CNPJFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).InscMunicipal & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).EnderecoFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Complemento & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).CidadeFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).CEPFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Fone & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Classificacao & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Profissao & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Situacao & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Naturalidade & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).EstadoCivil & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Observacao & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).InscEstadual & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).CtaContabil & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Numero & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).BairroFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).PaisFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).CaixaPostalFor & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Ramal2 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Nascimento & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Escolaridade & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Nacionalidade & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Cancelamento & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Email & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Url & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Fone2 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Fone3 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Fone4 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Email2 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Email3 & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Ramal & p_chrSeparador

                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Ramal3 & p_chrSeparador

                ' The last field gets no trailing separator, which keeps the data lines at 36
                ' fields, matching the header. Under Option Strict Off, & turns a Nothing value
                ' into an empty field rather than failing.
                strLinha = strLinha &
                           p_objRelatorioFornecedorSelecionado.Dados(x).Ramal4
                objStream.WriteLine(strLinha)

            Next

            ' Close flushes the remaining text to disk before End Using disposes the writer.
            ' Disposing an already closed StreamWriter does nothing further.
            objStream.Close()
            End Using

        Catch oErro As Exception

            Throw oErro

        End Try

    End Sub

    ''' <summary>
    ''' Define estrutura do relatório e carrega objeto impressão
    ''' </summary>
    ''' <param name="p_objRelatorioFornecedorSelecionado">Objeto com dados a serem impressos</param>
    ''' <param name="p_blnVisualizar">Visualizar: Sim(True) Não(False)</param>
    ''' <returns>Objeto basImpressao</returns>
    Private Function fnMontaImpressao(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado,
                                      ByVal p_blnVisualizar As Boolean) As basImpressao

        ' In the With initializer, Estrutura is built before Dados, and both read the same input
        ' object. Because fnMontaEstrutura reads Dados.First, an empty supplier list throws here.
        ' This means print and PDF fail on empty input while sbGerarTXT does not.
        Try


            ' The page is portrait, 210 wide by 297 high, with 5 left and top margins. The print
            ' dialog is always requested, and only Preview varies between callers.
            Return New basImpressao() With {.Configuracao = New basConfiguracao() With
                                                            {.Preview = p_blnVisualizar,
                                                             .ExibeDialogo = True,
                                                             .Orientacao = basConfiguracao.enmOrientacao.Retrato,
                                                                .Tamanho = New basTamanho() With {.Altura = 297,
                                                                                                  .Largura = 210},
                                                                .BordaEsquerda = CONST_BordaEsquerda,
                                                                .BordaSuperior = CONST_BordaSuperior},
                                            .Estrutura = fnMontaEstrutura(p_objRelatorioFornecedorSelecionado),
                                            .Dados = fnMontaDados(p_objRelatorioFornecedorSelecionado)}

        Catch oErro As Exception

            Throw oErro

        End Try

    End Function

    ''' <summary>
    ''' Monta estrutura (parte fixa) do relatório
    ''' </summary>
    ''' <param name="p_objRelatorioFornecedorSelecionado">Objeto com dados a serem impressos</param>
    ''' <returns>Objeto basEstrutura</returns>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado) As basEstrutura

        ' Builds the fixed layer repeated on every page: logo, outer frame, divider lines, report
        ' title, company header, section headings and field labels. All positions use the page's
        ' coordinate units, measured from the margins. The frame of 200 by 287 plus 5 on each side
        ' gives the 210 by 297 page. Per-page values are added separately by fnMontaPagina at
        ' matching coordinates.
        Try

            ' The business object is built from the global Config company and user, and is used
            ' here only to look up the logo file name for that company.
            Dim objNegEmpresa As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objEstrutura As New basEstrutura

            ' The image object is created before its path, position and size are set below.
            objEstrutura.ImagemFundo = New basImagem
            ' The logo is looked up under the root of the current directory's drive. With a
            ' current directory of C:\App\bin the path becomes C:\Elroro\Fotos\ plus the trimmed
            ' file name, so changing the working directory changes the drive searched. GetPathRoot
            ' returns the root with its trailing separator, which is why none is added before
            ' "Elroro".
            objEstrutura.ImagemFundo.Caminho = IO.Path.GetPathRoot(Environment.CurrentDirectory) & "Elroro\Fotos\" & objNegEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa).Trim
            ' The logo spans x 4 to 44 and y 4 to 19. It therefore stays left of the header labels
            ' starting at x 58 and above the first divider at y 22.
            objEstrutura.ImagemFundo.Posicao.X = 4
            objEstrutura.ImagemFundo.Posicao.Y = 4
            objEstrutura.ImagemFundo.Tamanho.Altura = 15
            objEstrutura.ImagemFundo.Tamanho.Largura = 40
            objEstrutura.ImagemFundo.Opacidade = 100
            objEstrutura.ImagemFundo.TonsDeCinza = False

            'Retângulo principal
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 287, 200, 0, 0)
            objEstrutura.sbAdicionaCirculo(Color.Black, 0, 0, 0, 0, 0)

            'Linha de divisão - Cabeçalho
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 200, 22)
            ' The horizontal dividers at y 22, 29 and 36 form two bands across the 200-wide frame.
            ' The report title sits in the 22–29 band at y 26, and the "Dados do Fornecedor"
            ' heading sits in the 29–36 band at y 33.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 200, 29)

            objEstrutura.sbAdicionaLinha(Color.Black, 0, 43, 36, 43, 36)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 36, 200, 36)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 125, 36, 125, 36)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 163, 36, 163, 36)

            'Faixas
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 101, 200, 101)
            ' The 94–101 band holds the "Endereço do Fornecedor" heading drawn at y 98.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 94, 200, 94)

            ' The 129–136 band holds the "Contato" heading drawn at y 133.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 129, 200, 129)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 136, 200, 136)

            ' The 170–177 band holds the "Observação" heading drawn at y 174. The observation text
            ' itself is placed by fnMontaPagina below it, at y 182.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 170, 200, 170)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 177, 200, 177)

            'Titulo 
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 26, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' The title is centred at x 100, half of the 200-wide frame, so it stays centred
            ' whatever its length.
            objEstrutura.Textos.Last.sbAdicionaValor("FICHA DO FORNECEDOR - DADOS GERAIS")

            'cabecalho da empresa
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Header labels sit at x 58 with their values at x 76 on the same row: company name at
            ' y 6 and company CNPJ at y 11.
            objEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Header values come from Cabecalho and live in the shared structure, so every page
            ' shows the same company, user and date.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedorSelecionado.Cabecalho.CNPJ)

            'cabecalho das páginas
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Only the label is fixed here. The page number beside it, at x 170 and y 6, is added
            ' per page by fnMontaPagina, since it is the one header value that changes between
            ' pages.
            objEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedorSelecionado.Cabecalho.NomeEmpresa)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedorSelecionado.Cabecalho.Usuario)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' The backslash is a literal character here, because Visual Basic strings have no
            ' escape sequences.
            objEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedorSelecionado.Cabecalho.DataHora)

            'Corpo
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 41, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Body labels use two columns, x 3 on the left and x 128 on the right, stepping down 6
            ' units per row from y 41. fnMontaPagina places each matching value at x 45 or x 165
            ' on the same y. For example, this label at (3, 41) pairs with the CODIGO column at
            ' (45, 41).
            objEstrutura.Textos.Last.sbAdicionaValor("Código:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nome Fantasia:")

            ' The label wording is chosen from the first supplier only. If the masked document
            ' value has more than 11 characters after fnRetiraMascara, the label reads CNPJ; with
            ' 11 or fewer it reads CPF. Because the structure is shared, that choice applies to
            ' every page, even when later suppliers have the other kind of document. Dados.First
            ' throws when the list is empty.
            If sa_glo_FuncoesGlobais.Globais.fnRetiraMascara(p_objRelatorioFornecedorSelecionado.Dados.First.CNPJFor).Count > 11 Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 53, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")
            Else
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 53, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("CPF:")
            End If

            ' Rows at y 59, 65, 71, 77 and 83 continue the left column. Their values appear at x
            ' 45, except Situação, which shares the y 77 row on the right side.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 59, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Insc. Municipal:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 106, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Endereço:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 112, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Complemento:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 118, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Cidade:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 124, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CEP:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 141, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' In the contact block, labels head columns instead of standing beside values. Fone at
            ' x 3, Ramal at x 45 and E-mail at x 85 sit at y 141, and their values are stacked
            ' below at y 147, 153, 159 and 165.
            objEstrutura.Textos.Last.sbAdicionaValor("Fone:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 65, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Classificação ABC:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 71, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Profissão:")

            ' This label shares the y 77 row with Naturalidade on the left. Its value is placed at
            ' (165, 77) by fnMontaPagina.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 77, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Situação:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 77, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Naturalidade:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 83, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Estado Civil:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 174, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Observação")

            ' The same first-supplier test as the CPF/CNPJ label picks the right-column label at
            ' (128, 41). More than 11 characters gives "Insc. Estadual:", otherwise "RG:". The
            ' INSCESTADUAL value is printed beneath either label.
            If sa_glo_FuncoesGlobais.Globais.fnRetiraMascara(p_objRelatorioFornecedorSelecionado.Dados.First.CNPJFor).Count > 11 Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 41, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("Insc. Estadual:")
            Else
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 41, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("RG:")
            End If


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Cta.Contábill:")

            ' The right column of the address block, at y 106 to 124, mirrors the left column at
            ' the same rows. Its values go to x 165.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 106, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Número:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 112, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Bairro:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 118, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("País:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 124, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Caixa Postal:")

            ' Escolaridade at y 59 sits below Nascimento at y 53, which is added on the next
            ' label, because the vertical order comes from the y values and not the call order.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 59, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Escolaridade:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 53, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nascimento:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 65, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nacionalidade:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 71, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Cancelamento:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 45, 141, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Ramal:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 33, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Dados do Fornecedor")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 98, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Endereço do Fornecedor")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 133, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Contato")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 85, 141, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("E-mail:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 85, 165, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Url is the one contact label placed beside its value rather than above it. The label
            ' is at (85, 165) and URL is written at (100, 165), under the E-mail stack ending at y
            ' 159.
            objEstrutura.Textos.Last.sbAdicionaValor("Url:")

            Return objEstrutura

        Catch oErro As Exception

            Throw oErro

        End Try
    End Function

    ''' <summary>
    ''' Monta objeto com dados que serão impressos
    ''' </summary>
    ''' <param name="p_objRelatorioFornecedorSelecionado">Objeto com dados a serem impressos</param>
    ''' <returns>Lista de páginas com os dados</returns>
    Private Function fnMontaDados(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado) As List(Of basDadoPagina)

        ' Splits the suppliers into pages, adding each supplier's 36 values to the columns of the
        ' current last page. Page 1 is always created before the loop. The break check runs before
        ' a supplier is added, so with CONST_IntQtdLinhas = 1 the sequence is: x 0 fills page 1
        ' and the counter becomes 1, then x 1 starts page 2, and so on. N suppliers therefore
        ' yield N pages.
        Try

            Dim objDados As New List(Of basDadoPagina)
            Dim intPagina As Integer = 1
            Dim intContadorLinha As Integer = 0

            objDados.Add(fnMontaPagina(p_objRelatorioFornecedorSelecionado, intPagina))

            For x As Integer = 0 To p_objRelatorioFornecedorSelecionado.Dados.Count - 1

                If intContadorLinha >= CONST_IntQtdLinhas Then
                    intPagina = intPagina + 1

                    ' Each new page gets its own page number and a fresh set of empty column
                    ' definitions from fnMontaPagina.
                    objDados.Add(fnMontaPagina(p_objRelatorioFornecedorSelecionado, intPagina))
                    intContadorLinha = 0
                End If

                ' Every key must exactly match a column name registered in fnMontaPagina. A key
                ' added here without the matching sbAdicionaColuna there, or the reverse, breaks
                ' the pairing for that field. Values always go to objDados.Last, the page opened
                ' most recently.
                objDados.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioFornecedorSelecionado.Dados(x).Codigo)
                objDados.Last.sbAdicionaValorAColuna("NOMEFANTASIA", p_objRelatorioFornecedorSelecionado.Dados(x).NomeFantasia)
                objDados.Last.sbAdicionaValorAColuna("CNPJFOR", p_objRelatorioFornecedorSelecionado.Dados(x).CNPJFor)
                objDados.Last.sbAdicionaValorAColuna("INSCMUNICIPAL", p_objRelatorioFornecedorSelecionado.Dados(x).InscMunicipal)
                objDados.Last.sbAdicionaValorAColuna("ENDERECOFOR", p_objRelatorioFornecedorSelecionado.Dados(x).EnderecoFor)
                objDados.Last.sbAdicionaValorAColuna("COMPLEMENTO", p_objRelatorioFornecedorSelecionado.Dados(x).Complemento)
                objDados.Last.sbAdicionaValorAColuna("CIDADEFOR", p_objRelatorioFornecedorSelecionado.Dados(x).CidadeFor)
                objDados.Last.sbAdicionaValorAColuna("CEPFOR", p_objRelatorioFornecedorSelecionado.Dados(x).CEPFor)
                objDados.Last.sbAdicionaValorAColuna("FONE", p_objRelatorioFornecedorSelecionado.Dados(x).Fone)
                objDados.Last.sbAdicionaValorAColuna("CLASSIFICACAO", p_objRelatorioFornecedorSelecionado.Dados(x).Classificacao)
                objDados.Last.sbAdicionaValorAColuna("PROFISSAO", p_objRelatorioFornecedorSelecionado.Dados(x).Profissao)
                objDados.Last.sbAdicionaValorAColuna("SITUACAO", p_objRelatorioFornecedorSelecionado.Dados(x).Situacao)
                objDados.Last.sbAdicionaValorAColuna("NATURALIDADE", p_objRelatorioFornecedorSelecionado.Dados(x).Naturalidade)
                objDados.Last.sbAdicionaValorAColuna("ESTADOCIVIL", p_objRelatorioFornecedorSelecionado.Dados(x).EstadoCivil)
                objDados.Last.sbAdicionaValorAColuna("OBSERVACAO", p_objRelatorioFornecedorSelecionado.Dados(x).Observacao)
                objDados.Last.sbAdicionaValorAColuna("INSCESTADUAL", p_objRelatorioFornecedorSelecionado.Dados(x).InscEstadual)
                objDados.Last.sbAdicionaValorAColuna("CTACONTABIL", p_objRelatorioFornecedorSelecionado.Dados(x).CtaContabil)
                objDados.Last.sbAdicionaValorAColuna("NUMERO", p_objRelatorioFornecedorSelecionado.Dados(x).Numero)
                objDados.Last.sbAdicionaValorAColuna("BAIRROFOR", p_objRelatorioFornecedorSelecionado.Dados(x).BairroFor)
                objDados.Last.sbAdicionaValorAColuna("PAISFOR", p_objRelatorioFornecedorSelecionado.Dados(x).PaisFor)
                objDados.Last.sbAdicionaValorAColuna("CAIXAPOSTALFOR", p_objRelatorioFornecedorSelecionado.Dados(x).CaixaPostalFor)
                objDados.Last.sbAdicionaValorAColuna("RAMAL2", p_objRelatorioFornecedorSelecionado.Dados(x).Ramal2)
                objDados.Last.sbAdicionaValorAColuna("NASCIMENTO", p_objRelatorioFornecedorSelecionado.Dados(x).Nascimento)
                objDados.Last.sbAdicionaValorAColuna("ESCOLARIDADE", p_objRelatorioFornecedorSelecionado.Dados(x).Escolaridade)
                objDados.Last.sbAdicionaValorAColuna("NACIONALIDADE", p_objRelatorioFornecedorSelecionado.Dados(x).Nacionalidade)
                objDados.Last.sbAdicionaValorAColuna("CANCELAMENTO", p_objRelatorioFornecedorSelecionado.Dados(x).Cancelamento)
                objDados.Last.sbAdicionaValorAColuna("EMAIL", p_objRelatorioFornecedorSelecionado.Dados(x).Email)
                objDados.Last.sbAdicionaValorAColuna("URL", p_objRelatorioFornecedorSelecionado.Dados(x).Url)
                objDados.Last.sbAdicionaValorAColuna("FONE2", p_objRelatorioFornecedorSelecionado.Dados(x).Fone2)
                objDados.Last.sbAdicionaValorAColuna("FONE3", p_objRelatorioFornecedorSelecionado.Dados(x).Fone3)
                objDados.Last.sbAdicionaValorAColuna("FONE4", p_objRelatorioFornecedorSelecionado.Dados(x).Fone4)
                objDados.Last.sbAdicionaValorAColuna("EMAIL2", p_objRelatorioFornecedorSelecionado.Dados(x).Email2)
                objDados.Last.sbAdicionaValorAColuna("EMAIL3", p_objRelatorioFornecedorSelecionado.Dados(x).Email3)
                objDados.Last.sbAdicionaValorAColuna("RAMAL", p_objRelatorioFornecedorSelecionado.Dados(x).Ramal)
                objDados.Last.sbAdicionaValorAColuna("RAMAL3", p_objRelatorioFornecedorSelecionado.Dados(x).Ramal3)
                objDados.Last.sbAdicionaValorAColuna("RAMAL4", p_objRelatorioFornecedorSelecionado.Dados(x).Ramal4)


                ' The counter counts suppliers on the current page and is reset to 0 when a new
                ' page starts.
                intContadorLinha += 1
            Next

            Return objDados

        Catch oErro As Exception

            Throw oErro

        End Try

    End Function

    ''' <summary>
    ''' Método privado que cria uma página para imprimir o relatório
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioFornecedorSelecionado As basRelatorioFornecedorSelecionado,
                                   ByVal p_intNumPagina As Integer) As basDadoPagina

        ' Creates one page's variable layer: the page number plus 36 named columns, each with a
        ' fixed position. Values are filled in later by fnMontaDados through the column names. All
        ' values use 8-point regular type, against the 11-point bold labels of the structure.
        Try
            Dim objPagina As New basDadoPagina

            ' The page number goes at (170, 6), beside the "FOLHA:" label at (149, 6) in the
            ' structure. It shares x 170 with the user and date values below it.
            objPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 6, p_intNumPagina, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)

            'campos dados do fornecedor
            objPagina.sbAdicionaColuna("CODIGO", Color.Black, "ARIAL", 8, 45, 41, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NOMEFANTASIA", Color.Black, "ARIAL", 8, 45, 47, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CNPJFOR", Color.Black, "ARIAL", 8, 45, 53, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("INSCMUNICIPAL", Color.Black, "ARIAL", 8, 45, 59, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("ENDERECOFOR", Color.Black, "ARIAL", 8, 45, 106, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("COMPLEMENTO", Color.Black, "ARIAL", 8, 45, 112, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CIDADEFOR", Color.Black, "ARIAL", 8, 45, 118, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CEPFOR", Color.Black, "ARIAL", 8, 45, 124, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' FONE and FONE2 to FONE4 stack at x 3 from y 147 in steps of 6, below the "Fone:"
            ' label at y 141. RAMAL and EMAIL columns follow the same stepping at x 45 and x 85.
            objPagina.sbAdicionaColuna("FONE", Color.Black, "ARIAL", 8, 3, 147, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CLASSIFICACAO", Color.Black, "ARIAL", 8, 45, 65, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("PROFISSAO", Color.Black, "ARIAL", 8, 45, 71, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("SITUACAO", Color.Black, "ARIAL", 8, 165, 77, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NATURALIDADE", Color.Black, "ARIAL", 8, 45, 77, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("ESTADOCIVIL", Color.Black, "ARIAL", 8, 45, 83, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The observation is placed at y 182, below the 170–177 band holding its heading, with
            ' the rest of the frame below for longer text.
            objPagina.sbAdicionaColuna("OBSERVACAO", Color.Black, "ARIAL", 8, 3, 182, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("INSCESTADUAL", Color.Black, "ARIAL", 8, 165, 41, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CTACONTABIL", Color.Black, "ARIAL", 8, 165, 47, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NUMERO", Color.Black, "ARIAL", 8, 165, 106, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("BAIRROFOR", Color.Black, "ARIAL", 8, 165, 112, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("PAISFOR", Color.Black, "ARIAL", 8, 165, 118, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CAIXAPOSTALFOR", Color.Black, "ARIAL", 8, 165, 124, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("RAMAL2", Color.Black, "ARIAL", 8, 45, 153, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NASCIMENTO", Color.Black, "ARIAL", 8, 165, 53, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("ESCOLARIDADE", Color.Black, "ARIAL", 8, 165, 59, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NACIONALIDADE", Color.Black, "ARIAL", 8, 165, 65, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CANCELAMENTO", Color.Black, "ARIAL", 8, 165, 71, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("EMAIL", Color.Black, "ARIAL", 8, 85, 147, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' URL starts at x 100 so it follows its "Url:" label at (85, 165) on the same row,
            ' unlike the other contact values, which sit under their labels.
            objPagina.sbAdicionaColuna("URL", Color.Black, "ARIAL", 8, 100, 165, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("FONE2", Color.Black, "ARIAL", 8, 3, 153, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("FONE3", Color.Black, "ARIAL", 8, 3, 159, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("FONE4", Color.Black, "ARIAL", 8, 3, 165, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("EMAIL2", Color.Black, "ARIAL", 8, 85, 153, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("EMAIL3", Color.Black, "ARIAL", 8, 85, 159, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("RAMAL", Color.Black, "ARIAL", 8, 45, 147, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("RAMAL3", Color.Black, "ARIAL", 8, 45, 159, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("RAMAL4", Color.Black, "ARIAL", 8, 45, 165, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)


            Return objPagina

        Catch oErro As Exception

            Throw oErro

        End Try

    End Function

End Class
