' Builds the client-by-activity report and sends it to a printer, a PDF file or a delimited text
' file. sbImprimir and sbGerarPDF both call fnMontaImpressao, which sets up a landscape page and
' joins the fixed drawing from fnMontaEstrutura with the per-page rows from fnMontaDados; the
' resulting basImpressao goes to NegImprimir. fnMontaDados walks Dados in order, adds an activity
' heading row whenever Atividade changes, and starts a new page from fnMontaPagina once
' CONST_IntQtdLinhas rows are used. sbGerarTXT skips the layout and writes the same records
' straight to a file. Column keys in fnMontaPagina and fnMontaDados must match exactly.
Imports Impressao
Imports sa_cad_Empresa
Imports System.IO
Imports System.Text

''' <summary>
''' Holds no report data between calls except the last built job in objImpressao; every public
''' method takes the whole basRelatorioClientePorAtividade as input.
''' </summary>
Public Class negRelatorioClientePorAtividade

    '*********************************************************
    'Constantes
    '*********************************************************
    Private Const CONST_IntQtdLinhas As Integer = 30

    ''' <summary>
    ''' Applied through fnMontaImpressao as the page margins; 287, the drawing width used
    ''' throughout, equals the 297 page length less twice this border.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

    '-----------------------------------------------------------
    '------- Variáveis Globais
    '-----------------------------------------------------------
    Private objImpressao As basImpressao
    ''' <summary>
    ''' A new instance is created at the start of every print or PDF call and set back to Nothing
    ''' after a successful call; on an exception it stays set until the next call replaces it.
    ''' </summary>
    Private objNegImpressao As NegImprimir

#Region "Métodos Públicos"

    ''' <summary>
    ''' p_blnVisualizar becomes the Preview flag of the job, so the same built layout can go to a
    ''' preview or straight to printing; the print dialog is always requested in fnMontaImpressao.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade, ByVal p_blnVisualizar As Boolean)
        Try

            objNegImpressao = New NegImprimir
            ' The job is fully built, including every page, before NegImprimir receives it, so a
            ' failure while reading the report data happens before anything is printed.
            objImpressao = fnMontaImpressao(p_objRelatorioClientePorAtividade, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Builds the same job as sbImprimir with Preview forced off and lets NegImprimir write it to
    ''' p_strCaminho instead of printing it.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade, ByVal p_strCaminho As String)
        Try

            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioClientePorAtividade, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Writes one header line and one line per Dados entry, with the 11 fields in the same order as
    ''' the header. Unlike the printed layout, it has no activity heading rows and Atividade is the
    ''' last field of every line. With no Dados entries, the file holds only the header.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Dim objLeitor As StreamWriter = Nothing
        Try

            ' Append is False, so an existing file at p_strCaminho is overwritten;
            ' Encoding.Unicode writes UTF-16 text with its byte order mark.
            objLeitor = New StreamWriter(p_strCaminho, False, Encoding.Unicode)

            Dim strLinha As String

            ' Each field is followed by the separator except the last, so a line with 11 fields
            ' has 10 separators and no trailing one.
            strLinha = "Codigo" + p_chrSeparador + _
                       "RazaoSocial" + p_chrSeparador + _
                       "Endereco" + p_chrSeparador + _
                       "Numero" + p_chrSeparador + _
                       "Complemento" + p_chrSeparador + _
                       "UF" + p_chrSeparador + _
                       "Cidade" + p_chrSeparador + _
                       "Bairro" + p_chrSeparador + _
                       "CEP" + p_chrSeparador + _
                       "Telefone" + p_chrSeparador + _
                       "Atividade"

            objLeitor.WriteLine(strLinha)

            ' Entries are written in list order, so the file keeps whatever grouping or sorting
            ' the caller gave Dados.
            For iCont = 0 To p_objRelatorioClientePorAtividade.Dados.Count - 1
                strLinha = p_objRelatorioClientePorAtividade.Dados(iCont).Codigo + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).RazaoSocial + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Endereco + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Numero + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Complemento + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).UF + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Cidade + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Bairro + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).CEP + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Telefone + p_chrSeparador
                strLinha = strLinha + p_objRelatorioClientePorAtividade.Dados(iCont).Atividade
                objLeitor.WriteLine(strLinha)
            Next

            ' Closing here flushes the buffered text on success; the Finally block closes again on
            ' every path, which matters when a write fails partway.
            objLeitor.Close()

        Catch ex As Exception

            Throw ex

        Finally

            If objLeitor IsNot Nothing Then objLeitor.Close()

        End Try

    End Sub

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Page size is given as 297 by 210 with landscape orientation, so the 287-wide and 201-high
    ''' coordinates in fnMontaEstrutura fit inside the 5-unit borders.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade, ByVal p_blnVisualizar As Boolean) As basImpressao
        Try

            Dim objImpressaoMontada As New basImpressao
            With objImpressaoMontada.Configuracao
                .Preview = p_blnVisualizar
                ' Always True, so both printing and PDF export request the dialog; only Preview
                ' depends on the caller.
                .ExibeDialogo = True
                .Orientacao = basConfiguracao.enmOrientacao.Paisagem
                With .Tamanho
                    .Altura = 297
                    .Largura = 210
                End With
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With
            ' Estrutura is the drawing repeated on every page, while Dados holds one basDadoPagina
            ' per page; both are built from the same report object.
            objImpressaoMontada.Estrutura = fnMontaEstrutura(p_objRelatorioClientePorAtividade)
            objImpressaoMontada.Dados = fnMontaDados(p_objRelatorioClientePorAtividade)

            Return objImpressaoMontada

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds the fixed page frame: logo, outer border, header rules, column grid, report title,
    ''' company and user block, and column labels. Texts come in pairs: sbAdicionaTexto appends an
    ''' element and the next line fills it through Textos.Last, so each pair must stay adjacent and
    ''' in this order.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade) As basEstrutura
        Try

            ' negEmpresa is used only to look up the logo file name for the configured company.
            Dim objFuncoes As New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            Dim objEstruturaPars As New basEstrutura

            'LOGO DA EMPRESA
            objEstruturaPars.ImagemFundo = New basImagem
            ' GetPathRoot takes the drive of the current working directory, not of the executable.
            ' With D:\Sistema\bin as current directory, the logo is read from D:\Elroro\Fotos\
            ' plus the trimmed file name.
            objEstruturaPars.ImagemFundo.Caminho = Path.GetPathRoot(Environment.CurrentDirectory) + "Elroro\Fotos\" + objFuncoes.fnConsultaLogotipo(Configuracao.Config.Empresa).Trim
            ' The logo sits in the top-left corner within the 22-unit header band, left of the
            ' company labels that start at x 58.
            objEstruturaPars.ImagemFundo.Posicao.X = 4
            objEstruturaPars.ImagemFundo.Posicao.Y = 4
            objEstruturaPars.ImagemFundo.Tamanho.Altura = 15
            objEstruturaPars.ImagemFundo.Tamanho.Largura = 40
            objEstruturaPars.ImagemFundo.Opacidade = 100
            objEstruturaPars.ImagemFundo.TonsDeCinza = False

            'Retângulo Externo
            objEstruturaPars.sbAdicionaRetangulo(Drawing.Color.Black, 0.25, 201, 287, 0, 0)

            'Horizontal logo após cabeçalho
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.25, 0, 22, 287, 22)

            'Cabeçalho das colunas
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.25, 0, 29, 287, 29)
            ' Vertical rules split the table into columns at x 13, 85, 140, 155, 183, 193, 218,
            ' 241 and 260, running from the top of the label band at y 29 down to the frame
            ' bottom. The data columns in fnMontaPagina start just right of these rules, for
            ' example 13 → 15 and 85 → 87. Order does not matter, since each line is placed by its
            ' own coordinates.
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 13, 29, 13, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.25, 0, 36, 287, 36)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 85, 29, 85, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 140, 29, 140, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 155, 29, 155, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 183, 29, 183, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 193, 29, 193, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 260, 29, 260, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 241, 29, 241, 201)
            objEstruturaPars.sbAdicionaLinha(Drawing.Color.Black, 0.00, 218, 29, 218, 201)

            'Cabeçalho do relatório e empresa
            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 11, 143.5, 26, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("RELATÓRIO DE CLIENTE POR ATIVIDADE")

            'EMPRESA
            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 58, 6, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("EMPRESA:")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 58, 11, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("CNPJ:")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 76, 11, Drawing.FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorAtividade.Cabecalho.CNPJ)

            'OBJETIVO DA FORMA
            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 230, 6, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The page number for this label is not part of the shared frame; fnMontaPagina adds
            ' it to each page at x 249.5, y 6.
            objEstruturaPars.Textos.Last.sbAdicionaValor("FOLHA:")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 230, 11, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("USUÁRIO:")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 76, 6, Drawing.FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorAtividade.Cabecalho.NomeEmpresa)

            ' InscEstad is printed at y 16 under the CNPJ value and has no label of its own.
            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 76, 16, Drawing.FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorAtividade.Cabecalho.InscEstad)

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 249.5, 11, Drawing.FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorAtividade.Cabecalho.Usuario)

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 230, 16, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("DATA\HORA:")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 249.5, 16, Drawing.FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor(p_objRelatorioClientePorAtividade.Cabecalho.DataHora)

            ' Column labels sit at y 33 inside the band between the rules at y 29 and 36; rows
            ' begin at y 40 in fnMontaPagina. There is no label for Atividade, because the
            ' activity appears as a bold heading row in the Razão Social column.
            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 6, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Cod.")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 26, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Razão Social")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 95, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Endereço")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 147, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Núm.")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 169, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Complemento")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 188, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("UF")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 201, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Cidade")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 226, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Bairro")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 247, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("CEP")

            objEstruturaPars.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 269, 33, Drawing.FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objEstruturaPars.Textos.Last.sbAdicionaValor("Telefone")

            Return objEstruturaPars

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Splits the records into pages. iCont counts the rows used on the current page, heading rows
    ''' included, and iPag numbers the pages. The first page is created before the loop, so an empty
    ''' Dados still yields one page with its number and empty columns.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade) As List(Of basDadoPagina)
        Try

            Dim objDadosPagina As New List(Of basDadoPagina)

            Dim iPag As Integer = 1
            Dim iCont As Integer = 0

            objDadosPagina.Add(fnMontaPagina(p_objRelatorioClientePorAtividade, iPag))

            ' Starts empty, so the first record gets a heading unless its Atividade is empty;
            ' under VB string comparison Nothing also equals "", so no heading is added in that
            ' case either.
            Dim strAtividade As String = ""

            ' Full-width line, 0 to 287 at y 2.5, attached to the bold heading cell of every
            ' activity group.
            Dim objLinha As New basLinha
            objLinha.PontoA.X = 0
            objLinha.PontoB.X = 287
            objLinha.PontoA.Y = 2.5
            objLinha.PontoB.Y = 2.5

            ' Full-width line at y -3, attached only to headings after the first group, so it
            ' appears between groups but not above the first one.
            Dim objLinha2 As New basLinha
            objLinha2.PontoA.X = 0
            objLinha2.PontoB.X = 287
            objLinha2.PontoA.Y = -3
            objLinha2.PontoB.Y = -3


            For iCont2 As Integer = 0 To p_objRelatorioClientePorAtividade.Dados.Count - 1

                ' Headings are driven only by a change from the previous record, so Dados must
                ' already be ordered by Atividade; an activity that shows up again after another
                ' one gets a second heading.
                If p_objRelatorioClientePorAtividade.Dados(iCont2).Atividade <> strAtividade Then
                    strAtividade = p_objRelatorioClientePorAtividade.Dados(iCont2).Atividade

                    If iCont2 > 0 Then
                        objDadosPagina.Last.sbAdicionaValorAColuna("CODIGO", "", objLinha2)
                    Else
                        objDadosPagina.Last.sbAdicionaValorAColuna("CODIGO", "")
                    End If

                    ' The heading text goes into the RAZAOSOCIAL column with a bold style, and the
                    ' other columns get empty strings so the heading takes up a full row.
                    objDadosPagina.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioClientePorAtividade.Dados(iCont2).Atividade, Color.Black, FontStyle.Bold, objLinha)
                    objDadosPagina.Last.sbAdicionaValorAColuna("ENDERECO", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("NUMERO", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("COMPLEMENTO", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("UF", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("CIDADE", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("BAIRRO", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("CEP", "")
                    objDadosPagina.Last.sbAdicionaValorAColuna("TELEFONE", "")

                    ' A heading uses a row of the page, so a page holds at most CONST_IntQtdLinhas
                    ' rows of headings and clients together.
                    iCont += 1

                End If

                ' The page break is checked after a possible heading and before the client row.
                ' With one activity, the heading sets iCont to 1 and 29 clients raise it to 30, so
                ' the 30th client opens page 2. If a heading itself fills row 30, it stays at the
                ' bottom of the old page and its clients start on the new one.
                If iCont >= CONST_IntQtdLinhas Then
                    iPag += 1
                    objDadosPagina.Add(fnMontaPagina(p_objRelatorioClientePorAtividade, iPag))
                    iCont = 0
                End If

                ' Each call adds a cell to the named column of the current last page, so these ten
                ' calls together form one client row; Atividade is left out because the heading
                ' already shows it.
                objDadosPagina.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioClientePorAtividade.Dados(iCont2).Codigo)
                objDadosPagina.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioClientePorAtividade.Dados(iCont2).RazaoSocial)
                objDadosPagina.Last.sbAdicionaValorAColuna("ENDERECO", p_objRelatorioClientePorAtividade.Dados(iCont2).Endereco)
                objDadosPagina.Last.sbAdicionaValorAColuna("NUMERO", p_objRelatorioClientePorAtividade.Dados(iCont2).Numero)
                objDadosPagina.Last.sbAdicionaValorAColuna("COMPLEMENTO", p_objRelatorioClientePorAtividade.Dados(iCont2).Complemento)
                objDadosPagina.Last.sbAdicionaValorAColuna("UF", p_objRelatorioClientePorAtividade.Dados(iCont2).UF)
                objDadosPagina.Last.sbAdicionaValorAColuna("CIDADE", p_objRelatorioClientePorAtividade.Dados(iCont2).Cidade)
                objDadosPagina.Last.sbAdicionaValorAColuna("BAIRRO", p_objRelatorioClientePorAtividade.Dados(iCont2).Bairro)
                objDadosPagina.Last.sbAdicionaValorAColuna("CEP", p_objRelatorioClientePorAtividade.Dados(iCont2).CEP)
                objDadosPagina.Last.sbAdicionaValorAColuna("TELEFONE", p_objRelatorioClientePorAtividade.Dados(iCont2).Telefone)

                iCont += 1

            Next

            Return objDadosPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Creates an empty page: its page number beside the FOLHA label from fnMontaEstrutura, and the
    ''' columns that fnMontaDados fills by name.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioClientePorAtividade As basRelatorioClientePorAtividade, ByVal p_intNumPagina As Integer) As basDadoPagina
        Try

            Dim objDadosPagina As New basDadoPagina

            ' Placed at x 249.5 to line up with the USUÁRIO and DATA\HORA values in the header.
            objDadosPagina.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 249.5, 6, CStr(p_intNumPagina), Drawing.FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' All data columns start at y 40, below the label band that ends at y 36; each x is
            ' just right of its vertical rule, and the names must match the keys used in
            ' fnMontaDados.
            objDadosPagina.sbAdicionaColuna("CODIGO", Color.Black, "ARIAL", 8, 2, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("RAZAOSOCIAL", Color.Black, "ARIAL", 8, 15, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("ENDERECO", Color.Black, "ARIAL", 8, 87, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("NUMERO", Color.Black, "ARIAL", 8, 142, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("COMPLEMENTO", Color.Black, "ARIAL", 8, 157, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("UF", Color.Black, "ARIAL", 8, 185, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("CIDADE", Color.Black, "ARIAL", 8, 195, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("BAIRRO", Color.Black, "ARIAL", 8, 221, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("CEP", Color.Black, "ARIAL", 8, 243, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadosPagina.sbAdicionaColuna("TELEFONE", Color.Black, "ARIAL", 8, 262, 40, FontStyle.Regular, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Shares x 15 with RAZAOSOCIAL but uses size 10 bold; fnMontaDados writes activity
            ' headings into RAZAOSOCIAL with a per-cell bold style rather than filling this
            ' column.
            objDadosPagina.sbAdicionaColuna("ATIVIDADE", Color.Black, "ARIAL", 10, 15, 40, FontStyle.Bold, 0, 2, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            Return objDadosPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

End Class
