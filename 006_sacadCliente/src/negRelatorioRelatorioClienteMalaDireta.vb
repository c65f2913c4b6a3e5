' Builds a customer mailing report from a basRelatorioClienteMalaDireta, either for printing and
' preview, as a PDF, or as a delimited text file. Printing and PDF share fnMontaImpressao, which
' sets up a portrait A4 page and fills the pages through fnMontaDados. fnMontaDados creates pages
' through fnMontaPagina, each with ten positioned columns, and places up to twelve entries per
' page. The first six entries go into the left-hand columns and the next six into the columns with
' the suffix 2. The text export writes straight to a file with its own header and does not use the
' page model.
Imports Impressao
Imports System.Drawing
Imports BancoDados.TabelasBasicas
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Vendedor
Imports System.IO

''' <summary>
''' The class keeps no state between calls except the last page model and printer object held in its
''' fields.
''' </summary>
Public Class negRelatorioRelatorioClienteMalaDireta

    ''' <summary>
    ''' Page model built by the most recent sbImprimir or sbGerarPDF call; each call overwrites it.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' Printer created fresh for each print or PDF call and set back to Nothing afterwards.
    ''' </summary>
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Entries per page. fnMontaDados fills six in the left columns and six in the right columns
    ''' before opening a new page.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 12

    ''' <summary>
    ''' Both margins are zero, so column positions in fnMontaPagina are measured from the page edge.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

#Region "Metodos Internos"

    ''' <summary>
    ''' Builds the page model and hands it to a new NegImprimir. The flag is copied into
    ''' Configuracao.Preview, so True shows a preview.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta,
                          ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioClienteMalaDireta, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' The printer is released after every successful print, so a later call always starts
            ' with a new one.
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same page model as printing, but Preview is forced off and the output goes to the PDF path
    ''' given.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta,
                          ByVal p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioClienteMalaDireta, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes one header line and then one line per entry, each with ten fields joined by the given
    ''' separator. Unlike the printed layout, each entry's own fields with the suffix 2 fill the
    ''' columns with the suffix 2.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)
        Try
            ' False overwrites any existing file. The text is written with Encoding.Unicode, which
            ' is UTF-16 little-endian with a byte-order mark.
            Using objStreamWriter As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strLinha As String

            ' The header names follow the same order as the fields written for each entry below,
            ' so column positions stay aligned.
            strLinha = "RazaoSocial" & p_chrSeparador &
                       "RazaoSocial2" & p_chrSeparador &
                       "Endereco" & p_chrSeparador &
                       "Endereco2" & p_chrSeparador &
                       "NumeroBairroComp" & p_chrSeparador &
                       "NumeroBairroComp2" & p_chrSeparador &
                       "UFCidadeCEP" & p_chrSeparador &
                       "UFCidadeCEP2" & p_chrSeparador &
                       "Fone" & p_chrSeparador &
                       "Fone2"
            objStreamWriter.WriteLine(strLinha)

            ' An empty Dados list produces a file that holds only the header line.
            For i As Integer = 0 To p_objRelatorioClienteMalaDireta.Dados.Count - 1
                strLinha = p_objRelatorioClienteMalaDireta.Dados(i).RazaoSocial & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).RazaoSocial2 & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).Endereco & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).Endereco2 & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).NumeroBairroComp & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).NumeroBairroComp2 & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).UFCidadeCEP & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).UFCidadeCEP2 & p_chrSeparador

                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).Fone & p_chrSeparador

                ' The last field has no trailing separator, so each line has nine separators for
                ' ten fields.
                strLinha &= p_objRelatorioClienteMalaDireta.Dados(i).Fone2
                objStreamWriter.WriteLine(strLinha)

            Next

            objStreamWriter.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Privado"

    ''' <summary>
    ''' Sets up page options and then attaches the structure and the page data. The dialog is always
    ''' shown, whatever the preview flag is.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta,
                                      ByVal p_blnVisualizar As Boolean) As basImpressao
        Try
            fnMontaImpressao = New basImpressao
            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            fnMontaImpressao.Configuracao.ExibeDialogo = True
            fnMontaImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            ' *** Define se o tamanho será um A4
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210
            fnMontaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            fnMontaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior

            ' The structure comes back empty. All layout is carried by the columns that
            ' fnMontaPagina adds to each page.
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioClienteMalaDireta)
            fnMontaImpressao.Dados = fnMontaDados(p_objRelatorioClienteMalaDireta)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a new, empty basEstrutura. The report argument is not read.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta) As basEstrutura
        Try
            fnMontaEstrutura = New basEstrutura

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Distributes entries over pages using the counter intLinha, which runs from 0 to 11 on each
    ''' page. Example with 13 entries: entries 0–5 get intLinha 0–5 and go to the left columns, and
    ''' entries 6–11 go to the columns with the suffix 2. Entry 12 finds intLinha equal to 12, so
    ''' page 2 opens, intLinha resets to 0, and that entry goes to page 2's left columns.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta) As List(Of basDadoPagina)
        Try
            Dim objDados As New List(Of basDadoPagina)
            Dim intPagina As Integer = 1
            Dim intLinha As Integer = 0

            ' The first page is created before the loop, so even an empty Dados list yields one
            ' page that has columns but no values.
            objDados.Add(fnMontaPagina(p_objRelatorioClienteMalaDireta, intPagina))

            For vintContador As Integer = 0 To p_objRelatorioClienteMalaDireta.Dados.Count - 1

                ' The page break is checked before an entry is placed, so a new page is opened
                ' only when another entry actually needs it.
                If intLinha >= CONST_IntQtdLinhas Then
                    intPagina += 1
                    objDados.Add(fnMontaPagina(p_objRelatorioClienteMalaDireta, intPagina))
                    intLinha = 0
                End If

                ' Both branches fill the last page in objDados, which is always the page just
                ' opened or still being filled.
                If intLinha < 6 Then
                    objDados.Last.sbAdicionaValorAColuna("RAZAOSOCIAL", p_objRelatorioClienteMalaDireta.Dados(vintContador).RazaoSocial)
                    objDados.Last.sbAdicionaValorAColuna("ENDERECO", p_objRelatorioClienteMalaDireta.Dados(vintContador).Endereco)
                    objDados.Last.sbAdicionaValorAColuna("NUMEROBAIRROCOMP", p_objRelatorioClienteMalaDireta.Dados(vintContador).NumeroBairroComp)
                    objDados.Last.sbAdicionaValorAColuna("UFCIDADECEP", p_objRelatorioClienteMalaDireta.Dados(vintContador).UFCidadeCEP)
                    objDados.Last.sbAdicionaValorAColuna("FONE", p_objRelatorioClienteMalaDireta.Dados(vintContador).Fone)
                    intLinha += 1
                Else
                    objDados.Last.sbAdicionaValorAColuna("RAZAOSOCIAL2", p_objRelatorioClienteMalaDireta.Dados(vintContador).RazaoSocial)
                    objDados.Last.sbAdicionaValorAColuna("ENDERECO2", p_objRelatorioClienteMalaDireta.Dados(vintContador).Endereco)
                    objDados.Last.sbAdicionaValorAColuna("NUMEROBAIRROCOMP2", p_objRelatorioClienteMalaDireta.Dados(vintContador).NumeroBairroComp)
                    objDados.Last.sbAdicionaValorAColuna("UFCIDADECEP2", p_objRelatorioClienteMalaDireta.Dados(vintContador).UFCidadeCEP)
                    objDados.Last.sbAdicionaValorAColuna("FONE2", p_objRelatorioClienteMalaDireta.Dados(vintContador).Fone)
                    intLinha += 1
                End If
            Next vintContador

            Return objDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty page and declares the ten named columns that fnMontaDados fills. Each
    ''' column has the same font, size and alignment. Unsuffixed columns sit at horizontal position
    ''' 20 and their counterparts with the suffix 2 at 120. Field rows step by 6, from 18 for the
    ''' company name down to 42 for the phone.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioClienteMalaDireta As basRelatorioClienteMalaDireta,
                                   ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            Dim objDadoPagina As New basDadoPagina

            ' Column names must match the keys used in fnMontaDados exactly, or those values have
            ' no column to go into.
            objDadoPagina.sbAdicionaColuna("RAZAOSOCIAL",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            20,
                                            18, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            ' Same row as RAZAOSOCIAL, shifted 100 units to the right to form the second column.
            objDadoPagina.sbAdicionaColuna("RAZAOSOCIAL2",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            120,
                                            18, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("ENDERECO",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            20,
                                            24, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("ENDERECO2",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            120,
                                            24, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("NUMEROBAIRROCOMP",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            20,
                                            30, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("NUMEROBAIRROCOMP2",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            120,
                                            30, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            ' Row 36 sits between the number and district line at 30 and the phone at 42.
            objDadoPagina.sbAdicionaColuna("UFCIDADECEP",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            20,
                                            36, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("UFCIDADECEP2",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            120,
                                            36, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("FONE",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            20,
                                            42, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)

            objDadoPagina.sbAdicionaColuna("FONE2",
                                            Color.Black,
                                            "ARIAL",
                                            9,
                                            120,
                                            42, FontStyle.Regular,
                                            0, 40,
                                            basAlinhamento.enmAlinVertical.Superior,
                                            basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0)


            ' The page number argument is not written onto the page; every page gets an identical
            ' set of columns.
            Return objDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
