' Builds the printed carta de correção eletrônica from a basCartaCorrecaoEeletronica and either
' prints it, saves it as a PDF, or exports its items as a delimited text file. Printing and PDF
' share fnMontaImpressao, which joins a fixed portrait page setup, the static frame of boxes,
' dividers and labels from fnMontaEstrutura, and the per-page values from fnMontaDados.
' fnMontaDados asks fnMontaPagina for each new page, which declares the named columns that the
' values are later matched to. The fields objImpressao and objNegImpressao are overwritten on
' every public call, so one instance should serve one call at a time. The text export skips the
' layout and writes the item fields straight to disk.
Option Explicit On
Option Strict On

Imports System.IO

Public Class negRelatorioCartaCorrecaoEeletronica
	''' <summary>
	''' Holds the job most recently built by fnMontaImpressao; each print or PDF call replaces it.
	''' </summary>
	Private objImpressao As Impressao.basImpressao
	''' <summary>
	''' Created fresh at the start of sbImprimir and sbGerarPDF and set to Nothing once the output
	''' call returns normally.
	''' </summary>
	Private objNegImpressao As Impressao.NegImprimir
	''' <summary>
	''' Number of Dados items placed on one page before fnMontaDados opens a new one. With 45 items
	''' the pages hold 21, 21 and 3 items.
	''' </summary>
	Private Const CONST_IntQtdLinhas As Integer = 21
	''' <summary>
	''' Left and top margins handed to the page configuration; the layout coordinates below already
	''' include their own offsets (boxes start at x=5, y=5).
	''' </summary>
	Private Const CONST_BordaEsquerda As Single = 0.0
	Private Const CONST_BordaSuperior As Single = 0.0

#Region " Métodos Públicos "
    ''' <summary>
    ''' Builds the job, then sends it to the printer; p_blnVisualizar becomes the Preview flag, so
    ''' True shows a preview instead of printing straight away.
    ''' </summary>
    Public Sub sbImprimir(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica, ByVal p_blnVisualizar As Boolean)
        Try
            ' A new NegImprimir per call keeps nothing from an earlier print.
            objNegImpressao = New Impressao.NegImprimir

            objImpressao = fnMontaImpressao(p_objCartaCorrecaoEeletronica, p_blnVisualizar)

            ' The job built just above is the only input the printer object receives; all layout
            ' and data are already inside it.
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Same build as sbImprimir, but the output goes to the file at p_strCaminho.
    ''' </summary>
    Public Sub sbGerarPDF(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir

            ' Preview is forced off because the result is written to a file rather than shown.
            objImpressao = fnMontaImpressao(p_objCartaCorrecaoEeletronica, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Writes one header line plus one line per Dados item, fields joined by p_chrSeparador. The
    ''' file is overwritten (append is False) and encoded as UTF-16 through Encoding.Unicode. Values
    ''' are written as they are, with no quoting. Only the item fields are exported; the fixed
    ''' labels and the barcode value are not.
    ''' </summary>
    Public Sub sbGerarTXT(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Dim stwArquivo As StreamWriter = Nothing
        Try
            Dim strCabecalho As String
            Dim strLinha As String

            ' Opened before anything else so the Finally block has a writer to close whenever the
            ' constructor succeeded.
            stwArquivo = New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' Each header name is "Dados" joined directly to the field name, such as
            ' "DadosMODELO", with no separator inside the name. There are 23 names, in the same
            ' order as the 23 values appended per item below, so header and rows line up column
            ' for column.
            strCabecalho = "Dados" & "MODELO" & p_chrSeparador & "Dados" & "SERIE" & p_chrSeparador & "Dados" & "Numero" & p_chrSeparador & "Dados" & "MesAnoEmissao" & p_chrSeparador & "Dados" & "ChaveAcesso" & p_chrSeparador & "Dados" & "Orgao" & p_chrSeparador & "Dados" & "Ambiente" & p_chrSeparador & "Dados" & "DataHoraEvento" & p_chrSeparador & "Dados" & "SequenciaDoEvento" & p_chrSeparador & "Dados" & "Status" & p_chrSeparador & "Dados" & "Protocolo" & p_chrSeparador & "Dados" & "DataHoraDoRegistro" & p_chrSeparador & "Dados" & "NomeRazaoSocial" & p_chrSeparador & "Dados" & "CNPJCPF" & p_chrSeparador & "Dados" & "Endereco" & p_chrSeparador & "Dados" & "Bairro" & p_chrSeparador & "Dados" & "Cep" & p_chrSeparador & "Dados" & "Municipio" & p_chrSeparador & "Dados" & "FoneFax" & p_chrSeparador & "Dados" & "Estado" & p_chrSeparador & "Dados" & "InscricaoEstadual" & p_chrSeparador & "Dados" & "DataHoraImpressao" & p_chrSeparador & "Dados" & "DescricaoCorrecao"

            stwArquivo.WriteLine(strCabecalho)

            ' With an empty Dados list the loop does not run and the file contains only the header
            ' line.
            For intIndice As Integer = 0 To p_objCartaCorrecaoEeletronica.Dados.Count - 1
                ' Every field except the last is followed by the separator, so a row has 22
                ' separators, the same as the header.
                strLinha = p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosMODELO & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosSERIE & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosNumero & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosMesAnoEmissao & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosChaveAcesso & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosOrgao & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosAmbiente & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosDataHoraEvento & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosSequenciaDoEvento & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosStatus & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosProtocolo & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosDataHoraDoRegistro & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosNomeRazaoSocial & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosCNPJCPF & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosEndereco & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosBairro & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosCep & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosMunicipio & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosFoneFax & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosEstado & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosInscricaoEstadual & p_chrSeparador
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosDataHoraImpressao & p_chrSeparador
                ' The correction text is written whole here, unlike the printed page, where it is
                ' cut into 87-character pieces.
                strLinha = strLinha & p_objCartaCorrecaoEeletronica.Dados(intIndice).DadosDescricaoCorrecao
                stwArquivo.WriteLine(strLinha)
            Next

            ' Closing here flushes the buffered lines on success; the second Close in Finally then
            ' has no further effect, because closing a StreamWriter twice is allowed.
            stwArquivo.Close()
        Catch err As Exception
            Throw err
        Finally
            ' Runs on both success and failure, so the file handle is released even when a field
            ' read or a write throws.
            If stwArquivo IsNot Nothing Then stwArquivo.Close()
        End Try
    End Sub
#End Region

#Region " Métodos Privados "
    ''' <summary>
    ''' Assembles the complete job: page configuration first, then the static frame, then the page
    ''' data. The frame and the data are built independently and only meet inside basImpressao.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica, ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objImpressao As Impressao.basImpressao

            objImpressao = New Impressao.basImpressao
            With objImpressao
                .Configuracao.Preview = p_blnVisualizar
                ' The print dialog is requested on every job, whether it is previewed, printed or
                ' saved as PDF.
                .Configuracao.ExibeDialogo = True
                .Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                ' Height 297 and width 210 with portrait orientation; all X coordinates used below
                ' stay within 0 to 205 and Y within 0 to 290, matching this page size.
                .Configuracao.Tamanho.Altura = 297
                .Configuracao.Tamanho.Largura = 210
                .Configuracao.BordaEsquerda = CONST_BordaEsquerda 'API - 0
                .Configuracao.BordaSuperior = CONST_BordaSuperior 'API - 0
                ' The frame does not depend on the letter's values, so every job gets the same
                ' boxes and labels.
                .Estrutura = fnMontaEstrutura(p_objCartaCorrecaoEeletronica)
                ' Returns one basDadoPagina per page; the number of pages depends on how many
                ' Dados items there are.
                .Dados = fnMontaDados(p_objCartaCorrecaoEeletronica)
            End With

            Return objImpressao
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Builds the fixed frame: eight boxes, the dividers that split them into cells, section titles
    ''' and cell labels, and the legal text of the usage-conditions box.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica) As Impressao.basEstrutura
        Try
            Dim objEstrutura As New Impressao.basEstrutura

            ' The dividers below match reading the numeric arguments as line width, height, width,
            ' X and Y. This box runs from y=5 to y=30 and the next starts at y=38, leaving room
            ' for the title drawn at y=35.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 25, 200, 5, 5) 'Cabeçalho

            ' The NF-e box spans y=38 to 58, so the divider at y=48 splits it into an upper row
            ' (model, series, number, month/year) and a lower row (access key).
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 20, 200, 5, 38) 'Dados NF-e
            ' Spans y=66 to 96; the next three dividers groups at y=66–76, 76–86 and 86–96 cut it
            ' into three rows. The box drawn at y=76 with height 10 outlines the middle row.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 30, 200, 5, 66) 'Dados Carta de Correção
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 10, 200, 5, 76) 'Codigo de Barras/versao
            ' Spans y=103 to 133; the box at y=113 outlines its middle row, and the divider groups
            ' below split its three rows.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 30, 200, 5, 103) 'Dados Identificação do Emitente da Carta e Correção Eletrônica - Empresa
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 10, 200, 5, 113) 'Dados Identificação do Emitente da Carta e Correção Eletrônica - Tomador
            ' Holds the legal text, whose lines are placed from y=144 to y=173, inside this box's
            ' range of 140 to 175.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 35, 200, 5, 140) 'Dados Identificação do Emitente da Carta e Correção Eletrônica - Destinatário
            ' Spans y=183 to 283; the correction text column starts at y=188, just inside its top.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 100, 200, 5, 183) 'Dados da Correção

            ' Horizontal divider across x=5 to 118 only; the vertical line at x=118 from y=38 to
            ' 58 closes that area off from the rest of the box.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 5, 48, 118, 48)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 118, 38, 118, 58)

            ' Splits the upper NF-e row into four cells at x=21, 36 and 79. Each label is placed
            ' one unit right of its divider (x=5, 22, 37, 80), so moving a divider means moving
            ' its label too.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 21, 38, 21, 48)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 36, 38, 36, 48)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 79, 38, 79, 48)

            ' Row y=66–76 is split at x=20 and x=110 for órgão, ambiente and event date/time,
            ' whose labels sit at x=5, 21 and 111.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 20, 66, 20, 76)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 110, 66, 110, 76)

            ' Row y=76–86 is split at x=40, 130 and 169 for event, description, sequence and
            ' version; fnMontaPagina places the fixed event code and description inside the first
            ' two cells.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 40, 76, 40, 86)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 130, 76, 130, 86)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 169, 76, 169, 86)

            ' Row y=86–96 is split at x=89 and 149 for status, protocol and registration
            ' date/time.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 89, 86, 89, 96)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 149, 86, 149, 96)

            ' Emitter row y=103–113 is split at x=129 between name and CNPJ/CPF, whose label sits
            ' at x=130.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 129, 103, 129, 113)

            ' Row y=113–123 is split at x=104 and 169 for address, neighbourhood and CEP.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 169, 113, 169, 123)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 104, 113, 104, 123)

            ' Row y=123–133 is split at x=89, 129 and 149 for city, phone/fax, state and state
            ' registration.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 129, 123, 129, 133)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 89, 123, 89, 133)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 149, 123, 149, 133)

            'Cabeçalho
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 105, 11, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' sbAdicionaTexto adds an element without its value, and Textos.Last fills it in. Each
            ' sbAdicionaValor must therefore directly follow its own sbAdicionaTexto, or the
            ' string lands on the wrong element.
            objEstrutura.Textos.Last.sbAdicionaValor("CARTA DE CORREÇÃO ELETRÔNICA")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 105, 18, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("Não possui valor fiscal, simples representação do evento indicado abaixo.")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 105, 25, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("CONSULTE A AUTENTICIDADE NO SITE DA SEFAZ AUTORIZADORA.")

            'Dados NF-e
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 35, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Section titles sit at y=35, 63, 100, 137 and 180, each three units above the top of
            ' its box (38, 66, 103, 140, 183), so they print just above the border.
            objEstrutura.Textos.Last.sbAdicionaValor("NOTA FISCAL ELETRÔNICA - NF-e")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 41, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Cell labels are size 8, placed about three units below the top of their row (y=41 in
            ' row 38–48); values go lower in the row, at the Y given in fnMontaPagina.
            objEstrutura.Textos.Last.sbAdicionaValor("MODELO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 41, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("SÉRIE")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 37, 41, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("NÚMERO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 80, 41, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("MÊS/ANO DA EMISSÃO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 63, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CARTA DE CORREÇÃO ELETRÔNICA")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 51, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CHAVE DE ACESSO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 100, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("EMITENTE")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 137, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CONDIÇÕES DE USO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 5, 180, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CORREÇÃO")


            'Carta de Correção eletrônica
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 69, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ORGÃO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 21, 69, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("AMBIENTE")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 111, 69, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA E HORÁRIO DO EVENTO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 79, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("EVENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 41, 79, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("DESCRIÇÃO DO EVENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 131, 79, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("SEQUÊNCIA DO EVENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 79, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("VERSÃO DO EVENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 89, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("STATUS")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 90, 89, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("PROTOCOLO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 89, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA E HORÁRIO DO REGISTRO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 106, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("NOME / RAZÃO SOCIAL")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 130, 106, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ / CPF")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 116, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 105, 116, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("BAIRRO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 116, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CEP")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 5, 126, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("MUNICÍPIO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 90, 126, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("FONE/FAX")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 130, 126, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ESTADO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 150, 126, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("INSCRIÇÃO ESTADUAL")

            ' The legal text uses monospaced Courier New in bold so its lines keep a fixed width.
            ' The first line is size 9 and the rest are size 10.
            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 9, 7, 144, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("A Carta de Correcao e disciplinada pelo paragrafo 1o-A do art. 7o do Convenio S/N, de 15 de ")

            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 149, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("dezembro de 1970 e pode ser utilizada para regularizacao de erro ocorrido na emissao ")

            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 158, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("I - as variaveis que determinam o valor do imposto tais como: base de calculo, aliquota,")
            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 163, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("diferenca de preco, quantidade, valor da operacao ou da prestacao;")

            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 168, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("II - a correcao de dados cadastrais que implique mudanca do remetente ou do destinatario;")

            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 173, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("III - a data de emissao ou de saida.")

            ' Added last but placed at y=154, so it prints between the lines at 149 and 158. Where
            ' text appears is set by its Y value, not by the order of these calls.
            objEstrutura.sbAdicionaTexto(Color.Black, "COURIER NEW", 10, 7, 154, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("de documento fiscal, desde que o erro nao esteja relacionado com:")

            Return objEstrutura
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Distributes the Dados items over pages of CONST_IntQtdLinhas items each. Every item's fields
    ''' are added as values of the named columns declared by fnMontaPagina, on the last page in the
    ''' list.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica) As List(Of Impressao.basDadoPagina)
        Try
            Dim lstDados As New List(Of Impressao.basDadoPagina)
            Dim intPagina As Integer = 1
            Dim intLinha As Integer = 0

            ' The first page is created before the loop, so even an empty Dados list yields one
            ' page carrying the fixed per-page texts.
            lstDados.Add(fnMontaPagina(p_objCartaCorrecaoEeletronica, intPagina))

            For intIndice As Integer = 0 To p_objCartaCorrecaoEeletronica.Dados.Count - 1
                ' intLinha counts items on the current page. When it reaches 21, a new page is
                ' appended, the page number goes up, and the count restarts at 0 before the
                ' current item is added.
                If intLinha >= CONST_IntQtdLinhas Then
                    intPagina = intPagina + 1
                    lstDados.Add(fnMontaPagina(p_objCartaCorrecaoEeletronica, intPagina))
                    intLinha = 0

                End If
                ' The column names must match the names given to sbAdicionaColuna in fnMontaPagina
                ' exactly, since that is the only link between a value and its position.
                lstDados.Last.sbAdicionaValorAColuna("DADOSMODELO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosMODELO)
                lstDados.Last.sbAdicionaValorAColuna("DADOSSERIE", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosSERIE)
                lstDados.Last.sbAdicionaValorAColuna("DADOSNUMERO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosNumero)
                lstDados.Last.sbAdicionaValorAColuna("DADOSMESANOEMISSAO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosMesAnoEmissao)
                lstDados.Last.sbAdicionaValorAColuna("DADOSCHAVEACESSO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosChaveAcesso)
                lstDados.Last.sbAdicionaValorAColuna("DADOSORGAO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosOrgao)
                lstDados.Last.sbAdicionaValorAColuna("DADOSAMBIENTE", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosAmbiente)
                lstDados.Last.sbAdicionaValorAColuna("DADOSDATAHORAEVENTO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosDataHoraEvento)
                lstDados.Last.sbAdicionaValorAColuna("DADOSSEQUENCIADOEVENTO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosSequenciaDoEvento)
                lstDados.Last.sbAdicionaValorAColuna("DADOSSTATUS", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosStatus)
                lstDados.Last.sbAdicionaValorAColuna("DADOSPROTOCOLO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosProtocolo)
                lstDados.Last.sbAdicionaValorAColuna("DADOSDATAHORADOREGISTRO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosDataHoraDoRegistro)
                lstDados.Last.sbAdicionaValorAColuna("DADOSNOMERAZAOSOCIAL", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosNomeRazaoSocial)
                lstDados.Last.sbAdicionaValorAColuna("DADOSCNPJCPF", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosCNPJCPF)
                lstDados.Last.sbAdicionaValorAColuna("DADOSENDERECO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosEndereco)
                lstDados.Last.sbAdicionaValorAColuna("DADOSBAIRRO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosBairro)
                lstDados.Last.sbAdicionaValorAColuna("DADOSCEP", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosCep)
                lstDados.Last.sbAdicionaValorAColuna("DADOSMUNICIPIO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosMunicipio)
                lstDados.Last.sbAdicionaValorAColuna("DADOSFONEFAX", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosFoneFax)
                lstDados.Last.sbAdicionaValorAColuna("DADOSESTADO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosEstado)
                lstDados.Last.sbAdicionaValorAColuna("DADOSINSCRICAOESTADUAL", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosInscricaoEstadual)
                lstDados.Last.sbAdicionaValorAColuna("DADOSDATAHORAIMPRESSAO", p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosDataHoraImpressao)

                ' The description is cut into 87-character pieces, each added as a separate value
                ' of the same column; 200 characters give pieces of 87, 87 and 26. Exactly 87
                ' characters stay as one piece because the test is "> 87", and an empty
                ' description adds one empty value. A Nothing description would throw on Length.
                ' The pieces do not count toward intLinha.
                Dim strDescricaoCorrecao As String = p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).DadosDescricaoCorrecao

                Do While strDescricaoCorrecao.Length > 87
                    Dim strTrecho As String
                    strTrecho = strDescricaoCorrecao.Substring(0, 87)
                    ' Removing the piece just taken shortens the string, so the loop ends once 87
                    ' or fewer characters remain.
                    strDescricaoCorrecao = strDescricaoCorrecao.Remove(0, 87)
                    lstDados.Last.sbAdicionaValorAColuna("DADOSDESCRICAOCORRECAO", strTrecho)
                Loop
                ' Adds what is left after the loop; this runs even when the loop did not, so short
                ' descriptions are added here whole.
                lstDados.Last.sbAdicionaValorAColuna("DADOSDESCRICAOCORRECAO", strDescricaoCorrecao)

                ' A barcode is added only when CodigoDeBarras0 has non-blank text after trimming;
                ' a Nothing value would throw on Trim.
                If p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).CodigoDeBarras0.Trim <> "" Then
                    ' Drawn as Code128 on the current page, with the fixed numeric placement
                    ' arguments passed as they are.
                    lstDados.Last.sbAdicionaCodigoDeBarra(Impressao.basCodigoDeBarra.enmTipoCodigo.Code128, p_objCartaCorrecaoEeletronica.Dados.Item(intIndice).CodigoDeBarras0, 16, 85, 119, 40, False)
                End If

                ' Counted once per item, whatever the number of description pieces or whether a
                ' barcode was added.
                intLinha = intLinha + 1
            Next

            Return lstDados
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Creates one page's data: four fixed texts that repeat on every page and the named columns
    ''' that fnMontaDados fills. Each column's X, Y, font and alignment decide where every value
    ''' added to it is printed.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objCartaCorrecaoEeletronica As basCartaCorrecaoEeletronica, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            Dim objDadosPagina As New Impressao.basDadoPagina

            ' Right-aligned at x=37 so the code ends just before the divider at x=40; the text
            ' beside it is left-aligned at x=43, right of that divider.
            objDadosPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 37, 84, "110110", FontStyle.Regular, , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 43, 84, "Carta de Correção", FontStyle.Regular, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Right-aligned at x=201, inside the box edge at x=205, in the version cell that
            ' starts at x=169.
            objDadosPagina.sbAdicionaTexto(Color.Black, "ARIAL", 10, 201, 84, "1.00", FontStyle.Regular, , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            ' Footer right-aligned at x=205 on y=290, the same line as the print date/time column,
            ' which is left-aligned at x=5, so the two sit at opposite ends.
            objDadosPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 205, 290, "Sistema ELRORO  -  Fornecedor Exemplo   (00) 0000-0000", FontStyle.Regular, , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)

            '                                                                         Posição Y  Alinhamento    Enfaze
            '                                                          Tamanho Fonte Posição X  Vertical  Horizontal Nome Coluna

            objDadosPagina.sbAdicionaColuna("DADOSMODELO", Color.Black, "ARIAL", 10, 18, 46, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' Value Y positions sit in the lower part of each row defined by fnMontaEstrutura: 46
            ' in row 38–48, 56 in 48–58, 74 in 66–76, 84 in 76–86, 94 in 86–96, and 111, 121 and
            ' 131 in the emitter rows.
            objDadosPagina.sbAdicionaColuna("DADOSSERIE", Color.Black, "ARIAL", 10, 34, 46, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("DADOSNUMERO", Color.Black, "ARIAL", 10, 76, 46, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' Right-aligned at x=116, just left of the divider at x=118, and the access key below
            ' uses the same right edge.
            objDadosPagina.sbAdicionaColuna("DADOSMESANOEMISSAO", Color.Black, "ARIAL", 10, 116, 46, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSCHAVEACESSO", Color.Black, "ARIAL", 10, 116, 56, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSORGAO", Color.Black, "ARIAL", 10, 18, 74, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("DADOSAMBIENTE", Color.Black, "ARIAL", 10, 25, 74, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Right-aligned at x=200 so the event date/time ends inside the box edge at x=205.
            objDadosPagina.sbAdicionaColuna("DADOSDATAHORAEVENTO", Color.Black, "ARIAL", 10, 200, 74, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSSEQUENCIADOEVENTO", Color.Black, "ARIAL", 10, 166, 84, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("DADOSSTATUS", Color.Black, "ARIAL", 10, 9, 94, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSPROTOCOLO", Color.Black, "ARIAL", 10, 145, 94, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSDATAHORADOREGISTRO", Color.Black, "ARIAL", 10, 201, 94, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSNOMERAZAOSOCIAL", Color.Black, "ARIAL", 10, 9, 111, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSCNPJCPF", Color.Black, "ARIAL", 10, 201, 111, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSENDERECO", Color.Black, "ARIAL", 10, 7, 121, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSBAIRRO", Color.Black, "ARIAL", 10, 106, 121, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSCEP", Color.Black, "ARIAL", 10, 173, 121, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSMUNICIPIO", Color.Black, "ARIAL", 10, 7, 131, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Right-aligned at x=125, just before the divider at x=129, while the state value to
            ' its right starts at x=133.
            objDadosPagina.sbAdicionaColuna("DADOSFONEFAX", Color.Black, "ARIAL", 10, 125, 131, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadosPagina.sbAdicionaColuna("DADOSESTADO", Color.Black, "ARIAL", 10, 133, 131, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSINSCRICAOESTADUAL", Color.Black, "ARIAL", 10, 153, 131, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("DADOSDATAHORAIMPRESSAO", Color.Black, "ARIAL", 8, 5, 290, , , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Uses the same Courier New 10 bold as the legal text, so the 87-character pieces have
            ' equal width. Each piece starts at x=9, y=188, inside the correction box that begins
            ' at y=183.
            objDadosPagina.sbAdicionaColuna("DADOSDESCRICAOCORRECAO", Color.Black, "COURIER NEW", 10, 9, 188, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

            Return objDadosPagina
        Catch err As Exception
            Throw err
        End Try
    End Function
#End Region

End Class
