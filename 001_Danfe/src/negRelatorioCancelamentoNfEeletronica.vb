' Produces a cancellation report for electronic invoices (NF-e) in three forms: printed or
' previewed, saved as PDF, or written as a separator-delimited text file. The print and PDF paths
' both go through fnMontaImpressao. It fixes an A4 portrait page setup and takes the static frame
' of boxes, rules and captions from fnMontaEstrutura. It takes the per-record values from
' fnMontaDados, which asks fnMontaPagina for each new page's fixed texts and named columns. The
' text export skips that document and writes each record straight to disk. Column names declared
' in fnMontaPagina are the keys fnMontaDados fills, so the two lists must stay in step.
Option Strict On
Option Explicit On

Public Class negRelatorioCancelamentoNfEeletronica

#Region " Declarações "

    ''' <summary>
    ''' Holds the last document built by sbImprimir or sbGerarPDF. Each call replaces it, and it
    ''' stays set after the call returns.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' The printing engine is created fresh on each print or PDF call and set back to Nothing once
    ''' that call finishes without an exception.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Sets how many records fit on a page in fnMontaDados. Once 30 records have been placed on the
    ''' current page, the next record starts a new page.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 30
    ''' <summary>
    ''' Both borders are zero and are copied into the page setup by fnMontaImpressao. A different
    ''' value here changes every page of both the print and PDF paths.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Builds the document for the given cancellation data and hands it to the printing engine in
    ''' one call. p_blnVisualizar becomes the document's preview flag, while the dialog flag is set
    ''' True by fnMontaImpressao whatever the caller passes. Any exception is rethrown to the
    ''' caller.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica, p_blnVisualizar As Boolean)

        Try

            objNegImpressao = New Impressao.NegImprimir()
            objImpressao = fnMontaImpressao(p_objCancelamentoNfEeletronica, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)

            ' This line is reached only when printing returned without an exception. On failure,
            ' the field keeps its reference to the engine.
            objNegImpressao = Nothing

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same flow as sbImprimir but renders to a PDF file at p_strCaminho. Preview is
    ''' forced off by passing False, while the page setup, frame and per-record values are identical
    ''' to the printed version.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica, _
                          p_strCaminho As String)

        Try

            objNegImpressao = New Impressao.NegImprimir()
            objImpressao = fnMontaImpressao(p_objCancelamentoNfEeletronica, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the records as plain text rather than through the printing engine. It writes a header
    ''' line of field names, then one line per entry in Dados, with p_chrSeparador between fields.
    ''' None of the page layout, the 30-record paging or the 87-character wrapping applies here, so
    ''' each cancellation reason stays whole on its own line.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica, _
                          ByVal p_strCaminho As String, _
                          ByVal p_chrSeparador As Char)

        Try
            ' False overwrites any existing file at the path instead of appending.
            ' Encoding.Unicode writes UTF-16 little-endian text, and the StreamWriter puts that
            ' encoding's byte order mark at the start of the new file.
            Dim objStream As New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            ' Each column name is the literal prefix Dados joined to a field name, giving
            ' DadosMODELO, DadosSERIE and so on. The 22 names here must stay in the same order as
            ' the 22 values appended per record below, or every later column shifts by one.
            Dim strCabecalho As String = "Dados" & "MODELO" & p_chrSeparador & _
                                         "Dados" & "SERIE" & p_chrSeparador & _
                                         "Dados" & "Numero" & p_chrSeparador & _
                                         "Dados" & "MesAnoEmissao" & p_chrSeparador & _
                                         "Dados" & "ChaveAcesso" & p_chrSeparador & _
                                         "Dados" & "Orgao" & p_chrSeparador & _
                                         "Dados" & "Ambiente" & p_chrSeparador & _
                                         "Dados" & "DataHoraEvento" & p_chrSeparador & _
                                         "Dados" & "Status" & p_chrSeparador & _
                                         "Dados" & "Protocolo" & p_chrSeparador & _
                                         "Dados" & "DataHoraDoRegistro" & p_chrSeparador & _
                                         "Dados" & "NomeRazaoSocial" & p_chrSeparador & _
                                         "Dados" & "CNPJCPF" & p_chrSeparador & _
                                         "Dados" & "Endereco" & p_chrSeparador & _
                                         "Dados" & "Bairro" & p_chrSeparador & _
                                         "Dados" & "Cep" & p_chrSeparador & _
                                         "Dados" & "Municipio" & p_chrSeparador & _
                                         "Dados" & "FoneFax" & p_chrSeparador & _
                                         "Dados" & "Estado" & p_chrSeparador & _
                                         "Dados" & "InscricaoEstadual" & p_chrSeparador & _
                                         "Dados" & "DataHoraImpressao" & p_chrSeparador & _
                                         "Dados" & "MotivoCancelamento"


            objStream.WriteLine(strCabecalho)

            ' When Dados is empty, the loop does not run and the file holds only the header line.
            For intCont As Integer = 0 To p_objCancelamentoNfEeletronica.Dados.Count - 1

                ' Values are joined as they come, with no quoting or escaping. Reading the file
                ' back correctly depends on no value containing p_chrSeparador.
                Dim strDados As String = p_objCancelamentoNfEeletronica.Dados(intCont).DadosMODELO & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosSERIE & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosNumero & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosMesAnoEmissao & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosChaveAcesso & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosOrgao & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosAmbiente & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraEvento & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosStatus & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosProtocolo & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraDoRegistro & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosNomeRazaoSocial & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosCNPJCPF & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosEndereco & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosBairro & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosCep & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosMunicipio & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosFoneFax & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosEstado & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosInscricaoEstadual & p_chrSeparador
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraImpressao & p_chrSeparador
                ' The last field gets no trailing separator, so each line of 22 fields holds 21
                ' separators, the same as the header.
                strDados &= p_objCancelamentoNfEeletronica.Dados(intCont).DadosMotivoCancelamento
                objStream.WriteLine(strDados)

            Next

            ' Closing flushes the buffered text to disk, so the file is complete only after this
            ' line has run.
            objStream.Close()

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Assembles the complete document used by both the print and PDF paths: page setup first, then
    ''' the shared frame, then the paged data. The function's own name serves as the result variable
    ''' throughout, so each property set here lands on the returned object.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica, p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try

            fnMontaImpressao = New Impressao.basImpressao()

            ' Preview comes from the caller, and sbGerarPDF always passes False here.
            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            ' Set True for every document, whether it goes to the printer or to PDF.
            fnMontaImpressao.Configuracao.ExibeDialogo = True
            fnMontaImpressao.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
            ' 297 by 210 are the A4 dimensions in millimetres, matching the portrait orientation
            ' set above. Every position in the layout methods falls inside this range: for
            ' example, the footer at y 290 and x 205.
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210
            fnMontaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            fnMontaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior

            ' The structure is built once and holds what repeats on every page. Dados holds one
            ' entry per page, each with its own fixed texts and column values.
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objCancelamentoNfEeletronica)
            fnMontaImpressao.Dados = fnMontaDados(p_objCancelamentoNfEeletronica)

        Catch Ex As Exception
            Throw Ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the fixed frame of the report: rectangles, separating rules and captions that do not
    ''' depend on the records. These positions and the column positions in fnMontaPagina share one
    ''' coordinate grid. For example, the SÉRIE caption at y 41 sits above its value column at y 46.
    ''' Moving a box means moving its captions and value columns by the same amount.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica) As Impressao.basEstrutura

        Try

            fnMontaEstrutura = New Impressao.basEstrutura()

            'RETANGULOS'

            'CABEÇALHO
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 25, 200, 5, 5)

            'CANCELAMENTO NF ELETRONICA
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 20, 200, 5, 38)
            ' The last number of each box call lines up with the y values used by its block.
            ' Section titles sit just above a box (63 above 66, 100 above 103, 138 above 142), and
            ' field captions sit just inside it (69, 106).
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 30, 200, 5, 66)
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 10, 200, 5, 76)
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 30, 200, 5, 103)
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 10, 200, 5, 113)
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 30, 200, 5, 142)

            'LINHAS'

            'CANCELAMENTO NF ELETRONICA

            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 5, 48, 118, 48)
            ' The last four numbers of each line call read as two points. Where both x values
            ' match, as in 118,38 to 118,58, the rule is a vertical divider. Each divider sits one
            ' unit left of the caption that follows it: for example, the divider at 21 and SÉRIE
            ' at 22, or the divider at 79 and the month/year caption at 80.
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 118, 38, 118, 58)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 21, 38, 21, 48)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 36, 38, 36, 48)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 79, 38, 79, 48)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 20, 66, 20, 76)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 110, 66, 110, 76)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 40, 76, 40, 86)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 130, 76, 130, 86)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 169, 76, 169, 86)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 89, 86, 89, 96)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 149, 86, 149, 96)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 129, 103, 129, 113)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 169, 113, 169, 123)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 104, 113, 104, 123)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 129, 123, 129, 133)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 89, 123, 89, 133)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.5, 149, 123, 149, 133)

            'TEXTOS'

            'CABEÇALHO
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 105, 11, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' sbAdicionaValor fills the text added by the call just above it through Textos.Last.
            ' Each caption call must be followed directly by its value, before any other text is
            ' added.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CANCELAMENTO NF ELETRÔNICA")

            'CANCELAMENTO NF ELETRONICA
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 105, 18, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Não possui valor fiscal, simples representação do evento indicado abaixo.")
            ' The title lines use centre alignment at x 105, which is half of the 210 page width,
            ' so they stay centred across the page.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 105, 25, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CONSULTE A AUTENTICIDADE NO SITE DA SEFAZ AUTORIZADORA.")
            ' From here on, captions are left-aligned, so each x value is where the caption text
            ' begins.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("NOTA FISCAL ELETRÔNICA - NF-e")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 41, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("MODELO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 41, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("SÉRIE")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 37, 41, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("NÚMERO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 80, 41, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("MÊS/ANO DA EMISSÃO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 63, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CANCELAMENTO ")
            ' CHAVE DE ACESSO at y 51 heads the second row of the box that starts at y 38.
            ' fnMontaPagina places its value column at y 56.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 51, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CHAVE DE ACESSO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 100, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("EMITENTE")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 138, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("MOTIVO DO CANCELAMENTO")

            ' Caption x values here mirror the dividers drawn above. ORGÃO starts at the left
            ' edge, AMBIENTE at 21 after the divider at 20, and the event date at 111 after the
            ' divider at 110. The rows that follow repeat this pattern with the dividers at 40,
            ' 130, 169, 89 and 149.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 69, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("ORGÃO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 21, 69, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("AMBIENTE")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 111, 69, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DATA E HORÁRIO DO EVENTO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 79, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("EVENTO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 41, 79, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DESCRIÇÃO DO EVENTO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 131, 79, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("SEQUÊNCIA DO EVENTO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 79, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("VERSÃO DO EVENTO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 89, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("STATUS")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 90, 89, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("PROTOCOLO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 89, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DATA E HORÁRIO DO REGISTRO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 106, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("NOME / RAZÃO SOCIAL")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 130, 106, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CNPJ / CPF")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 116, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 105, 116, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("BAIRRO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 116, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CEP")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 126, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("MUNICÍPIO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 90, 126, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("FONE/FAX")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 130, 126, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("ESTADO")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 126, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("INSCRIÇÃO ESTADUAL")

        Catch Ex As Exception
            Throw Ex
        End Try

    End Function

    ''' <summary>
    ''' Turns the records into page data. Each record's fields become values of the named columns on
    ''' the current page. Long cancellation reasons are split into several values of one column, and
    ''' a QR code is added when the record carries one. For 65 records, indexes 0 to 29 go on page
    ''' 1, 30 to 59 on page 2, and 60 to 64 on page 3.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica) As List(Of Impressao.basDadoPagina)

        Try

            fnMontaDados = New List(Of Impressao.basDadoPagina)()

            ' intPagina numbers the pages as they are created. intLinha counts the records already
            ' placed on the current page and is reset to zero on each new page.
            Dim intPagina As Integer = 1
            Dim intLinha As Integer = 0

            ' The first page is added before the loop, so Last always has a target. An empty Dados
            ' still yields one page with its fixed texts and no values.
            fnMontaDados.Add(fnMontaPagina(p_objCancelamentoNfEeletronica, intPagina))

            For intCont As Integer = 0 To p_objCancelamentoNfEeletronica.Dados.Count - 1

                ' This check runs before writing, so a new page opens only when another record
                ' actually needs one. Exactly 30 records produce a single page rather than an
                ' empty second one.
                If intLinha >= CONST_IntQtdLinhas Then

                    intPagina = intPagina + 1
                    fnMontaDados.Add(fnMontaPagina(p_objCancelamentoNfEeletronica, intPagina))
                    intLinha = 0

                End If

                ' Each name must match a column declared in fnMontaPagina, because the name is the
                ' only link between a value and the column that positions it.
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSMODELO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosMODELO)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSSERIE", p_objCancelamentoNfEeletronica.Dados(intCont).DadosSERIE)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSNUMERO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosNumero)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSMESANOEMISSAO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosMesAnoEmissao)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSCHAVEACESSO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosChaveAcesso)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSORGAO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosOrgao)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSAMBIENTE", p_objCancelamentoNfEeletronica.Dados(intCont).DadosAmbiente)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSDATAHORAEVENTO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraEvento)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSSTATUS", p_objCancelamentoNfEeletronica.Dados(intCont).DadosStatus)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSPROTOCOLO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosProtocolo)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSDATAHORADOREGISTRO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraDoRegistro)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSNOMERAZAOSOCIAL", p_objCancelamentoNfEeletronica.Dados(intCont).DadosNomeRazaoSocial)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSCNPJCPF", p_objCancelamentoNfEeletronica.Dados(intCont).DadosCNPJCPF)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSENDERECO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosEndereco)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSBAIRRO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosBairro)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSCEP", p_objCancelamentoNfEeletronica.Dados(intCont).DadosCep)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSMUNICIPIO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosMunicipio)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSFONEFAX", p_objCancelamentoNfEeletronica.Dados(intCont).DadosFoneFax)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSESTADO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosEstado)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSINSCRICAOESTADUAL", p_objCancelamentoNfEeletronica.Dados(intCont).DadosInscricaoEstadual)
                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSDATAHORAIMPRESSAO", p_objCancelamentoNfEeletronica.Dados(intCont).DadosDataHoraImpressao)


                ' The reason is cut into 87-character pieces, and each piece is added in order as
                ' a separate value of the same column. A 200-character reason yields pieces of 87,
                ' 87 and 26 characters. A reason of exactly 87 skips the loop and is added whole,
                ' and an empty one adds a single empty value.
                Dim strMotivo As String = p_objCancelamentoNfEeletronica.Dados(intCont).DadosMotivoCancelamento
                Dim strAux As String

                ' The test uses strictly greater than, so the loop exits once 87 or fewer
                ' characters remain. That final piece, from 0 to 87 characters, is added after the
                ' loop.
                Do While strMotivo.Length > 87

                    strAux = strMotivo.Substring(0, 87)
                    ' Remove drops the piece just copied, so the next pass starts at what was
                    ' character 87 of the previous text.
                    strMotivo = strMotivo.Remove(0, 87)
                    fnMontaDados.Last.sbAdicionaValorAColuna("DADOSMOTIVOCANCELAMENTO", strAux)

                Loop

                fnMontaDados.Last.sbAdicionaValorAColuna("DADOSMOTIVOCANCELAMENTO", strMotivo)
                ' Only a record whose CodigoDeBarras0 is not blank after trimming gets a QR code.
                ' The untrimmed value is what gets passed on for encoding.
                If p_objCancelamentoNfEeletronica.Dados(intCont).CodigoDeBarras0.Trim() <> "" Then
                    ' The numbers after the content are fixed, so every QR code added here gets
                    ' the same values, whichever record it comes from.
                    fnMontaDados.Last.sbAdicionaCodigoDeBarra(Impressao.basCodigoDeBarra.enmTipoCodigo.QRCode, p_objCancelamentoNfEeletronica.Dados(intCont).CodigoDeBarras0, 16, 85, 119, 40, False)
                End If

                ' Records are counted here, not wrapped pieces of the reason, so a long reason
                ' does not bring the page break any sooner.
                intLinha = intLinha + 1

            Next

        Catch Ex As Exception
            Throw Ex
        End Try

    End Function

    ''' <summary>
    ''' Creates one page's own content: fixed texts repeated on every page, and the named columns
    ''' that fnMontaDados fills. fnMontaDados refers to these columns only by their names, so
    ''' renaming one here means renaming it there too.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objCancelamentoNfEeletronica As basCancelamentoNfEeletronica, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try

            fnMontaPagina = New Impressao.basDadoPagina()

            ' These four texts fill the event row, whose captions are at y 79, with fixed values
            ' that are the same for every record. The right-aligned ones are set just left of the
            ' next divider; for example, x 37 is just before the divider at 40.
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 37, 84, "110111", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0, False, 0)
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 43, 84, "Cancelamento", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 166, 84, "1", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0, False, 0)
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 201, 84, "1.00", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0, False, 0)
            ' The footer sits near the bottom at y 290 and is right-aligned at x 205, five units
            ' inside the 210 page width. It shares its line with the print date column at x 5.
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 205, 290, "Software Modelo  -  Empresa Exemplo   (00) 0000-0000", FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0, False, 0)

            'DADOS DOS DANFE'  

            fnMontaPagina.sbAdicionaColuna("DADOSMODELO", Color.Black, "ARIAL", 10, 18, 46, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSSERIE", Color.Black, "ARIAL", 10, 34, 46, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSNUMERO", Color.Black, "ARIAL", 10, 76, 46, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSMESANOEMISSAO", Color.Black, "ARIAL", 10, 116, 46, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            ' DADOSCHAVEACESSO shares x 116 with the month/year column but sits one row lower, at
            ' y 56, below the CHAVE DE ACESSO caption at y 51.
            fnMontaPagina.sbAdicionaColuna("DADOSCHAVEACESSO", Color.Black, "ARIAL", 10, 116, 56, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSORGAO", Color.Black, "ARIAL", 10, 18, 74, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            ' Alignment varies from column to column. That is why AMBIENTE starts at 25, just
            ' right of its caption at 21, while the right-aligned ORGÃO value is placed at 18,
            ' left of the divider at 20.
            fnMontaPagina.sbAdicionaColuna("DADOSAMBIENTE", Color.Black, "ARIAL", 10, 25, 74, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSDATAHORAEVENTO", Color.Black, "ARIAL", 10, 200, 74, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSSTATUS", Color.Black, "ARIAL", 10, 9, 94, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSPROTOCOLO", Color.Black, "ARIAL", 10, 145, 94, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSDATAHORADOREGISTRO", Color.Black, "ARIAL", 10, 201, 94, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSNOMERAZAOSOCIAL", Color.Black, "ARIAL", 10, 9, 111, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSCNPJCPF", Color.Black, "ARIAL", 10, 201, 111, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSENDERECO", Color.Black, "ARIAL", 10, 7, 121, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSBAIRRO", Color.Black, "ARIAL", 10, 106, 121, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSCEP", Color.Black, "ARIAL", 10, 173, 121, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSMUNICIPIO", Color.Black, "ARIAL", 10, 7, 131, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSFONEFAX", Color.Black, "ARIAL", 10, 125, 131, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSESTADO", Color.Black, "ARIAL", 10, 133, 131, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("DADOSINSCRICAOESTADUAL", Color.Black, "ARIAL", 10, 153, 131, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' The print date uses the same y 290 as the footer: one at the left edge, the other at
            ' the right.
            fnMontaPagina.sbAdicionaColuna("DADOSDATAHORAIMPRESSAO", Color.Black, "ARIAL", 8, 5, 290, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The reason column uses bold Courier New, a fixed-width font. Each 87-character piece
            ' from fnMontaDados therefore takes the same width, whatever letters it contains.
            fnMontaPagina.sbAdicionaColuna("DADOSMOTIVOCANCELAMENTO", Color.Black, "COURIER NEW", 10, 9, 148, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

        Catch Ex As Exception
            Throw Ex
        End Try

    End Function

#End Region

End Class
