' Builds a printable service-order document from a basImpressaoOs and sends it to the printer or
' preview, writes it to a PDF file, or exports its records as a delimited text file. Printing and
' PDF share fnMontaImpressao, which sets A4 portrait page settings, takes the fixed layout from
' fnMontaEstrutura and the record values from fnMontaDados. fnMontaDados opens pages through
' fnMontaPagina, which declares the named columns that the values fill, so the column names in
' those two methods must match exactly. The text export skips the layout and writes the same nine
' fields straight from the records.
Imports sa_glo_Componentes.basCtlRelatorio
Imports sa_glo_Componentes.basCtlGridBase

Imports System.Drawing.Drawing2D
Imports System.Text

''' <summary>
''' The methods are Friend, so only code in the same assembly can call them. The two object fields
''' are set again by every print or PDF call, so one instance should not be used by two calls at the
''' same time.
''' </summary>
Public Class negRelatorioImpressaoOs

#Region "Atributos"

    ''' <summary>
    ''' Holds the document built by the latest sbImprimir or sbGerarPDF call. It is not reset
    ''' afterwards, so it keeps that document until the next call replaces it.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Created new in each print or PDF call and set to Nothing after a successful hand-off. If
    ''' building or printing throws, the reset is skipped and the instance stays referenced until
    ''' the next call.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' The most records fnMontaDados places on one page before it opens a new page. With 1, every
    ''' record after the first starts its own page.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 1

    ''' <summary>
    ''' Left and top margins copied into every document's configuration by fnMontaImpressao. Both
    ''' are zero here.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 0, CONST_BordaSuperior As Single = 0

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Builds the document with Preview set from p_blnVisualizar and passes it to
    ''' NegImprimir.sbImprimir. Whether the job goes to the printer or to a preview is decided by
    ''' that flag through the configuration, not here.
    ''' </summary>
    Friend Sub sbImprimir(p_objImpressaoOs As basImpressaoOs, p_blnVisualizar As Boolean)

        Try

            objNegImpressao = New Impressao.NegImprimir

            objImpressao = fnMontaImpressao(p_objImpressaoOs, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch excecao As Exception

            Throw excecao

        End Try

    End Sub

    ''' <summary>
    ''' Builds the same document as sbImprimir, with Preview always off, and has NegImprimir write
    ''' it to p_strCaminho as a PDF. Any layout change in fnMontaEstrutura or fnMontaPagina
    ''' therefore affects both the printed output and the PDF.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objImpressaoOs As basImpressaoOs, p_strCaminho As String)

        Try

            objNegImpressao = New Impressao.NegImprimir

            objImpressao = fnMontaImpressao(p_objImpressaoOs, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch excecao As Exception

            Throw excecao

        End Try

    End Sub

    ''' <summary>
    ''' Writes the records as UTF-16 text (Encoding.Unicode) to p_strCaminho, replacing any existing
    ''' file because append is False. Each field is joined with p_chrSeparador as it is. The values
    ''' are not quoted and nothing is added around them.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objImpressaoOs As basImpressaoOs, p_strCaminho As String, p_chrSeparador As Char)

        Try

            Dim strLinha As String
            Using txtEscritor As New System.IO.StreamWriter(p_strCaminho, False, Encoding.Unicode)

            ' The header names and their order must match the per-record line built below. Only
            ' the last field, nomeClienteAss, has no trailing separator on either line.
            strLinha = "numeroOs" + p_chrSeparador + "nomeCliente" + p_chrSeparador + "enderecoCliente" + p_chrSeparador + "telefoneCliente" + p_chrSeparador + "cnpjCpfCliente" + p_chrSeparador + "produto" + p_chrSeparador + "solucao" + p_chrSeparador
            strLinha = strLinha + "status" + p_chrSeparador + "nomeClienteAss"
            txtEscritor.WriteLine(strLinha)


            ' If Dados is empty, the file holds only the header line.
            For intIndex As Integer = 0 To p_objImpressaoOs.Dados.Count - 1

                strLinha = p_objImpressaoOs.Dados(intIndex).numeroOs + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).nomeCliente + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).enderecoCliente + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).telefoneCliente + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).cnpjCpfCliente + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).produto + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).solucao + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).status + p_chrSeparador
                strLinha = strLinha + p_objImpressaoOs.Dados(intIndex).nomeClienteAss
                txtEscritor.WriteLine(strLinha)

            Next

            txtEscritor.Close()
            End Using

        Catch excecao As Exception

            Throw excecao

        End Try

    End Sub

    ''' <summary>
    ''' Builds the print or PDF document in three steps. It sets the page to 210 by 210 297, which
    ''' is A4 in millimetres in portrait, then attaches the fixed layout and the per-page data. The
    ''' result is returned, and the callers store it in objImpressao.
    ''' </summary>
    Private Function fnMontaImpressao(p_objImpressaoOs As basImpressaoOs, p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try

            Dim objImpressaoMontada As New Impressao.basImpressao

            With objImpressaoMontada

                .Configuracao.Preview = p_blnVisualizar
                ' The dialog flag is True on both paths, including PDF generation through
                ' sbGerarPDF.
                .Configuracao.ExibeDialogo = True

                .Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                .Configuracao.Tamanho.Altura = 297
                .Configuracao.Tamanho.Largura = 210
                .Configuracao.BordaEsquerda = CONST_BordaEsquerda
                .Configuracao.BordaSuperior = CONST_BordaSuperior

                ' Estrutura holds the elements built once for the whole document. Dados holds one
                ' entry per page, and each entry carries its own column values.
                .Estrutura = fnMontaEstrutura(p_objImpressaoOs)
                .Dados = fnMontaDados(p_objImpressaoOs)

            End With

            Return objImpressaoMontada

        Catch excecao As Exception

            Throw excecao

        End Try

    End Function

    ''' <summary>
    ''' Draws the fixed form: a frame, horizontal rules that split the header, client, product and
    ''' solution areas, a signature line, the field labels and the terms text. Each label sits on
    ''' the same y coordinate as the matching column in fnMontaPagina, with its value placed further
    ''' right. For example, "Cliente:" is at (10,48) and NOMECLIENTE is at (25,48). Moving a label
    ''' means moving its column as well.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objImpressaoOs As basImpressaoOs) As Impressao.basEstrutura
    Try
        Dim objEstrutura As New Impressao.basEstrutura

        'Coluna
        objEstrutura.sbAdicionaRetangulo(Drawing.Color.Black, 0, 290, 204, 3, 3)

        ' Four rules at y 35, 66, 93 and 126, each running from x 10 to 200. They sit between the
        ' header, the client block (labels at y 42 to 60), Produto (y 70) and Solução (y 97).
        objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 35, 200, 35)

        objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 66, 200, 66)

        objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 93, 200, 93)

        objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 10, 126, 200, 126)

        ' The signature line runs from x 30 to 120 at y 270. The NOMECLIENTEASS value is printed
        ' just under it, at (32,273), by fnMontaPagina.
        objEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0, 30, 270, 120, 270)


        'Títulos    
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 12, 110, 15, FontStyle.Bold)
        ' Textos.Last is the text that the preceding sbAdicionaTexto just added, so each value
        ' call must directly follow its own sbAdicionaTexto. Reordering these pairs would attach a
        ' string to the wrong position and font. The title call leaves out the alignment
        ' arguments, unlike the labels that follow, which are set to top and left.
        objEstrutura.Textos.Last.sbAdicionaValor("ORDEM DE SERVIÇO")

        ' The left-hand labels step down 6 units at a time, at y 42, 48, 54 and 60. They line up
        ' with the NUMEROOS, NOMECLIENTE, ENDERECOCLIENTE and TELEFONECLIENTE columns at the same
        ' y values.
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 42, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("N° da Ordem de Serviço:")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 48, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Cliente:")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 54, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Endereço:")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 60, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Telefone(s):")

        ' This label shares row 48 with "Cliente:" but sits in the right-hand block at x 130. Its
        ' value, the CNPJCPFCLIENTE column, is printed at x 150.
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 130, 48, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("CNPJ/CPF:")

        ' Sits under the title at x 110. Like the title, it uses the default alignment of
        ' sbAdicionaTexto because no alignment arguments are passed.
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 110, 20, FontStyle.Bold)
        objEstrutura.Textos.Last.sbAdicionaValor("Fone: (11) 5555-0100")

        ' Produto at y 70 and Solução at y 97 each sit just below a rule (66 and 93). Their values
        ' are printed at x 27 on the same y.
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 70, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Produto:")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 10, 97, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Solução:")

        ' The terms are laid out by hand, one text element per printed line, spaced 4 units apart
        ' from y 140 to 245. Some lines use extra spaces to fill the width. Changing the wording
        ' means splitting the lines again and shifting every later y value, which must stay above
        ' the signature line at y 270.
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 140, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("DECLARO    QUE   ESTOU   CIENTE  E    MANIFESTO    CONCORDÂNCIA")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 144, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("ABSOLUTA, COM AS SEGUINTES CONDIÇÕES:")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 149, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("1) O prazo de garantia de serviços é de 30 (trinta) dias  a partir da data de")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 153, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("retirada do equipamento;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 157, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("2) As peças  substituídas, não reclamadas  na  entrega  do  equipamento,")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 161, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("serão sucateadas;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 165, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("3) A não retirada dos bens, objeto da presente  autorização  dentro  de 90")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 169, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("(noventa) dias contados da entrada do equipamento, isentará a Dalvafen")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 173, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Informática de qualquer responsabilidade quanto  ao equipamento objeto")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 177, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("desta  Ordem  de   Serviço.  Ficando  a   Dalvafen  Informática   desde   já")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 181, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("autorizada  a  se  desfazer  do  equipamento com forma de  cobrir  custos")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 185, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("operacionais, materiais e armazenamento.")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 189, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("4) A retirada dos equipamentos só será permitida mediante apresentação")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 193, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("desta ordem de serviço ou documento de identidade;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 197, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("5) Ordem   de   Serviço   com   orçamento  não   aprovado   está   sujeito a")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 201, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("cobrança de taxas no diagnóstico feito pelo técnico;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 205, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("6) Softwares  ou  sistemas  operacionais  não licenciados  são  de  inteira")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 209, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("responsabilidade o cliente;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 213, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("7) Não  nos   responsabilizamos   por dados  pré-existentes  em  qualquer")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 217, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("disco  rígido  ou  computador,  o  cliente, antes de qualquer serviço, deve")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 221, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("providenciar o backup dos seus dados;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 225, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("8) Impressoras    fiscais     serão   aceitas   somente    acompanhadas   do")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 229, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("comprovantes da nota fiscal de remessa para conserto;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 233, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("9) Cessação de uso de impressoras fiscais serão efetuadas  apenas  com")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 237, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("pagamento adiantado;")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 241, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("10) APENAS  SERÁ  PERMITIDO RETIRAR   O   PRODUTO  MEDIANTE   A")

        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 30, 245, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("APRESENTAÇÃO DESTA ORDEM DE SERVIÇO.")

        ' The Status label shares row 42 with the order-number label, in the right-hand block. Its
        ' value, the STATUS column, is printed at (150,42).
        objEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 9, 130, 42, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
        objEstrutura.Textos.Last.sbAdicionaValor("Status:")

        Return objEstrutura

    Catch excecao As Exception

        Throw excecao

    End Try

    End Function

    ''' <summary>
    ''' Returns the list of pages, filling the newest page with each record's values by column name.
    ''' One page is always created first, so an empty Dados still gives one page, with its columns
    ''' declared but no values in them. With the limit at 1 and three records, the first record goes
    ''' on page 1. Each later record finds the counter at 1, opens page 2 or 3 and resets the
    ''' counter, which gives three pages in total.
    ''' </summary>
    Private Function fnMontaDados(p_objImpressaoOs As basImpressaoOs) As List(Of Impressao.basDadoPagina)

        Try

            Dim objDados As New List(Of Impressao.basDadoPagina)
            Dim intPagina As Integer = 1, intQtdLinhas As Integer = 0

            objDados.Add(fnMontaPagina(p_objImpressaoOs, intPagina))

            For intIndex As Integer = 0 To p_objImpressaoOs.Dados.Count - 1

                ' The check runs before each record is written, not after. This avoids leaving a
                ' trailing empty page once the last record fills a page.
                If intQtdLinhas >= CONST_IntQtdLinhas Then

                    intPagina += 1

                    objDados.Add(fnMontaPagina(p_objImpressaoOs, intPagina))

                    intQtdLinhas = 0

                End If

                ' Values always go to objDados.Last, the page opened most recently. The column
                ' keys must match the names declared in fnMontaPagina.
                objDados.Last.sbAdicionaValorAColuna("NUMEROOS", p_objImpressaoOs.Dados(intIndex).numeroOs)

                objDados.Last.sbAdicionaValorAColuna("NOMECLIENTE", p_objImpressaoOs.Dados(intIndex).nomeCliente)

                objDados.Last.sbAdicionaValorAColuna("ENDERECOCLIENTE", p_objImpressaoOs.Dados(intIndex).enderecoCliente)

                objDados.Last.sbAdicionaValorAColuna("TELEFONECLIENTE", p_objImpressaoOs.Dados(intIndex).telefoneCliente)

                objDados.Last.sbAdicionaValorAColuna("CNPJCPFCLIENTE", p_objImpressaoOs.Dados(intIndex).cnpjCpfCliente)

                objDados.Last.sbAdicionaValorAColuna("PRODUTO", p_objImpressaoOs.Dados(intIndex).produto)

                objDados.Last.sbAdicionaValorAColuna("SOLUCAO", p_objImpressaoOs.Dados(intIndex).solucao)

                objDados.Last.sbAdicionaValorAColuna("STATUS", p_objImpressaoOs.Dados(intIndex).status)

                objDados.Last.sbAdicionaValorAColuna("NOMECLIENTEASS", p_objImpressaoOs.Dados(intIndex).nomeClienteAss)

                ' Counts the records on the current page. The check at the top of the next pass
                ' compares this count with CONST_IntQtdLinhas.
                intQtdLinhas += 1

            Next

            Return objDados

        Catch excecao As Exception

            Throw excecao

        End Try

    End Function

    ''' <summary>
    ''' Creates one page entry with a logo image and nine named columns, each with its own font and
    ''' fixed (x, y) position. Every call declares the full column set again, so each page fills its
    ''' columns independently. The logo is drawn at position (20,50) with size 10 by 10, assuming
    ''' the argument order shown.
    ''' </summary>
    Private Function fnMontaPagina(p_objImpressaoOs As basImpressaoOs, p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try

            Dim objPagina As New Impressao.basDadoPagina

            ' The logo is read from the root of the drive the program runs from, not from the
            ' program folder. For example, a startup path of D:\App\bin gives
            ' D:\Elroro\Imagem\logo.png.
            With objPagina

                'Adiciona a logo
                .sbAdicionaImagem(IO.Path.GetPathRoot(Application.StartupPath) + "Elroro\Imagem\logo.png",
                                  20,
                                  50,
                                  10,
                                  10)

                'Todas as colunas estão alinhadas a esquerda.
                .sbAdicionaColuna("NUMEROOS",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  50, 42,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                ' The value starts at x 25, just right of the "Cliente:" label at x 10. The other
                ' left-block values use x 27 to 32 so that each one clears its own label.
                .sbAdicionaColuna("NOMECLIENTE",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  25, 48,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                .sbAdicionaColuna("ENDERECOCLIENTE",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  28, 54,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                .sbAdicionaColuna("TELEFONECLIENTE",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  30, 60,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                ' This column shares y 48 with NOMECLIENTE, so a long client name printed from x
                ' 25 can run into the CNPJ/CPF label at x 130.
                .sbAdicionaColuna("CNPJCPFCLIENTE",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  150, 48,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                .sbAdicionaColuna("PRODUTO",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  27, 70,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                ' Solution text at y 97 has about 29 units of height before the rule at y 126. How
                ' longer text is handled depends on the Impressao library.
                .sbAdicionaColuna("SOLUCAO",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  27, 97,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
                .sbAdicionaColuna("STATUS",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  150, 42,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                ' Placed just under the signature line from fnMontaEstrutura (x 30 to 120 at y
                ' 270), so the signer's name prints under that line.
                .sbAdicionaColuna("NOMECLIENTEASS",
                                  Drawing.Color.Black,
                                  "ARIAL",
                                  9,
                                  32, 273,
                                  FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

            End With

            Return objPagina

        Catch excecao As Exception

            Throw excecao

        End Try

    End Function

#End Region

End Class
