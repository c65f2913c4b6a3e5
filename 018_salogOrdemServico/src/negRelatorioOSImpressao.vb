''' <summary>
''' Turns a service-order report object into a landscape page description for the Impressao library.
''' It then either sends that description to the printer, with an optional preview, or writes it to
''' a PDF path. Both outputs go through fnMontaImpressao, which sets the page configuration and then
''' asks fnMontaEstrutura for the fixed header drawing and filter summary and fnMontaDados for the
''' row values split into pages. fnMontaDados calls fnMontaPagina once per page, so every page
''' repeats the same five-column layout. The two fields carry the library object and the assembled
''' description within one call and are overwritten by the next call.
''' </summary>
Public Class negRelatorioOSImpressao

    ''' <summary>
    ''' Holds the last assembled description; sbImprimir and sbGerarPDF replace it on each call, and
    ''' nothing clears it afterwards.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Created fresh at the start of each print or PDF call, and set back to Nothing only when the
    ''' output call returns without throwing.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Serves two roles: fnMontaDados starts a new page after this many rows, and fnMontaEstrutura
    ''' passes it in the argument slot that holds 22 for the title. Changing it therefore alters
    ''' both the rows per page and that argument for every heading and filter text.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 12
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

    ''' <summary>
    ''' p_blnVisualizar only becomes the Preview flag; fnMontaImpressao turns the print dialog on
    ''' whatever its value.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objOSImpressao As basOSImpressao, ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objOSImpressao, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' Reached only after a successful print; if the library call throws, the field keeps
            ' the instance until the next call replaces it.
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same description as printing, but with Preview forced off, and hands it with the
    ''' target path to the library's PDF writer.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objOSImpressao As basOSImpressao, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objOSImpressao, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Friend Sub sbGerarTXT(ByVal p_objOSImpressao As basOSImpressao, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Try

            ' The False argument overwrites any existing file at p_strCaminho instead of
            ' appending, and Encoding.Unicode writes UTF-16 little-endian text preceded by a
            ' byte-order mark.
            Dim wr As New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            For i As Integer = 0 To p_objOSImpressao.Dados.Count - 1
            Next

            ' Closing flushes the writer's buffer to disk and releases the file handle.
            wr.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function fnMontaImpressao(ByVal p_objOSImpressao As basOSImpressao, ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objRetorno As New Impressao.basImpressao()
            ' ExibeDialogo is True for both printing and PDF output, so Preview is the only
            ' setting that differs between the two callers.
            With objRetorno.Configuracao
                .Preview = p_blnVisualizar
                .ExibeDialogo = True
                .Orientacao = Impressao.basConfiguracao.enmOrientacao.Paisagem
                ' The paper is 210 by 297, which is A4 in millimetres, turned to landscape.
                .Tamanho.Altura = 297
                .Tamanho.Largura = 210
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With
            ' Structure and data are built independently from the same input object, so the order
            ' of these two assignments does not affect the result.
            objRetorno.Estrutura = fnMontaEstrutura(p_objOSImpressao)
            objRetorno.Dados = fnMontaDados(p_objOSImpressao)
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function fnMontaEstrutura(ByVal p_objOSImpressao As basOSImpressao) As Impressao.basEstrutura
        Try

            Dim objEstrutura As New Impressao.basEstrutura
            ' Two horizontal rules spanning x 10 to 290 at y 30 and y 40 frame a band. The column
            ' headings below all sit at y 35, midway between the rules, and are vertically centred
            ' there.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 30, 290, 30)
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 40, 290, 40)

            ' The title is the only text here aligned to the right, anchored at x 80; every other
            ' text in this method is left aligned.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 22, 80, 10, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Ordem de Serviço")

            ' Heading x positions 30, 60, 120, 180 and 240 roughly match the data columns in
            ' fnMontaPagina at 17, 70, 115, 175 and 240, so moving one without the other misaligns
            ' that column.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 30, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nº da OS")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 60, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 120, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("C. de Custo")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 180, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Problema")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 240, 35, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Situação")

            ' The filter block is a fixed grid with columns at x 90, 160 and 230 and rows at y 10,
            ' 15, 20 and 25, and this label takes x 90, y 10. Each filter owns one cell, so an
            ' omitted filter leaves a blank cell rather than shifting the others.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 90, 10, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Filtros:")

            ' In Visual Basic a Nothing string compares equal to "", so both empty and unset
            ' filters are skipped.
            If p_objOSImpressao.Filtros.codigoOS <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 90, 15, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("C. da O.S. - " & p_objOSImpressao.Filtros.codigoOS)
            End If

            If p_objOSImpressao.Filtros.codCliente <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 90, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("C. do cliente - " & p_objOSImpressao.Filtros.codCliente)
            End If

            If p_objOSImpressao.Filtros.CodProduto <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 90, 25, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("C. do produto - " & p_objOSImpressao.Filtros.CodProduto)
            End If

            If p_objOSImpressao.Filtros.OSorigem <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 160, 10, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("OS Origem - " & p_objOSImpressao.Filtros.OSorigem)
            End If

            If p_objOSImpressao.Filtros.Serie <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 160, 15, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("Série - " & p_objOSImpressao.Filtros.Serie)
            End If

            If p_objOSImpressao.Filtros.Usuario <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 160, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("Usuário - " & p_objOSImpressao.Filtros.Usuario)
            End If

            If p_objOSImpressao.Filtros.Tecnico <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 160, 25, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("Técnico - " & p_objOSImpressao.Filtros.Tecnico)
            End If

            If p_objOSImpressao.Filtros.CCusto <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 230, 10, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("C.Custo - " & p_objOSImpressao.Filtros.CCusto)
            End If

            ' Status, Categoria and Retorno have no emptiness check and are always printed; an
            ' empty value shows only its label and dash.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 230, 15, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Status - " & p_objOSImpressao.Filtros.Status)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 230, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Categoria - " & p_objOSImpressao.Filtros.Categoria)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 230, 25, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Retorno - " & p_objOSImpressao.Filtros.Retorno)

            ' Only the start date is tested. When it is present, both ends are passed through
            ' fnFormatarData and printed as one line at x 13, y 20, to the left of the filter
            ' grid.
            If p_objOSImpressao.Filtros.DataIni <> "" Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", CONST_IntQtdLinhas, 13, 20, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                objEstrutura.Textos.Last.sbAdicionaValor("Data: " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(p_objOSImpressao.Filtros.DataIni) & " - " & sa_glo_FuncoesGlobais.Globais.fnFormatarData(p_objOSImpressao.Filtros.DataFim))
            End If
            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function fnMontaDados(ByVal p_objOSImpressao As basOSImpressao) As List(Of Impressao.basDadoPagina)
        Try
            Dim objDados As New List(Of Impressao.basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intLinha As Integer = 0
            ' The first page is added before the loop, so an empty Dados list still yields exactly
            ' one page.
            objDados.Add(fnMontaPagina(p_objOSImpressao, intNumPagina))
            For i As Integer = 0 To p_objOSImpressao.Dados.Count - 1
                ' intLinha counts rows on the current page, and the check runs before a row is
                ' added, so a page is created only when another row needs it. With 12 per page, 25
                ' rows put 12 each on pages 1 and 2 and row 24 alone on page 3.
                If intLinha >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    objDados.Add(fnMontaPagina(p_objOSImpressao, intNumPagina))
                    intLinha = 0
                End If
                ' Keys are the same strings registered in fnMontaPagina, and values always go to
                ' the most recently added page.
                objDados.Last.sbAdicionaValorAColuna("nOS", p_objOSImpressao.Dados(i).nOS)
                objDados.Last.sbAdicionaValorAColuna("cnpj", p_objOSImpressao.Dados(i).CNPJ)
                objDados.Last.sbAdicionaValorAColuna("ccusto", p_objOSImpressao.Dados(i).CCusto)
                objDados.Last.sbAdicionaValorAColuna("prob", p_objOSImpressao.Dados(i).Problema)
                objDados.Last.sbAdicionaValorAColuna("sit", p_objOSImpressao.Dados(i).Situacao)
                intLinha += 1
            Next
            Return objDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function fnMontaPagina(ByVal p_objOSImpressao As basOSImpressao, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            ' Each call returns a new page object with identical column definitions, so every page
            ' lays out its rows the same way.
            Dim dadoPagina As New Impressao.basDadoPagina

            ' The five key strings defined here are the ones fnMontaDados fills; prob is the only
            ' column given a nonzero final argument of 60.
            dadoPagina.sbAdicionaColuna("nOS", Color.Black, "ARIAL", 9, 17, 50, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            dadoPagina.sbAdicionaColuna("cnpj", Color.Black, "ARIAL", 9, 70, 50, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            dadoPagina.sbAdicionaColuna("ccusto", Color.Black, "ARIAL", 9, 115, 50, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            dadoPagina.sbAdicionaColuna("prob", Color.Black, "ARIAL", 9, 175, 50, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 60)
            dadoPagina.sbAdicionaColuna("sit", Color.Black, "ARIAL", 9, 240, 50, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            Return dadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
