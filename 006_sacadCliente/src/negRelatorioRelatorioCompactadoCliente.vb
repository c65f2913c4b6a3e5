' Turns a client report object into one of three outputs: a printed or previewed document, a PDF
' file, or a delimited text file. The print and PDF paths share fnMontaImpressao. It pairs a fixed
' page frame from fnMontaEstrutura with per-page data from fnMontaDados. fnMontaDados calls
' fnMontaPagina each time it starts a page, so every page registers the same named columns before
' values are added to them. The text path skips that layout and writes one line per record
' directly. The layout objects live in instance fields that each call overwrites, and the line
' object built in the constructor is reused by every document this instance produces.
Imports Impressao
Imports System.IO
Imports sa_glo_FuncoesGlobais.Globais

Public Class negRelatorioRelatorioCompactadoCliente

    ''' <summary>
    ''' Both fields are reassigned on every print or PDF call. objNegImpressao is set back to
    ''' Nothing after a call that succeeds, while objImpressao keeps the last document built.
    ''' </summary>
    Private objImpressao As basImpressao
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Records per page. fnMontaDados opens a new page once this many records are on the current
    ''' one, so 12 records give pages of 5, 5 and 2.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 5

    'Definição da Coordenada X do Quadrado.
    Private Const CONST_BordaEsquerda As Single = 0
    'Definição da Coordenada Y do Quadrado.
    Private Const CONST_BordaSuperior As Single = 0

    ''' <summary>
    ''' Horizontal line from X 3 to X 203 at Y 5, black and 0.3 thick, built once in the
    ''' constructor. It is attached to the report title and to each TXTOBS3 value a record receives,
    ''' and the same instance is shared by every attachment.
    ''' </summary>
    Private objLinha As basLinha

    Public Sub New()
        Try

            ' The 200-unit span matches the outer frame drawn in fnMontaEstrutura, which runs from
            ' X 3 to X 203.
            objLinha = New basLinha() With {.PontoA = New basPosicao() With {.X = 3, .Y = 5}, .PontoB = New basPosicao() With {.X = 203, .Y = 5}, .Traco = New basTraco() With {.Cor = Color.Black, .Espessura = 0.3}}

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the document with the caller's preview choice and hands it to NegImprimir.
    ''' ExibeDialogo is always set True in fnMontaImpressao, so this flag does not vary between
    ''' calls. Exceptions from building or printing are rethrown unchanged.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente, p_blnVisualizar As Boolean)

        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioCompactadoCliente, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same build as sbImprimir, but with preview forced off. NegImprimir then writes the result to
    ''' p_strCaminho as a PDF.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente, p_strCaminho As String)

        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioCompactadoCliente, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes a header line of field names, then one line per record, each holding 19 values joined
    ''' by p_chrSeparador in the header's order. The file is overwritten because append is False,
    ''' and it is encoded as UTF-16 through Encoding.Unicode. Values are written as they are, with
    ''' no quoting. An empty Dados yields a file with only the header line.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente, p_strCaminho As String, p_chrSeparador As Char)

        Try
            Dim objArquivo As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' The header names match the record property names. Their order must match the
            ' concatenation in the loop below, or every column after a mismatch shifts. With ';'
            ' the header starts txtCodigo;txtRazaoSocial;txtContato.
            Dim l_strLinha As String = "txtCodigo" & p_chrSeparador &
                                       "txtRazaoSocial" & p_chrSeparador &
                                       "txtContato" & p_chrSeparador &
                                       "txtCodVendedor" & p_chrSeparador &
                                       "txtFormaPag" & p_chrSeparador &
                                       "txtObs" & p_chrSeparador &
                                       "txtNomeFantasia" & p_chrSeparador &
                                       "txtComplemento" & p_chrSeparador &
                                       "txtEndereco1" & p_chrSeparador &
                                       "txtFoneRamalFax" & p_chrSeparador &
                                       "txtCodRepComercial" & p_chrSeparador &
                                       "txtCondicaoPag" & p_chrSeparador &
                                       "txtAtividade" & p_chrSeparador &
                                       "txtCPFCNPJ" & p_chrSeparador &
                                       "txtInscEstadual" & p_chrSeparador &
                                       "txtLimiteCred" & p_chrSeparador &
                                       "txtEndereco" & p_chrSeparador &
                                       "txtObs2" & p_chrSeparador &
                                       "txtObs3"

            objArquivo.WriteLine(l_strLinha)

            For l_inti As Integer = 0 To p_objRelatorioCompactadoCliente.Dados.Count - 1

                ' Unlike the printed page, txtObs, txtObs2 and txtObs3 are written here exactly as
                ' stored, with no 40-character split and no replacement of txtObs2 or txtObs3.
                l_strLinha = p_objRelatorioCompactadoCliente.Dados(l_inti).txtCodigo & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtRazaoSocial & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtContato & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtCodVendedor & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtFormaPag & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtObs & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtNomeFantasia & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtComplemento & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtEndereco1 & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtFoneRamalFax & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtCodRepComercial & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtCondicaoPag & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtAtividade & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtCPFCNPJ & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtInscEstadual & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtLimiteCred & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtEndereco & p_chrSeparador
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtObs2 & p_chrSeparador
                ' The last field takes no trailing separator, so each line has 18 separators for
                ' 19 values.
                l_strLinha += p_objRelatorioCompactadoCliente.Dados(l_inti).txtObs3
                objArquivo.WriteLine(l_strLinha)

            Next

            ' Closing flushes the buffered text to the file, so the output is only complete after
            ' this call.
            objArquivo.Close()

        Catch ex As Exception
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' Sets the page configuration, then fills the structure and the data. Height 297 by width 210
    ''' in portrait is the A4 sheet in millimetres, and every coordinate used below stays inside
    ''' those bounds: the frame reaches X 203 and the vertical rules reach Y 290.
    ''' </summary>
    Private Function fnMontaImpressao(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente,
                                      p_blnVisualizar As Boolean) As basImpressao
        Try
            Dim objRetorno As New basImpressao

            With objRetorno.Configuracao
                .Preview = p_blnVisualizar
                .ExibeDialogo = True
                .Orientacao = basConfiguracao.enmOrientacao.Retrato
                .Tamanho.Altura = 297
                .Tamanho.Largura = 210
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With

            objRetorno.Estrutura = fnMontaEstrutura(p_objRelatorioCompactadoCliente)
            objRetorno.Dados = fnMontaDados(p_objRelatorioCompactadoCliente)

            Return objRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds the fixed frame once per document, while page-specific content goes into the
    ''' basDadoPagina list. The frame has an outer rectangle and two horizontal rules at Y 35 and Y
    ''' 70 that close the header band and the column-label band. Three vertical rules at X 20, 91
    ''' and 171, running from Y 35 to Y 290, split the body into four columns. Empresa, Data and
    ''' Hora come from Cabecalho, so they are the same for the whole document.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente) As basEstrutura
        Try
            Dim objEstrutura As New basEstrutura

            '' Retângulo externo

            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.3, 287, 200, 3, 3)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 3, 35, 203, 35)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 3, 70, 203, 70)

            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 20, 35, 20, 290)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 91, 35, 91, 290) ' Linha da esquerda
            objEstrutura.sbAdicionaLinha(Color.Black, 0.3, 171, 35, 171, 290) ' Linha do meio

            ' Each sbAdicionaTexto creates a text slot, and the next Textos.Last.sbAdicionaValor
            ' fills it. The two calls must stay paired and in this order, or a value lands in the
            ' wrong slot.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 15, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Empresa:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 21, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Data:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 7, 27, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Hora:")

            ' Label only. The number itself is added to each page in fnMontaPagina at X 186, just
            ' right of this label.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 170, 15, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Página:")

            'Título
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 57, 8, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' The title is the only structure text that receives objLinha.
            objEstrutura.Textos.Last.sbAdicionaValor("RELATÓRIO COMPACTADO DE CLIENTES", objLinha)

            ' The column labels sit between Y 35 and Y 70. The code label is at X 4, and the other
            ' groups start at X 22, 93 and 173, just right of the vertical rules. Most labels sit
            ' 36 units above their values in fnMontaPagina: CONTATO at Y 47 pairs with TXTCONTATO
            ' at Y 83. OBSERVAÇÃO at Y 64 pairs with TXTOBS at Y 99.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 4, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CÓDIGO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RAZÃO SOCIAL")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO, NUMERO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CONTATO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("COD VENDEDOR")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 57, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("FORMA DE PAGAMENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 22, 64, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("OBSERVAÇÃO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NOME FANTASIA")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("COMPLEMENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("FONE/RAMAL/FAX/CONTATO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 57, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("COD REP COMERCIAL")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 93, 62, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CONDIÇÃO DE PAGAMENTO")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 37, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ATIVIDADE")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 42, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CPF/CNPJ")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 47, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("INSC. ESTAD.")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 173, 52, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("LIMITE CRÉDITO")

            ' Header values start at X 27, right of the bold labels at X 7, and sit 0.5 lower than
            ' their labels at Y 15, 21 and 27.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 15.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoCliente.Cabecalho.txtEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 21.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoCliente.Cabecalho.txtData)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 27, 27.5, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCompactadoCliente.Cabecalho.txtHora)

            Return objEstrutura
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Paginates the records and fills the named columns of the current page. The first page is
    ''' created before the loop, so an empty Dados still produces one page carrying only its page
    ''' number. Every key passed to sbAdicionaValorAColuna must match a column registered in
    ''' fnMontaPagina. Values always go to objDadoPagina.Last, the page opened most recently.
    ''' </summary>
    Private Function fnMontaDados(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente) As List(Of basDadoPagina)
        Try
            Dim objDadoPagina As New List(Of basDadoPagina)

            Dim l_intNumPagina As Integer
            Dim l_intQtdLinhas As Integer

            ' Reassigned by ToList for each record whose observation is split, so pieces from one
            ' record never carry over to the next.
            Dim l_lstObs As New List(Of String)

            l_intNumPagina = 1
            l_intQtdLinhas = 0

            objDadoPagina.Add(fnMontaPagina(p_objRelatorioCompactadoCliente, l_intNumPagina))

            For l_linti As Integer = 0 To p_objRelatorioCompactadoCliente.Dados.Count - 1

                ' Checked before a record is added. The sixth record (index 5) therefore starts
                ' page 2 and resets the counter, while exactly 5 records produce no second page.
                If l_intQtdLinhas >= CONST_IntQtdLinhas Then

                    l_intNumPagina += 1

                    objDadoPagina.Add(fnMontaPagina(p_objRelatorioCompactadoCliente, l_intNumPagina))

                    l_intQtdLinhas = 0

                End If

                ' TXTOBS, TXTOBS2 and TXTOBS3 are filled further down, depending on the
                ' observation's length.
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCODIGO", p_objRelatorioCompactadoCliente.Dados(l_linti).txtCodigo)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTRAZAOSOCIAL", p_objRelatorioCompactadoCliente.Dados(l_linti).txtRazaoSocial)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCONTATO", p_objRelatorioCompactadoCliente.Dados(l_linti).txtContato)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCODVENDEDOR", p_objRelatorioCompactadoCliente.Dados(l_linti).txtCodVendedor)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTFORMAPAG", p_objRelatorioCompactadoCliente.Dados(l_linti).txtFormaPag)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTNOMEFANTASIA", p_objRelatorioCompactadoCliente.Dados(l_linti).txtNomeFantasia)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCOMPLEMENTO", p_objRelatorioCompactadoCliente.Dados(l_linti).txtComplemento)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTENDERECO1", p_objRelatorioCompactadoCliente.Dados(l_linti).txtEndereco1)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTFONERAMALFAX", p_objRelatorioCompactadoCliente.Dados(l_linti).txtFoneRamalFax)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCODREPCOMERCIAL", p_objRelatorioCompactadoCliente.Dados(l_linti).txtCodRepComercial)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCONDICAOPAG", p_objRelatorioCompactadoCliente.Dados(l_linti).txtCondicaoPag)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTATIVIDADE", p_objRelatorioCompactadoCliente.Dados(l_linti).txtAtividade)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", p_objRelatorioCompactadoCliente.Dados(l_linti).txtCPFCNPJ)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTINSCESTADUAL", p_objRelatorioCompactadoCliente.Dados(l_linti).txtInscEstadual)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTLIMITECRED", p_objRelatorioCompactadoCliente.Dados(l_linti).txtLimiteCred)
                objDadoPagina.Last.sbAdicionaValorAColuna("TXTENDERECO", p_objRelatorioCompactadoCliente.Dados(l_linti).txtEndereco)

                ' The test uses the trimmed length, but the untrimmed text is what gets split.
                ' txtObs must not be Nothing, because Trim is called on it. A 41-character
                ' observation takes this branch, and a 40-character one does not.
                If p_objRelatorioCompactadoCliente.Dados(l_linti).txtObs.Trim.Length > 40 Then

                    ' In this branch the pieces of txtObs take the TXTOBS2 and TXTOBS3 columns, so
                    ' the record's own txtObs2 and txtObs3 are not printed.
                    l_lstObs = fnQuebraTexto(p_objRelatorioCompactadoCliente.Dados(l_linti).txtObs, 40).ToList

                    ' The upper bound is the last piece index, capped at 2, so at most three
                    ' pieces are used and any later pieces are dropped. With 2 pieces the loop
                    ' runs only for indexes 0 and 1, so TXTOBS3 gets no value and objLinha is not
                    ' attached for that record. With 0 pieces the bound is -1 and nothing is
                    ' added.
                    For lintj As Integer = 0 To IIf(l_lstObs.Count < 3, l_lstObs.Count - 1, 2)

                        If lintj = 2 Then

                            ' The column name comes from the index: 0 gives TXTOBS, 1 gives
                            ' TXTOBS2 and 2 gives TXTOBS3. Only the third piece carries objLinha,
                            ' matching the short branch, where TXTOBS3 also receives it.
                            objDadoPagina.Last.sbAdicionaValorAColuna("TXTOBS" & IIf(lintj > 0, lintj + 1, ""), l_lstObs(lintj), objLinha)

                        Else

                            objDadoPagina.Last.sbAdicionaValorAColuna("TXTOBS" & IIf(lintj > 0, lintj + 1, ""), l_lstObs(lintj))

                        End If

                    Next

                Else

                    ' Short observation: the three stored fields go to their own columns
                    ' unchanged, with objLinha on TXTOBS3.
                    objDadoPagina.Last.sbAdicionaValorAColuna("TXTOBS", p_objRelatorioCompactadoCliente.Dados(l_linti).txtObs)
                    objDadoPagina.Last.sbAdicionaValorAColuna("TXTOBS2", p_objRelatorioCompactadoCliente.Dados(l_linti).txtObs2)
                    objDadoPagina.Last.sbAdicionaValorAColuna("TXTOBS3", p_objRelatorioCompactadoCliente.Dados(l_linti).txtObs3, objLinha)

                End If

                ' Counts records, not printed lines, so a record with a split observation still
                ' uses just one of the five slots on a page.
                l_intQtdLinhas += 1

            Next

            Return objDadoPagina
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates one page, registers its 19 named columns at fixed positions, then adds the page
    ''' number. TXTENDERECO is registered after the fourth-column fields, yet it sits at X 21, Y 78
    ''' in the second column, under the ENDEREÇO, NUMERO label.
    ''' </summary>
    Private Function fnMontaPagina(p_objRelatorioCompactadoCliente As basRelatorioCompactadoCliente, p_intNumPagina As Integer) As basDadoPagina
        Try

            Dim objDadoPagina As New basDadoPagina

            ' X 11 and X 187 lie near the midpoints of the first and fourth columns (3 to 20 and
            ' 171 to 203), so those values are centred. The other values start left-aligned at X
            ' 21 or X 93, just right of the rules at 20 and 91.
            objDadoPagina.sbAdicionaColuna("TXTCODIGO", Color.Black, "ARIAL", 9, 11, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objDadoPagina.sbAdicionaColuna("TXTRAZAOSOCIAL", Color.Black, "ARIAL", 8, 21, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTCONTATO", Color.Black, "ARIAL", 8, 21, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTCODVENDEDOR", Color.Black, "ARIAL", 8, 21, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTFORMAPAG", Color.Black, "ARIAL", 8, 21, 93, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTOBS", Color.Black, "ARIAL", 8, 21, 99, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objDadoPagina.sbAdicionaColuna("TXTNOMEFANTASIA", Color.Black, "ARIAL", 8, 93, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTCOMPLEMENTO", Color.Black, "ARIAL", 8, 93, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTENDERECO1", Color.Black, "ARIAL", 8, 93, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTFONERAMALFAX", Color.Black, "ARIAL", 8, 93, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTCODREPCOMERCIAL", Color.Black, "ARIAL", 8, 93, 93, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTCONDICAOPAG", Color.Black, "ARIAL", 8, 93, 98, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objDadoPagina.sbAdicionaColuna("TXTATIVIDADE", Color.Black, "ARIAL", 8, 187, 73, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objDadoPagina.sbAdicionaColuna("TXTCPFCNPJ", Color.Black, "ARIAL", 8, 187, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objDadoPagina.sbAdicionaColuna("TXTINSCESTADUAL", Color.Black, "ARIAL", 8, 187, 83, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objDadoPagina.sbAdicionaColuna("TXTLIMITECRED", Color.Black, "ARIAL", 8, 187, 88, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0)
            objDadoPagina.sbAdicionaColuna("TXTENDERECO", Color.Black, "ARIAL", 8, 21, 78, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TXTOBS2", Color.Black, "ARIAL", 8, 21, 104, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objDadoPagina.sbAdicionaColuna("TXTOBS3", Color.Black, "ARIAL", 8, 21, 109, FontStyle.Regular, 0, 40, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' The page number goes at Y 15.48, beside the Página: label that the structure places
            ' at X 170, Y 15. CStr turns page 3 into "3".
            objDadoPagina.sbAdicionaTexto(Color.Black, "ARIAL", 9, 186, 15.48, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)

            objDadoPagina.Textos.Last.sbAdicionaValor(CStr(p_intNumPagina))

            Return objDadoPagina

        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
