' Builds the client listing report from a basRelatorioTodosClientes object and sends it to the
' printer, to a PDF file or to a delimited text file. Printing and PDF both go through
' fnMontaImpressao. It combines the page setup, a fixed layout from fnMontaEstrutura drawn on
' every page, and per-page data from fnMontaDados, which calls fnMontaPagina each time a page
' fills. The text export reads the same Dados list directly and uses no layout. The two fields are
' reassigned on every print or PDF call and are shared by all calls on the same instance.
Imports System.IO
Imports Impressao
Imports sa_cad_Empresa
Imports Configuracao

Public Class negRelatorioRelatorioTodosClientes

    ''' <summary>
    ''' Holds the layout and data built by the latest print or PDF call, and stays set after that
    ''' call returns.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Rows per page used by fnMontaDados. The row counter is checked before each row is added, so
    ''' a page holds at most 52 clients.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 52

    ''' <summary>
    ''' Margins copied into the page configuration in fnMontaImpressao, so they apply to both
    ''' printing and PDF output.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5


    ''' <summary>
    ''' p_blnVisualizar becomes the preview flag. The print dialog is requested in every case by
    ''' fnMontaImpressao.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes,
                          ByVal p_blnVisualizar As Boolean)

        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioTodosClientes, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' Only the helper is cleared; objImpressao keeps the built report.
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same report as sbImprimir but with preview off, and hands it to sbImprimirPdf
    ''' with the target path.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes,
                          ByVal p_strCaminho As String)

        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioTodosClientes, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes one header line and then one line per client, with fields joined by p_chrSeparador
    ''' and no quoting. For example, with ';' the first line is Codigo;CNPJCPF;Telefone;RazaoSocial
    ''' and each client follows in that field order.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)

        Dim objArquivoTexto As StreamWriter = Nothing
        Dim strLinha As String
        Dim intLinha As Integer

        Try
            ' The False argument overwrites an existing file instead of appending to it.
            ' Encoding.Unicode writes UTF-16 little-endian with a byte order mark.
            objArquivoTexto = New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' Monta o cabeçalho do arquivo
            strLinha = "Codigo" & p_chrSeparador &
                       "CNPJCPF" & p_chrSeparador &
                       "Telefone" & p_chrSeparador &
                       "RazaoSocial"

            objArquivoTexto.WriteLine(strLinha)

            ' Criando as linhas do arquivo
            For intLinha = 0 To p_objRelatorioTodosClientes.Dados.Count - 1
                ' Field order must stay the same as in the header line so each value falls under
                ' its own column name.
                strLinha = p_objRelatorioTodosClientes.Dados.Item(intLinha).Codigo & p_chrSeparador
                strLinha = strLinha & p_objRelatorioTodosClientes.Dados.Item(intLinha).CNPJCPF & p_chrSeparador

                strLinha = strLinha & p_objRelatorioTodosClientes.Dados.Item(intLinha).Telefone & p_chrSeparador

                strLinha = strLinha & p_objRelatorioTodosClientes.Dados.Item(intLinha).RazaoSocial
                objArquivoTexto.WriteLine(strLinha)

            Next

            objArquivoTexto.Close()

        Catch ex As Exception
            Throw ex
        Finally
            If objArquivoTexto IsNot Nothing Then
                objArquivoTexto.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Combines the page configuration, the fixed structure and the paged data into one
    ''' basImpressao, shared by the print and PDF paths.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes,
                                      ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try
            fnMontaImpressao = New Impressao.basImpressao
            With fnMontaImpressao
                .Configuracao.Preview = p_blnVisualizar
                .Configuracao.ExibeDialogo = True
                .Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                ' The height of 297 is greater than the width of 210, which fits the portrait
                ' orientation set above.
                .Configuracao.Tamanho.Altura = 297
                .Configuracao.Tamanho.Largura = 210
                .Configuracao.BordaEsquerda = CONST_BordaEsquerda
                .Configuracao.BordaSuperior = CONST_BordaSuperior

                ' Estrutura is built once and repeated on every page, while Dados carries what
                ' differs from page to page.
                .Estrutura = fnMontaEstrutura(p_objRelatorioTodosClientes)
                .Dados = fnMontaDados(p_objRelatorioTodosClientes)

            End With

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the fixed layout: logo, frame, header labels and values from Cabecalho, and column
    ''' titles. Its coordinates share the page with those in fnMontaPagina, so a column title moved
    ''' here needs its data column moved there too.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes) As Impressao.basEstrutura

        Try
            ' Used here only to look up the logo file name of the configured company.
            Dim objNegEmpresa As New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)

            fnMontaEstrutura = New Impressao.basEstrutura
            With fnMontaEstrutura

                ' imagem de logotipo
                .ImagemFundo = New Impressao.basImagem
                ' The logo is read from the drive root of the current directory, not from the
                ' executable's folder. For example, a current directory of C:\Sistema\bin gives
                ' C:\Elroro\Fotos\ plus the trimmed logo file name.
                .ImagemFundo.Caminho = System.IO.Path.GetPathRoot(System.Environment.CurrentDirectory) & "Elroro\Fotos\" &
                                       objNegEmpresa.fnConsultaLogotipo(Config.Empresa).Trim()
                ' Places the logo in the top-left of the header area, left of the EMPRESA label at
                ' x 58.
                .ImagemFundo.Posicao.X = 4
                .ImagemFundo.Posicao.Y = 4
                .ImagemFundo.Tamanho.Altura = 15
                .ImagemFundo.Tamanho.Largura = 40
                .ImagemFundo.Opacidade = 100
                .ImagemFundo.TonsDeCinza = False

                ' Quadrado
                .sbAdicionaRetangulo(Color.Black, 0.25, 288, 200, 0, 0)

                ' Linha logo abaixo do cabeçalho
                .sbAdicionaLinha(Color.Black, 0.25, 0, 22, 200, 22)

                ' Quadrado Empresa
                .sbAdicionaLinha(Color.Black, 0.25, 0, 29, 200, 29)
                ' Vertical dividers at x 20, 133 and 170 run from y 29 down to the frame bottom at
                ' 288. They separate the code, name, CNPJ/CPF and phone columns in both the title
                ' band and the data area.
                .sbAdicionaLinha(Color.Black, 0, 20, 29, 20, 288)

                ' Quadrado Folha
                .sbAdicionaLinha(Color.Black, 0.25, 0, 36, 200, 36)
                .sbAdicionaLinha(Color.Black, 0, 133, 29, 133, 288)

                ' Quadrado Usuário
                .sbAdicionaLinha(Color.Black, 0, 170, 29, 170, 288)

                ' Título
                .sbAdicionaTexto(Color.Black, "ARIAL", 11, 95, 26, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                ' sbAdicionaTexto appends a new text element and Textos.Last is that element, so
                ' each value must be added right after its own sbAdicionaTexto call.
                .Textos.Last.sbAdicionaValor("RELAÇÃO DE CLIENTES")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                ' Bold labels sit at x 58 and 148, and their regular-text values sit at x 76 and
                ' 170 on the same rows, y 6, 11 and 16.
                .Textos.Last.sbAdicionaValor("EMPRESA:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("CNPJ:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioTodosClientes.Cabecalho.CNPJ)

                ' The page number for this label is not set here. fnMontaPagina places it at x
                ' 170, y 6, because it changes on each page.
                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 6, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("FOLHA:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 11, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("USUÁRIO:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioTodosClientes.Cabecalho.NomeEmpresa)

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 11, FontStyle.Regular, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioTodosClientes.Cabecalho.Usuario)

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 16, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("DATA\HORA:")

                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 16, FontStyle.Regular, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioTodosClientes.Cabecalho.DataHora)

                ' Títulos das colunas


                .sbAdicionaTexto(Color.Black, "ARIAL", 11, 10, 32.5, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                ' Column titles are centred at y 32.5, midway between the lines at 29 and 36. Each
                ' title's x falls between its dividers: 10 in 0–20, 35 in 20–133, 149 in 133–170
                ' and 182 in 170–200.
                .Textos.Last.sbAdicionaValor("Código")

                .sbAdicionaTexto(Color.Black, "ARIAL", 11, 149, 32.5, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                .Textos.Last.sbAdicionaValor("CNPJ / CPF")

                .sbAdicionaTexto(Color.Black, "ARIAL", 11, 182, 32.5, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                .Textos.Last.sbAdicionaValor("Telefone")

                .sbAdicionaTexto(Color.Black, "ARIAL", 11, 35, 32.5, FontStyle.Bold, 0, 0,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                .Textos.Last.sbAdicionaValor("Razão Social")

            End With

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Splits Dados into pages of CONST_IntQtdLinhas rows. Page 1 is created before the loop, so an
    ''' empty list still yields one page holding only its page number. With 120 clients, rows 0–51
    ''' go to page 1, rows 52–103 to page 2 and rows 104–119 to page 3.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes) As List(Of Impressao.basDadoPagina)

        Dim intPaginaAtual As Integer
        Dim intLinhaAtual As Integer
        Dim intLinha As Integer
        Dim objPaginas As List(Of Impressao.basDadoPagina)

        Try
            objPaginas = New List(Of Impressao.basDadoPagina)

            intPaginaAtual = 1
            intLinhaAtual = 0

            objPaginas.Add(fnMontaPagina(p_objRelatorioTodosClientes, intPaginaAtual))
            For intLinha = 0 To p_objRelatorioTodosClientes.Dados.Count - 1

                ' The check runs only before a row is added, so exactly 52 clients give one page
                ' and never a trailing empty page.
                If intLinhaAtual >= CONST_IntQtdLinhas Then
                    intPaginaAtual = intPaginaAtual + 1
                    objPaginas.Add(fnMontaPagina(p_objRelatorioTodosClientes, intPaginaAtual))
                    intLinhaAtual = 0
                End If

                ' Column keys must match the names defined in fnMontaPagina exactly, and each
                ' value goes to the most recently added page.
                objPaginas.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioTodosClientes.Dados.Item(intLinha).Codigo)
                objPaginas.Last.sbAdicionaValorAColuna("CNPJCPF", p_objRelatorioTodosClientes.Dados.Item(intLinha).CNPJCPF)
                objPaginas.Last.sbAdicionaValorAColuna("TELEFONE", p_objRelatorioTodosClientes.Dados.Item(intLinha).Telefone)
                objPaginas.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioTodosClientes.Dados.Item(intLinha).RazaoSocial)

                intLinhaAtual = intLinhaAtual + 1
            Next

            Return objPaginas

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Creates an empty page that carries its own page number and the four column definitions that
    ''' fnMontaDados fills by name.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioTodosClientes As basRelatorioTodosClientes,
                                   ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try
            fnMontaPagina = New Impressao.basDadoPagina

            With fnMontaPagina
                ' Puts the page number beside the FOLHA label drawn by fnMontaEstrutura, with the
                ' page's number as the value.
                .sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 6, p_intNumPagina, FontStyle.Regular, 0, 4,
                                 Impressao.basAlinhamento.enmAlinVertical.Centro,
                                 Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)

                ' Column x positions 3, 23, 138 and 173 sit just right of the frame edge and the
                ' dividers at 20, 133 and 170. Across the page they read code, name, CNPJ/CPF,
                ' phone, although the definitions are added in a different order.
                .sbAdicionaColuna("CODIGO", Color.Black, "ARIAL", 8, 3, 40, FontStyle.Regular, 0, 1.5,
                                  Impressao.basAlinhamento.enmAlinVertical.Centro,
                                  Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                .sbAdicionaColuna("CNPJCPF", Color.Black, "ARIAL", 8, 138, 40, FontStyle.Regular, 0, 1.5,
                                  Impressao.basAlinhamento.enmAlinVertical.Centro,
                                  Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                .sbAdicionaColuna("TELEFONE", Color.Black, "ARIAL", 8, 173, 40, FontStyle.Regular, 0, 1.5,
                                  Impressao.basAlinhamento.enmAlinVertical.Centro,
                                  Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                .sbAdicionaColuna("RAZAOSOCIAL", Color.Black, "ARIAL", 8, 23, 40, FontStyle.Regular, 0, 1.5,
                                  Impressao.basAlinhamento.enmAlinVertical.Centro,
                                  Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            End With

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
