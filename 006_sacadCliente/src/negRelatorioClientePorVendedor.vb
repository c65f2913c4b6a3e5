Imports Impressao

Imports System.Drawing
Imports System.IO

''' <summary>
''' Builds the customer-by-salesperson report. Printing, preview and PDF share the layout built by
''' fnMontaImpressao. The TXT export is written straight from Dados and does not use that layout.
''' </summary>
Public Class negRelatorioClientePorVendedor

    ' Implementação regra de negócio.
    Dim objImpressao As Impressao.basImpressao
    Dim objNegImpressao As NegImprimir

    ' Número de linhas que serão impressas por página
    Const CONST_IntQtdLinhas As Integer = 30

    ' Margens que serão utilizadas durante a impressão
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5


#Region "Imprimir"

    ''' <summary>
    ''' Imprime o relatório de Cliente por Vendedor.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <param name="p_blnVisualizar"></param>
    ''' <remarks></remarks>
    Friend Sub sbImprimir(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor,
                          ByVal p_blnVisualizar As Boolean)
        ' p_blnVisualizar only sets the preview flag; the rest of the page setup is fixed in
        ' fnMontaImpressao.
        Try

            ' Carrega o objeto implementação.
            objNegImpressao = New NegImprimir

            ' Cria um objeto impressão.
            objImpressao = fnMontaImpressao(p_objRelatorioClientePorVendedor, p_blnVisualizar)

            ' Envia a solicitação de impressão para regra de negócio que será impresso.
            objNegImpressao.sbImprimir(objImpressao)

            ' Libera o objeto da memória.
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gera o relatório de Cliente por Vendedor em PDF.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <param name="p_strCaminho"></param>
    ''' <remarks></remarks>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor,
                          ByVal p_strCaminho As String)
        Try

            ' Carrega o objeto implementação.
            objNegImpressao = New NegImprimir

            ' Cria um objeto impressão.
            objImpressao = fnMontaImpressao(p_objRelatorioClientePorVendedor, False)

            ' Envia a solicitação de impressão para regra de negócio que será gerado o PDF.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            ' Libera o objeto da memória.
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gera o relatório de Cliente por Vendedor em TXT.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <param name="p_strCaminho"></param>
    ''' <param name="p_chrSeparador"></param>
    ''' <remarks></remarks>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)
        Try

            ' Local variables.
            Dim strDados As String
            Dim intContador As Integer

            ' Set local variables.
            strDados = Nothing
            intContador = Nothing

            ' Load the writer object with the selected path and file.
            Dim objWriter As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' Create the header of the TXT.
            strDados = "Codigo" & p_chrSeparador &
                        "RazaoSocial" & p_chrSeparador &
                        "Endereco" & p_chrSeparador &
                        "Numero" & p_chrSeparador &
                        "Complemento" & p_chrSeparador &
                        "UF" & p_chrSeparador &
                        "Cidade" & p_chrSeparador &
                        "Bairro" & p_chrSeparador &
                        "CEP" & p_chrSeparador &
                        "Telefone" & p_chrSeparador &
                        "Vendedor"


            ' Creating the header on the TXT.
            objWriter.WriteLine(strDados)

            ' Setting data to the reader writer object.
            For intContador = 0 To p_objRelatorioClientePorVendedor.Dados.Count - 1
                ' Values are written as they are, without quoting, so a separator character inside
                ' a value splits it into extra columns. Field order must match the header line
                ' above. The file is flat: one row per customer, with the salesperson in the last
                ' column, and no groups or pages.
                strDados = p_objRelatorioClientePorVendedor.Dados(intContador).Codigo & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).RazaoSocial & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Endereco & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Numero & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Complemento & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).UF & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Cidade & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Bairro & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).CEP & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Telefone & p_chrSeparador
                strDados = strDados & p_objRelatorioClientePorVendedor.Dados(intContador).Vendedor
                objWriter.WriteLine(strDados) ' Creating a line on the TXT.
            Next

            ' Close the writer object.
            objWriter.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Monta o objeto de impressão.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <param name="p_blnVisualizar"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaImpressao(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor,
                                      ByVal p_blnVisualizar As Boolean) As basImpressao
        ' Print and PDF share this layout. PDF always passes False for preview, and the dialog
        ' flag is always on.
        Try
            ' Cria um objeto de impressão.
            Dim objImp As New basImpressao

            ' Configura a impressão.
            objImp.Configuracao.Preview = p_blnVisualizar
            objImp.Configuracao.ExibeDialogo = True
            objImp.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Paisagem
            ' A4 in millimetres: 297 by 210, turned by the orientation.
            objImp.Configuracao.Tamanho.Altura = 297
            objImp.Configuracao.Tamanho.Largura = 210
            objImp.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            objImp.Configuracao.BordaSuperior = CONST_BordaSuperior

            ' Monta os dados estruturais do relatório (Cabeçalho e Rodapé).
            objImp.Estrutura = fnMontaEstrutura(p_objRelatorioClientePorVendedor)

            ' Monta os dados que serão exibidos.
            objImp.Dados = fnMontaDados(p_objRelatorioClientePorVendedor)

            Return objImp

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cria a estrutura do relatório (Cabeçalho e Rodapé)
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor) As basEstrutura
        Try
            ' Company and user come from the global configuration, not from the report object.
            ' Only the logo file name is looked up through this object.
            Dim objNegEmpre As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' Cria uma estrutura.
            Dim objEst As New basEstrutura

            ' Cria uma imagem de fundo.
            objEst.ImagemFundo = New basImagem
            ' The logo is read from Elroro\Fotos\ at the root of the drive holding the current
            ' working directory, so the path follows whatever directory the process runs from. The
            ' file name comes from the company record, trimmed.
            objEst.ImagemFundo.Caminho = System.IO.Path.GetPathRoot(Environment.CurrentDirectory) + "Elroro\Fotos\" + objNegEmpre.fnConsultaLogotipo(Configuracao.Config.Empresa).Trim
            ' The logo is placed 1 unit inside the margins: 5 - 1 = 4 on both axes.
            objEst.ImagemFundo.Posicao.X = Me.CONST_BordaEsquerda - 1
            objEst.ImagemFundo.Posicao.Y = Me.CONST_BordaSuperior - 1
            objEst.ImagemFundo.Tamanho.Altura = 15
            objEst.ImagemFundo.Tamanho.Largura = 40
            objEst.ImagemFundo.Opacidade = 100
            objEst.ImagemFundo.TonsDeCinza = False

            ' Adiciona um retângulo de toda a área do relatório.
            objEst.sbAdicionaRetangulo(Color.Black, 0.25, 201, 287, 0, 0)

            ' Linhas
            objEst.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 287, 22) ' Superior horizontal
            objEst.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 287, 29) ' Superior horizontal 2
            ' Vertical dividers run from Y 29 down to the frame bottom at 201, crossing the column
            ' header band between the lines at 29 and 36.
            objEst.sbAdicionaLinha(Color.Black, 0, 13, 29, 13, 201) ' Linha da coluna código
            objEst.sbAdicionaLinha(Color.Black, 0.25, 0, 36, 287, 36) ' Horizontal dos textos principais
            objEst.sbAdicionaLinha(Color.Black, 0, 85, 29, 85, 201) ' Linha da coluna Razão social
            objEst.sbAdicionaLinha(Color.Black, 0, 140, 29, 140, 201) ' Linha da coluna Endereço
            objEst.sbAdicionaLinha(Color.Black, 0, 155, 29, 155, 201) ' Linha da coluna Num.
            objEst.sbAdicionaLinha(Color.Black, 0, 183, 29, 183, 201) ' Linha da coluna Complemento
            objEst.sbAdicionaLinha(Color.Black, 0, 193, 29, 193, 201) ' Linha da coluna UF
            objEst.sbAdicionaLinha(Color.Black, 0, 260, 29, 260, 201) ' Linha da coluna CEP
            objEst.sbAdicionaLinha(Color.Black, 0, 241, 29, 241, 201) ' Linha da coluna Bairro
            objEst.sbAdicionaLinha(Color.Black, 0, 218, 29, 218, 201) ' Linha da coluna Cidade

            ' Adiciona nome do relatório
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 11, 143.5, 26, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro)
            ' Requires at least one row in Dados, and at least one character in that row's
            ' Vendedor. The title depends only on that first letter: "V" gives the salesperson
            ' title, "R" the commercial representative title, and any other letter leaves the
            ' title text with no value. Its X of 143.5 is half of the 287 frame width.
            If p_objRelatorioClientePorVendedor.Dados.First.Vendedor.Substring(0, 1) = "V" Then
                objEst.Textos.Last.sbAdicionaValor("RELATÓRIO DE CLIENTE POR VENDEDOR")
            ElseIf p_objRelatorioClientePorVendedor.Dados.First.Vendedor.Substring(0, 1) = "R" Then
                objEst.Textos.Last.sbAdicionaValor("RELATÓRIO DE CLIENTE POR REP. COMERCIAL")
            End If

            ' Cabeçalho primeira parte
            ' Adiciona o primeiro texto (Será um título)
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Labels sit at X 58 (EMPRESA, CNPJ) and X 230 (FOLHA, USUÁRIO, DATA\HORA). Their
            ' values go at X 76 and X 249.5 on the same Y of 6, 11 or 16.
            objEst.Textos.Last.sbAdicionaValor("EMPRESA:")
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor("CNPJ:")

            ' Adiciona o segundo texto (Será um subtítulo)
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorVendedor.Cabecalho.CNPJ)

            ' Cabeçalho segunda parte
            ' Adiciona o primeiro texto (Será um título)
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 230, 6, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor("FOLHA:")
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 230, 11, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor("USUÁRIO:")

            ' Adiciona o segundo texto (Será um subtítulo)
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorVendedor.Cabecalho.NomeEmpresa)
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 249.5, 11, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorVendedor.Cabecalho.Usuario)

            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 230, 16, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor("DATA\HORA:")
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 8, 249.5, 16, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objEst.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorVendedor.Cabecalho.DataHora)

            ' Monta o cabeçalho das colunas.
            'CODIGO
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 6, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Cod.")

            'RAZÃO SOCIAL
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 26, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Razão Social")

            'ENDEREÇO
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 95, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Endereço")

            'NUMERO
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 147, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Núm.")

            'COMPLEMENTO
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 169, 33, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro)
            objEst.Textos.Last.sbAdicionaValor("Complemento")

            'UF
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 188, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("UF")

            'CIDADE
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 201, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Cidade")

            'BAIRRO
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 226, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Bairro")

            'CEP
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 247, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("CEP")

            'TELEFONE
            objEst.sbAdicionaTexto(Color.Black, "ARIAL", 10, 269, 33, FontStyle.Bold)
            objEst.Textos.Last.sbAdicionaValor("Telefone")

            Return objEst

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Monta os dados que serão impressos.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaDados(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor) As List(Of basDadoPagina)
        ' Always returns at least one page, even when Dados is empty, because the first page is
        ' added before the loop.
        Try

            ' Cria um objeto dados do relatório.
            Dim objDadosRelatorio As New List(Of basDadoPagina)
            ' intNumLinhas counts rows on the current page, both customer rows and group header
            ' rows. It goes back to 0 whenever a page is added.
            Dim intNumPagina As Integer = 1
            Dim intNumLinhas As Integer = 0
            Dim counter As Integer

            ' Inclui a primeira página.
            objDadosRelatorio.Add(fnMontaPagina(p_objRelatorioClientePorVendedor, intNumPagina))
            Dim strVendedor As String = ""

            ' Configurar a linha abaixo do vendedor
            Dim objLinhaVendendor As New basLinha
            ' Y offsets are relative to the row the line is attached to: 2.5 draws this line below
            ' the salesperson name, and -3 on objLinhaVendedorTopo draws it above the header row.
            ' X from 0 to 287 spans the full width of the frame drawn in fnMontaEstrutura.
            objLinhaVendendor.PontoA.X = 0
            objLinhaVendendor.PontoB.X = 287
            objLinhaVendendor.PontoA.Y = 2.5
            objLinhaVendendor.PontoB.Y = 2.5

            ' Configurar a linha acima do novo vendedor
            Dim objLinhaVendedorTopo As New Impressao.basLinha
            objLinhaVendedorTopo.PontoA.X = 0
            objLinhaVendedorTopo.PontoB.X = 287
            objLinhaVendedorTopo.PontoA.Y = -3
            objLinhaVendedorTopo.PontoB.Y = -3

            ' Opens a new page when the current one is full: before a salesperson's header and before
            ' each customer row.
            Dim sbQuebraPaginaCheia As Action = Sub()
                                                     If intNumLinhas >= CONST_IntQtdLinhas Then
                                                         ' Incrementa o número da página.
                                                         intNumPagina += 1
                                                         ' Criar uma nova página.
                                                         objDadosRelatorio.Add(fnMontaPagina(p_objRelatorioClientePorVendedor, intNumPagina))
                                                         ' Resseta o contador.
                                                         intNumLinhas = 0
                                                     End If
                                                 End Sub

            ' Percorre toda a coleta de dados para inclusão linha a linha.
            For counter = 0 To p_objRelatorioClientePorVendedor.Dados.Count - 1

                ' Grouping relies on Dados being ordered by Vendedor. A new group opens each time
                ' the value differs from the previous row, so rows of one salesperson that are not
                ' adjacent produce a second header with the same name.
                If p_objRelatorioClientePorVendedor.Dados.Item(counter).Vendedor <> strVendedor Then

                    ' Começando em ordem alfabética comparando quando o vendedor é diferente do último, caso seja diferente começa um novo
                    ' Seta o vendedor do grupo
                    strVendedor = p_objRelatorioClientePorVendedor.Dados.Item(counter).Vendedor

                    ' Verifica se precisa criar uma nova página antes do cabeçalho do vendedor.
                    sbQuebraPaginaCheia()

                    ' Cria uma linha acima do novo vendedor
                    If counter > 0 Then
                        ' The very first row gets no separator above it. Every later group does,
                        ' including one whose header lands at the top of a new page.
                        objDadosRelatorio.Last.sbAdicionaValorAColuna("CODIGO", "", objLinhaVendedorTopo)
                    Else
                        objDadosRelatorio.Last.sbAdicionaValorAColuna("CODIGO", "")
                    End If

                    ' Cria uma linha com o vendedor
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioClientePorVendedor.Dados.Item(counter).Vendedor, Color.Black, FontStyle.Bold, objLinhaVendendor)
                    ' The group header takes one whole row, with empty cells in the other columns,
                    ' and counts toward CONST_IntQtdLinhas. When the previous customer filled a page
                    ' to 30 rows, a new page is opened first, so the header and the group's first
                    ' customer go on the next page.
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("ENDERECO", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("NUMERO", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("COMPLEMENTO", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("UF", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("CIDADE", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("BAIRRO", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("CEP", "")
                    objDadosRelatorio.Last.sbAdicionaValorAColuna("TELEFONE", "")

                    ' Incrementa o número de linhas.
                    intNumLinhas += 1

                End If

                ' Verifica se precisa criar uma nova página.
                sbQuebraPaginaCheia()

                objDadosRelatorio.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioClientePorVendedor.Dados.Item(counter).Codigo)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioClientePorVendedor.Dados.Item(counter).RazaoSocial)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("ENDERECO", p_objRelatorioClientePorVendedor.Dados.Item(counter).Endereco)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("NUMERO", p_objRelatorioClientePorVendedor.Dados.Item(counter).Numero)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("COMPLEMENTO", p_objRelatorioClientePorVendedor.Dados.Item(counter).Complemento)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("UF", p_objRelatorioClientePorVendedor.Dados.Item(counter).UF)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("CIDADE", p_objRelatorioClientePorVendedor.Dados.Item(counter).Cidade)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("BAIRRO", p_objRelatorioClientePorVendedor.Dados.Item(counter).Bairro)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("CEP", p_objRelatorioClientePorVendedor.Dados.Item(counter).CEP)
                objDadosRelatorio.Last.sbAdicionaValorAColuna("TELEFONE", p_objRelatorioClientePorVendedor.Dados.Item(counter).Telefone)

                ' Incrementa o número de linhas.
                intNumLinhas += 1
            Next

            Return objDadosRelatorio

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta uma página que será impressa.
    ''' </summary>
    ''' <param name="p_objRelatorioClientePorVendedor"></param>
    ''' <param name="p_intNumPagina"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnMontaPagina(ByVal p_objRelatorioClientePorVendedor As basRelatorioClientePorVendedor,
                                   ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            ' Cria uma página.
            Dim objPagina As New basDadoPagina

            ' The page number differs on each page, so it goes in the page data rather than in the
            ' structure. Y 6 puts it on the line of the "FOLHA:" label, at the same X 249.5 as the
            ' user and date values.
            objPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 249.5, 6, p_intNumPagina, FontStyle.Regular, , 4, , basAlinhamento.enmAlinHorizontal.Esquerda)

            ' Each column starts 2 units right of its divider line in fnMontaEstrutura (13 → 15,
            ' 85 → 87, 140 → 142 … 260 → 262; Cidade 218 → 221). Moving a divider means moving the
            ' matching column here.
            objPagina.sbAdicionaColuna(CStr("CODIGO"), Color.Black, "ARIAL", 8, 2, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("RAZAOSOCIAL"), Color.Black, "ARIAL", 8, 15, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("ENDERECO"), Color.Black, "ARIAL", 8, 87, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("NUMERO"), Color.Black, "ARIAL", 8, 142, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("COMPLEMENTO"), Color.Black, "ARIAL", 8, 157, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("UF"), Color.Black, "ARIAL", 8, 185, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("CIDADE"), Color.Black, "ARIAL", 8, 195, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("BAIRRO"), Color.Black, "ARIAL", 8, 221, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("CEP"), Color.Black, "ARIAL", 8, 243, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("TELEFONE"), Color.Black, "ARIAL", 8, 262, 40, FontStyle.Regular, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)
            objPagina.sbAdicionaColuna(CStr("VENDEDOR"), Color.Black, "ARIAL", 10, 15, 40, FontStyle.Bold, , 2, , basAlinhamento.enmAlinHorizontal.Esquerda)

            Return objPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
