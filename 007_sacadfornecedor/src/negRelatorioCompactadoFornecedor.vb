' Builds a compact supplier report and either prints it (with optional preview), saves it as a
' PDF, or writes the same records to a delimited text file. Both print paths go through
' fnMontaImpressao, which sets up an A4 portrait page and combines the layout from
' fnMontaEstrutura with the page list from fnMontaDados. fnMontaDados asks fnMontaPagina for a new
' page each time the current one holds five records. Data columns are declared by name in
' fnMontaPagina and filled by those same names in fnMontaDados, so the two must change together.
' The horizontal rule built in the constructor is reused under the title and under the observation
' rows.
Imports Impressao.NegImprimir
Imports Impressao.basImpressao
Imports Impressao.basEstrutura
Imports Impressao.basDadoPagina
Imports Impressao.basTexto
Imports Impressao.basLinha
Imports Impressao.basAlinhamento
Imports Impressao.basRetangulo
Imports Impressao.basPosicao
Imports Impressao.basComprimento
Imports Impressao.basTraco
Imports Impressao.basLista
Imports Impressao.basConfiguracao
Imports Impressao.basMargem
Imports Impressao.EnumADM
Imports sa_glo_Componentes.Sistema
Imports sa_glo_FuncoesGlobais.Globais
Imports System.IO
Imports System.Text

Public Class negRelatorioCompactadoFornecedor
    ''' <summary>
    ''' Print job from the most recent sbImprimir or sbGerarPDF call; each call replaces it, and it
    ''' stays set after printing.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Printer object, created fresh at the start of each print call and set to Nothing once
    ''' printing returns.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir
    ''' <summary>
    ''' Records per page: fnMontaDados opens a new page after this many. It also gives the
    ''' wrapped-observation bound (5 - 3 = 2, the index that maps to OBS3), so the page size and the
    ''' three OBS columns are tied together.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 5
    ''' <summary>
    ''' Both page borders are zero, so every offset on the page comes from the coordinates given in
    ''' fnMontaEstrutura and fnMontaPagina, which start at 3.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 0
    Const CONST_BordaSuperior As Single = 0

    ''' <summary>
    ''' Rule passed along with the title text and with OBS3 values; one instance is shared by the
    ''' structure and every page.
    ''' </summary>
    Private objLinha As Impressao.basLinha

    Public Sub New()
        Try
            ' The segment runs from x 3 to x 203 at y 5, the same horizontal span as the
            ' full-width grid lines at y 35 and 70.
            objLinha = New Impressao.basLinha
            With objLinha
                .PontoA = New Impressao.basPosicao
                .PontoA.X = 3
                .PontoA.Y = 5
                .PontoB = New Impressao.basPosicao
                .PontoB.X = 203
                .PontoB.Y = 5
                .Traco = New Impressao.basTraco
                .Traco.Cor = Color.Black
                .Traco.Espessura = 0.3
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the whole job first, then hands it to the printer object; p_blnVisualizar becomes the
    ''' Preview setting of the configuration.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor, ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioCompactadoFornecedor, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Friend Sub sbGerarPDF(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir
            ' Preview is forced off for PDF output; otherwise this is the same job that sbImprimir
            ' builds, written to p_strCaminho.
            objImpressao = fnMontaImpressao(p_objRelatorioCompactadoFornecedor, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header row, then one row per record in Dados, with p_chrSeparador between fields;
    ''' an empty Dados produces a file that holds only the header.
    ''' </summary>
    Friend Sub sbGerar(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Try
            Dim strLinha As String

            ' Passing False overwrites any existing file. Encoding.Unicode writes UTF-16
            ' little-endian with a byte-order mark, so whatever reads the file must accept that
            ' encoding.
            Using objArquivo As New StreamWriter(p_strCaminho, False, Encoding.Unicode)

            ' Nineteen column names. Values are joined without quoting and are found only by
            ' position, so this order must match the field order written in the loop below.
            strLinha = "Codigo" & p_chrSeparador & "RazaoSocial" & p_chrSeparador & "Contato" & p_chrSeparador & "CodVendedor" & p_chrSeparador & "FormaPag" & p_chrSeparador & "Obs" & p_chrSeparador & "NomeFantasia" & p_chrSeparador & "Complemento" & p_chrSeparador & "Endereco1" & p_chrSeparador & "FoneRamalFax" & p_chrSeparador & "CodRepComercial" & p_chrSeparador & "CondicaoPag" & p_chrSeparador & "Atividade" & p_chrSeparador & "CPFCNPJ" & p_chrSeparador & "InscEstadual" & p_chrSeparador & "LimiteCred" & p_chrSeparador & "Endereco" & p_chrSeparador & "Obs2" & p_chrSeparador & "Obs3"

            objArquivo.WriteLine(strLinha)
            ' Rows follow the order of Dados; any field that is not a String is turned into text
            ' by the & operator.
            For intLinha As Integer = 0 To p_objRelatorioCompactadoFornecedor.Dados.Count - 1
                strLinha = p_objRelatorioCompactadoFornecedor.Dados(intLinha).Codigo & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).RazaoSocial & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Contato & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).CodVendedor & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).FormaPag & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).NomeFantasia & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Complemento & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Endereco1 & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).FoneRamalFax & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).CodRepComercial & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).CondicaoPag & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Atividade & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).CPFCNPJ & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).InscEstadual & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).LimiteCred & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Endereco & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs2 & p_chrSeparador
                ' The last field has no trailing separator, so each row has 18 separators, the
                ' same as the header.
                strLinha = strLinha & p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs3
                objArquivo.WriteLine(strLinha)
            Next

            objArquivo.Close()
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only the two print paths call this; it gathers page setup, the layout and the page list into
    ''' one job object.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor, ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objImpressao As New Impressao.basImpressao

            'Monta a configuração da página
            With objImpressao.Configuracao
                .Preview = p_blnVisualizar
                ' The print dialog is requested on every job, whether or not preview is on.
                .ExibeDialogo = True
                .Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                With .Tamanho
                    .Altura = 297    '29,7 cm = 297 mm
                    .Largura = 210   '21,0 cm = 210 mm
                End With
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With

            'Monta a estrutura
            objImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioCompactadoFornecedor)

            ' Estrutura is built once per job, while Dados holds one entry per page, each made by
            ' fnMontaPagina.
            objImpressao.Dados = fnMontaDados(p_objRelatorioCompactadoFornecedor)

            Return objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the layout once per job, not per page: the frame and grid, the fixed labels, the
    ''' title, and the company, date and time taken from Cabecalho.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor) As basEstrutura
        Try
            Dim objEstrutura As New basEstrutura

            'adiciona moldura central
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.3, 287, 200, 3, 3)
            ' Horizontal lines at y 35 and y 70 set off the top band (title, company, date, time,
            ' page) and the column-heading band between them; data rows start below 70.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 3, 35, 203, 35)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 3, 70, 203, 70)
            ' Vertical lines at x 20, 91 and 171 run from 35 to 290 and split the body into four
            ' columns starting at x 3, 20, 91 and 171. 290 is the frame's 3 plus its 287.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 20, 35, 20, 290)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 91, 35, 91, 290)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 171, 35, 171, 290)

            'TEXTOS ESTATICOS
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 15, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Each sbAdicionaTexto is paired with Textos.Last.sbAdicionaValor, which fills the
            ' text just added. The two calls must stay together and in order, or a value lands on
            ' the wrong text.
            objEstrutura.Textos.Last.sbAdicionaValor("Empresa:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 21, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Data:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 27, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Hora:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 170, 15, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' The page number for this label is not part of the layout; fnMontaPagina adds it to
            ' each page separately.
            objEstrutura.Textos.Last.sbAdicionaValor("Página:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 48, 8, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' The title is the only layout text that carries objLinha.
            objEstrutura.Textos.Last.sbAdicionaValor("RELATÓRIO COMPACTADO DE FORNECEDORES", objLinha)

            'cabeçalho
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Heading labels stack every 5 units (y 37, 42, 47, 52) inside the column they
            ' describe, in the same top-to-bottom order as the data columns they name, which
            ' fnMontaPagina places from y 73 down.
            objEstrutura.Textos.Last.sbAdicionaValor("CÓDIGO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("RAZÃO SOCIAL")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO, NUMERO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CONTATO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("OBSERVAÇÃO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("NOME FANTASIA")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("COMPLEMENTO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("FONE/RAMAL/FAX/CONTATO")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("ATIVIDADE")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("CPF/CNPJ")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("INSC. ESTAD.")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("LIMITE CRÉDITO")

            'Textos Dinâmicos
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 15.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Header values sit at x 27, right of their labels at x 7, and 0.5 lower than each
            ' label (15.5 against 15).
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoFornecedor.Cabecalho.Empresa)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 21.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoFornecedor.Cabecalho.Data)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 27.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoFornecedor.Cabecalho.Hora)

            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Splits Dados into pages of CONST_IntQtdLinhas records: 12 records give pages of 5, 5 and 2,
    ''' numbered 1 to 3. The first page is made before the loop, so an empty Dados still yields one
    ''' page that shows only its page number.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor) As System.Collections.Generic.List(Of Impressao.basDadoPagina)
        Try

            Dim objListaDados As New List(Of Impressao.basDadoPagina)
            Dim intNumPag As Integer = 1
            Dim intNumLinhas As Integer = 0
            Dim intCont As Integer
            Dim lstQuebraTextoObs As List(Of String) = New List(Of String)
            'Cria a primeira página e já adiciona à lista
            objListaDados.Add(fnMontaPagina(p_objRelatorioCompactadoFornecedor, intNumPag))

            For intLinha As Integer = 0 To p_objRelatorioCompactadoFornecedor.Dados.Count - 1

                ' intNumLinhas counts records on the current page, not printed lines. The check
                ' runs before a record is added, so a new page opens only when another record
                ' needs it, and no blank last page is created.
                If intNumLinhas >= CONST_IntQtdLinhas Then
                    intNumPag += 1
                    objListaDados.Add(fnMontaPagina(p_objRelatorioCompactadoFornecedor, intNumPag))
                    intNumLinhas = 0
                End If

                ' Each name must match a column declared in fnMontaPagina exactly, since values
                ' are routed to columns by this string.
                objListaDados.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Codigo)
                objListaDados.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioCompactadoFornecedor.Dados(intLinha).RazaoSocial)
                objListaDados.Last.sbAdicionaValorAColuna("CONTATO", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Contato)
                objListaDados.Last.sbAdicionaValorAColuna("NOMEFANTASIA", p_objRelatorioCompactadoFornecedor.Dados(intLinha).NomeFantasia)
                objListaDados.Last.sbAdicionaValorAColuna("COMPLEMENTO", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Complemento)
                objListaDados.Last.sbAdicionaValorAColuna("ENDERECO1", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Endereco1)
                objListaDados.Last.sbAdicionaValorAColuna("FONERAMALFAX", p_objRelatorioCompactadoFornecedor.Dados(intLinha).FoneRamalFax)
                objListaDados.Last.sbAdicionaValorAColuna("ATIVIDADE", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Atividade)
                objListaDados.Last.sbAdicionaValorAColuna("CPFCNPJ", p_objRelatorioCompactadoFornecedor.Dados(intLinha).CPFCNPJ)
                objListaDados.Last.sbAdicionaValorAColuna("INSCESTADUAL", p_objRelatorioCompactadoFornecedor.Dados(intLinha).InscEstadual)
                objListaDados.Last.sbAdicionaValorAColuna("LIMITECRED", p_objRelatorioCompactadoFornecedor.Dados(intLinha).LimiteCred)
                objListaDados.Last.sbAdicionaValorAColuna("ENDERECO", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Endereco)
                ' Only an Obs longer than 40 characters after trimming is wrapped. In that branch
                ' its pieces fill OBS, OBS2 and OBS3, and the record's own Obs2 and Obs3 are not
                ' printed. Obs must not be Nothing, or the call to Trim raises.
                If p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs.Trim.Length > 40 Then
                    ' The wrap width of 40 equals the length limit tested above; ToList allows the
                    ' Count check and the indexing below.
                    lstQuebraTextoObs = fnQuebraTexto(p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs, 40).ToList
                    ' Upper bound: with fewer than 3 pieces it is Count - 1, so two pieces give 0
                    ' to 1. Otherwise it is CONST_IntQtdLinhas - 3 = 2, and pieces after the third
                    ' are not printed. Changing CONST_IntQtdLinhas changes this bound, and
                    ' fnMontaPagina declares no OBS4.
                    For intCont = 0 To CInt(IIf(lstQuebraTextoObs.Count < 3, lstQuebraTextoObs.Count - 1, CONST_IntQtdLinhas - 3))
                        Select Case intCont
                            ' Index 0 maps to OBS, 1 to OBS2 and 2 to OBS3. Only the third piece
                            ' carries objLinha, as OBS3 does on the short path; a two-piece wrap
                            ' gets an empty OBS3 with the rule after the loop.
                            Case 2 : objListaDados.Last.sbAdicionaValorAColuna(CStr("OBS" & IIf(intCont > 0, intCont + 1, "")), lstQuebraTextoObs(intCont), objLinha)
                            Case Else : objListaDados.Last.sbAdicionaValorAColuna(CStr("OBS" & IIf(intCont > 0, intCont + 1, "")), lstQuebraTextoObs(intCont))
                        End Select
                    Next
                    If lstQuebraTextoObs.Count = 2 Then
                        objListaDados.Last.sbAdicionaValorAColuna("OBS3", "", objLinha)
                    End If
                Else
                    ' Short path: Obs, Obs2 and Obs3 print as stored, and the rule goes with OBS3,
                    ' the lowest of the record's rows at y 109.
                    objListaDados.Last.sbAdicionaValorAColuna("OBS", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs)
                    objListaDados.Last.sbAdicionaValorAColuna("OBS2", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs2)
                    objListaDados.Last.sbAdicionaValorAColuna("OBS3", p_objRelatorioCompactadoFornecedor.Dados(intLinha).Obs3, objLinha)
                End If

                ' The record counts once whether it took the short or the wrapped path; each
                ' record uses one of the five slots on its page.
                intNumLinhas += 1
            Next

            Return objListaDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates one page entry: declares each data column by name with its font, position and
    ''' alignment, then adds this page's number.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioCompactadoFornecedor As basRelatorioCompactadoFornecedor, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            Dim objDadosPagina As New Impressao.basDadoPagina

            ' CODIGO sits in the first column (x 3 to 20) at x 11 and is centred; the
            ' fourth-column fields at x 187 are also centred, and all the rest are left-aligned.
            objDadosPagina.sbAdicionaColuna("CODIGO", Color.Black, "ARIAL", 9, 11, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("RAZAOSOCIAL", Color.Black, "ARIAL", 8, 21, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("CONTATO", Color.Black, "ARIAL", 8, 21, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("CODVENDEDOR", Color.Black, "ARIAL", 8, 21, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("FORMAPAG", Color.Black, "ARIAL", 8, 21, 93, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            ' OBS, OBS2 and OBS3 stack at y 99, 104 and 109 as the three lines a wrapped
            ' observation can fill, and fnMontaDados writes to them by these names.
            objDadosPagina.sbAdicionaColuna("OBS", Color.Black, "ARIAL", 8, 21, 99, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("NOMEFANTASIA", Color.Black, "ARIAL", 8, 93, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("COMPLEMENTO", Color.Black, "ARIAL", 8, 93, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("ENDERECO1", Color.Black, "ARIAL", 8, 93, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("FONERAMALFAX", Color.Black, "ARIAL", 8, 93, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("CODREPCOMERCIAL", Color.Black, "ARIAL", 8, 93, 93, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("CONDICAOPAG", Color.Black, "ARIAL", 8, 93, 98, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("ATIVIDADE", Color.Black, "ARIAL", 8, 187, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("CPFCNPJ", Color.Black, "ARIAL", 8, 187, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("INSCESTADUAL", Color.Black, "ARIAL", 8, 187, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Centro)
            objDadosPagina.sbAdicionaColuna("LIMITECRED", Color.Black, "ARIAL", 8, 187, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Centro)
            ' Declared near the end, but placed at x 21, y 78, between RAZAOSOCIAL (73) and
            ' CONTATO (83).
            objDadosPagina.sbAdicionaColuna("ENDERECO", Color.Black, "ARIAL", 8, 21, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("OBS2", Color.Black, "ARIAL", 8, 21, 104, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.sbAdicionaColuna("OBS3", Color.Black, "ARIAL", 8, 21, 109, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)

            ' Sits to the right of the "Página:" label that fnMontaEstrutura places at x 170, y
            ' 15; 15.48 keeps it close to the 15.5 baseline of the other header values.
            objDadosPagina.sbAdicionaTexto(Color.Black, "ARIAL", 9, 186, 15.48, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Baixo, basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadosPagina.Textos.Last.sbAdicionaValor(CStr(p_intNumPagina))

            Return objDadosPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
