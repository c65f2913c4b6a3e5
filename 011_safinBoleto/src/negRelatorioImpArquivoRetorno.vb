' Builds a printed report of return records (client name, title number, nosso número, amount, due
' and payment dates, status and return message) from a basImpArquivoRetorno, and exports the same
' records as a delimited text file. Printing and PDF both go through fnMontaImpressao. It joins
' the page settings with the fixed layout from fnMontaEstrutura and the per-page data from
' fnMontaDados, and the finished basImpressao goes to NegImprimir. fnMontaDados splits the records
' into pages of CONST_IntQtdLinhas rows, and fnMontaPagina gives each page its own date, time,
' page number and column definitions. The column keys must be identical in fnMontaPagina and
' fnMontaDados.
Imports Impressao

Public Class negRelatorioImpArquivoRetorno

#Region "Atributos"

    ''' <summary>
    ''' Both fields are reassigned on every public call, so they reflect only the latest one;
    ''' objNegImpressao is set back to Nothing once the layout has been handed over.
    ''' </summary>
    Private objImpressao As basImpressao
    Private objNegImpressao As NegImprimir
    ''' <summary>
    ''' Compared in fnMontaDados with the rows already placed on the current page, so the 39th
    ''' record opens page 2.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 38 'qtd de linhas (registros) por página.
    ''' <summary>
    ''' Used only in fnMontaImpressao as the left and top page borders.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0.0
    Private Const CONST_BordaSuperior As Single = 0.0

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Responsável por imprimir o relatório do arquivo de retorno ou visualizar suas informações na tela
    ''' </summary>
    ''' <param name="p_objImpArquivoRetorno">Objeto com os dados a serem impressos</param>
    ''' <param name="p_blnVisualizar">True: Apenas visualiza o relatório gerado; 
    ''' False: Apresenta a janela de impressão ao usuário</param>
    Friend Sub sbImprimir(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno, ByVal p_blnVisualizar As Boolean)
        Try
            ' A new NegImprimir is created on each call, and the layout is fully built before it
            ' is used. p_blnVisualizar only sets Preview, because fnMontaImpressao always sets
            ' ExibeDialogo to True.
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objImpArquivoRetorno, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' Drops the helper after use, while the built layout stays in objImpressao.
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same layout as sbImprimir, with Preview forced off, and passes it to NegImprimir
    ''' with p_strCaminho for PDF output.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objImpArquivoRetorno, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header line with the eight field names and then one line per record with the same
    ''' fields in the same order, joined by p_chrSeparador. Values are written whole, unlike the
    ''' printed report, which cuts the client name to 31 characters and the message to 54. Example
    ''' with ';': the header starts 'txtRazaoSocialCliente;txtNumeroTitulo;' and a record line looks
    ''' like 'Cliente A;0001;...;mensagem'.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Try
            ' Append is False, so any existing file at p_strCaminho is replaced. Encoding.Unicode
            ' writes UTF-16 little-endian with a byte order mark, which whatever reads the file
            ' has to accept.
            Using objStreamWriter As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strMontaCabecalho As String = "txtRazaoSocialCliente" & p_chrSeparador & _
                                              "txtNumeroTitulo" & p_chrSeparador & _
                                              "txtNossoNumero" & p_chrSeparador & _
                                              "txtValor" & p_chrSeparador & _
                                              "txtDataVencimento" & p_chrSeparador & _
                                              "txtDataPagamento" & p_chrSeparador & _
                                              "txtStatus" & p_chrSeparador & _
                                              "txtMensagemRetorno"
            objStreamWriter.WriteLine(strMontaCabecalho)

            ' With an empty Dados the loop does not run and the file holds only the header line.
            For intContador As Integer = 0 To p_objImpArquivoRetorno.Dados.Count - 1
                ' strMontaCabecalho is reused to build each record's line. Every field except the
                ' last is followed by the separator, so each line has seven separators, the same
                ' as the header.
                strMontaCabecalho = p_objImpArquivoRetorno.Dados(intContador).txtRazaoSocialCliente & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtNumeroTitulo & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtNossoNumero & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtValor & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtDataVencimento & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtDataPagamento & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtStatus & p_chrSeparador

                strMontaCabecalho = strMontaCabecalho & p_objImpArquivoRetorno.Dados(intContador).txtMensagemRetorno
                objStreamWriter.WriteLine(strMontaCabecalho)
            Next
            objStreamWriter.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Preview follows the caller, while the dialog flag is always on; the structure and the paged
    ''' data are built separately and attached to the same basImpressao.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno, ByVal p_blnVisualizar As Boolean) As basImpressao
        Try
            fnMontaImpressao = New basImpressao
            With fnMontaImpressao
                With .Configuracao
                    .Preview = p_blnVisualizar
                    .ExibeDialogo = True
                    ' Landscape is set apart from the size below, which is given as height 297 and
                    ' width 210. The horizontal positions used in the layout go up to 292, within
                    ' the 297 side.
                    .Orientacao = basConfiguracao.enmOrientacao.Paisagem
                    .Tamanho.Altura = 297 '- Do A4 em mm
                    .Tamanho.Largura = 210 '- Do A4 em mm
                    .BordaEsquerda = CONST_BordaEsquerda
                    .BordaSuperior = CONST_BordaSuperior
                End With
                ' Estrutura holds what repeats on every page, and Dados holds one basDadoPagina
                ' per page with that page's changing texts and rows.
                .Estrutura = fnMontaEstrutura(p_objImpArquivoRetorno)
                .Dados = fnMontaDados(p_objImpArquivoRetorno)
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the parts printed the same on every page. These are two rules at heights 40 and 46
    ''' running from 5 to 292, the column titles at 43 between them, left labels at 5 with their
    ''' values at 25 on rows 5, 10, 15 and 20, right labels at 265, and the title centred at 147,
    ''' 30.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno) As basEstrutura
        Try
            fnMontaEstrutura = New basEstrutura

            With fnMontaEstrutura
                'ESTRUTURA DO CABEÇALHO
                'Adiciona linha
                .sbAdicionaLinha(Color.Black, 0.5, 5, 40, 292, 40)
                .sbAdicionaLinha(Color.Black, 0.5, 5, 46, 292, 46)

                'Textos CABEÇALHO
                'Adiciona Texto
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 5, FontStyle.Bold)
                ' sbAdicionaTexto appends a text element and Textos.Last receives its value, so
                ' each value call must come straight after its own sbAdicionaTexto. Reordering
                ' them would put a value on the wrong element.
                .Textos.Last.sbAdicionaValor("Empresa:")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 10, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Sistema:")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 15, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Módulo:")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 20, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Usuário:")

                ' Only these labels are fixed; the matching date, time and page values are added
                ' right-aligned at 292 by fnMontaPagina, because they differ per page.
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 265, 5, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Data:")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 265, 10, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Hora:")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 265, 15, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Pág.:")

                'TITULOS DO GRID
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 5, 43, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Razão Social")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 61, 43, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Num. Título")

                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 85, 43, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Nosso Número")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 120, 43, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Valor")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 148, 43, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Textos.Last.sbAdicionaValor("Dt. Vencto.")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 170, 43, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Textos.Last.sbAdicionaValor("Dt. Pagto.")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 193, 43, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Textos.Last.sbAdicionaValor("Status")
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 208, 43, FontStyle.Bold)
                .Textos.Last.sbAdicionaValor("Mensagem de Retorno do Processo")

                'Adiciona Texto

                .sbAdicionaTexto(Color.Black, "ARIAL", 15, 147, 30, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Textos.Last.sbAdicionaValor(p_objImpArquivoRetorno.Cabecalho.Titulo)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 25, 5, fontStyle:=FontStyle.Regular)
                .Textos.Last.sbAdicionaValor(p_objImpArquivoRetorno.Cabecalho.strRazaoSocialEmpresa)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 25, 10, fontStyle:=FontStyle.Regular)
                .Textos.Last.sbAdicionaValor(p_objImpArquivoRetorno.Cabecalho.strNomeSistema)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 25, 15, fontStyle:=FontStyle.Regular)
                .Textos.Last.sbAdicionaValor(p_objImpArquivoRetorno.Cabecalho.strNomeModulo)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 25, 20, fontStyle:=FontStyle.Regular)
                .Textos.Last.sbAdicionaValor(p_objImpArquivoRetorno.Cabecalho.strNomeUsuario)
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Page 1 is added before any record is read, so an empty Dados still yields one page with
    ''' headers and no rows. intContadorLinha counts rows on the current page, and when it reaches
    ''' 38 a new page is opened before the record is placed. Example: 80 records give pages of 38,
    ''' 38 and 4 rows. Exactly 38 records give one full page and no empty second page.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno) As List(Of basDadoPagina)
        Try
            fnMontaDados = New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intContadorLinha As Integer = 0

            fnMontaDados.Add(fnMontaPagina(p_objImpArquivoRetorno, intNumPagina))
            For intContador As Integer = 0 To p_objImpArquivoRetorno.Dados.Count - 1
                If intContadorLinha >= CONST_IntQtdLinhas Then
                    intNumPagina = intNumPagina + 1
                    fnMontaDados.Add(fnMontaPagina(p_objImpArquivoRetorno, intNumPagina))
                    intContadorLinha = 0
                End If

                'Preenche as colunas
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTRAZAOSOCIALCLIENTE", Left(p_objImpArquivoRetorno.Dados.Item(intContador).txtRazaoSocialCliente, 31))
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTNUMEROTITULO", p_objImpArquivoRetorno.Dados.Item(intContador).txtNumeroTitulo)
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTNOSSONUMERO", p_objImpArquivoRetorno.Dados.Item(intContador).txtNossoNumero)
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTVALOR", p_objImpArquivoRetorno.Dados.Item(intContador).txtValor)
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTDATAVENCIMENTO", p_objImpArquivoRetorno.Dados.Item(intContador).txtDataVencimento)
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTDATAPAGAMENTO", p_objImpArquivoRetorno.Dados.Item(intContador).txtDataPagamento)
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTSTATUS", p_objImpArquivoRetorno.Dados.Item(intContador).txtStatus)
                ' The message keeps only its first 54 characters; every other field is passed
                ' whole.
                fnMontaDados.Last.sbAdicionaValorAColuna("TXTMENSAGEMRETORNO", Left(p_objImpArquivoRetorno.Dados.Item(intContador).txtMensagemRetorno, 54))
                intContadorLinha = intContadorLinha + 1
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds one page's changing content: date and time read from Now when the page is built, the
    ''' page number, and the eight column definitions that fnMontaDados fills by name.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objImpArquivoRetorno As basImpArquivoRetorno, ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            fnMontaPagina = New basDadoPagina
            With fnMontaPagina
                ' Now is read separately for each page and for date and time, so pages built
                ' across a second or midnight can show different values.
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 292, 5, Format(Now, "dd/MM/yyyy"), fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 292, 10, Format(Now, "HH:mm:ss"), fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                ' The page number is padded to three digits, so page 7 prints 007 and page 12
                ' prints 012, while from 1000 on all digits print.
                .sbAdicionaTexto(Color.Black, "ARIAL", 9, 292, 15, Format(p_intNumPagina, "000"), fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                ' These names are the keys used in fnMontaDados, so renaming one here requires the
                ' same change there.
                .sbAdicionaColuna("TXTRAZAOSOCIALCLIENTE", Color.Black, "ARIAL", 9, 5, 50, fontStyle:=FontStyle.Regular)
                .sbAdicionaColuna("TXTNUMEROTITULO", Color.Black, "ARIAL", 9, 70, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("TXTNOSSONUMERO", Color.Black, "ARIAL", 9, 109, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                .sbAdicionaColuna("TXTVALOR", Color.Black, "ARIAL", 9, 132, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                .sbAdicionaColuna("TXTDATAVENCIMENTO", Color.Black, "ARIAL", 9, 148, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("TXTDATAPAGAMENTO", Color.Black, "ARIAL", 9, 170, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("TXTSTATUS", Color.Black, "ARIAL", 9, 193, 50, fontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .sbAdicionaColuna("TXTMENSAGEMRETORNO", Color.Black, "ARIAL", 9, 208, 50, fontStyle:=FontStyle.Regular)
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
