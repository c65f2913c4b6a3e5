' Turns a basImpressaoOsIpem, whose Dados list holds one record per service order, into a printed
' form, a PDF or a delimited text file. Printing and PDF share one path: fnMontaImpressao combines
' fixed page settings, a structure of static labels from fnMontaEstrutura and a list of pages from
' fnMontaDados, and the result is handed to NegImprimir. fnMontaDados asks fnMontaPagina for a
' fresh page of frame lines and named value slots, then fills those slots by name from each
' record. The text export skips that model and writes a header row plus one row per record
' straight to disk. The same thirty-three record fields appear in the page slots, the fill step
' and the text export, so a field that is added or renamed has to be changed in all three places.
Imports Impressao

Public Class negRelatorioImpressaoOsIpem

    ''' <summary>
    ''' Holds the document last assembled by sbImprimir or sbGerarPDF; each call overwrites it and
    ''' nothing clears it afterwards.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' Created anew at the start of sbImprimir and sbGerarPDF and set to Nothing only after the
    ''' hand-off returns, so an exception leaves the last instance in place.
    ''' </summary>
    Private objNegImpressao As NegImprimir
    ''' <summary>
    ''' Number of records placed on a page before fnMontaDados opens a new one; fnMontaPagina
    ''' registers one slot per field, and at 1 each page receives exactly one value per slot.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 1 '1 Linhas por pagina
    ''' <summary>
    ''' Both border constants are copied as they are into the page configuration by
    ''' fnMontaImpressao.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

    ''' <summary>
    ''' Builds the full document and sends it to the print path; p_blnVisualizar becomes
    ''' Configuracao.Preview, so the same call serves both previewing and direct printing. Any
    ''' exception from building or printing is rethrown to the caller.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem, ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir
            ' Assembly finishes before the hand-off, so a failure in any layout step stops before
            ' anything reaches NegImprimir.
            objImpressao = fnMontaImpressao(p_objImpressaoOsIpem, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same assembly as sbImprimir, but the finished document is written as a PDF to p_strCaminho
    ''' by NegImprimir.sbImprimirPdf instead of being printed.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir
            ' Preview is fixed to False here, while ExibeDialogo is still set to True by
            ' fnMontaImpressao, as on the print path.
            objImpressao = fnMontaImpressao(p_objImpressaoOsIpem, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the records as delimited text: one header row of field names, then one row per entry
    ''' in Dados, with p_chrSeparador between fields. No quoting is applied, so a value that
    ''' contains the separator or a line break is written exactly as it is. The print layout model
    ''' is not used here.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Try
            ' Append is False, so an existing file at p_strCaminho is replaced. Encoding.Unicode
            ' writes UTF-16 little-endian with a byte order mark, and any reader of the file has
            ' to expect that. Using disposes the writer even when a write throws.
            Using objTxt As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strLinha As String

            ' Header names follow the same order as the per-record properties in the loop below.
            ' The two lists are matched only by position, so reordering one without the other
            ' shifts every column. The last name has no trailing separator, and neither does the
            ' last value of each row.
            strLinha = "clienteNome" & p_chrSeparador &
            "clienteEndereco" & p_chrSeparador &
            "balancaIventario" & p_chrSeparador &
            "balancaFabricante" & p_chrSeparador &
            "balancaNumeroSerie" & p_chrSeparador &
            "etiquetasRetiradas" & p_chrSeparador &
            "balancaNumeroPortaria" & p_chrSeparador &
            "etiquetasFixadas" & p_chrSeparador &
            "lacre01Retiradas" & p_chrSeparador &
            "lacre01Fixadas" & p_chrSeparador &
            "lacre02Retiradas" & p_chrSeparador &
            "lacre02Fixadas" & p_chrSeparador &
            "tecnicoResponsavel" & p_chrSeparador &
            "RGResponsavel" & p_chrSeparador &
            "rodape01" & p_chrSeparador &
            "rodape02" & p_chrSeparador &
            "rodape03" & p_chrSeparador &
            "rodape04" & p_chrSeparador &
            "clienteCPF" & p_chrSeparador &
            "balancaModelo" & p_chrSeparador &
            "dataDataDoReparo" & p_chrSeparador &
            "numeroOS" & p_chrSeparador &
            "clienteEndereco02" & p_chrSeparador &
            "localizacaoServicoCliente" & p_chrSeparador &
            "localizacaoServicoOficina" & p_chrSeparador &
            "condicaoRecebimento" & p_chrSeparador &
            "condicaoRecebimento02" & p_chrSeparador &
            "condicaoRecebimento03" & p_chrSeparador &
            "condicaoRecebimento04" & p_chrSeparador &
            "servicoEfetuado" & p_chrSeparador &
            "servicoEfetuado02" & p_chrSeparador &
            "servicoEfetuado03" & p_chrSeparador &
            "servicoEfetuado04"
            objTxt.WriteLine(strLinha)

            ' An empty Dados writes only the header row. Example with separator ';' and two
            ' records: the file gets three lines, each with 33 fields and 32 separators.
            For index As Integer = 0 To (p_objImpressaoOsIpem.Dados.Count - 1)
                strLinha = p_objImpressaoOsIpem.Dados(index).clienteNome & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).clienteEndereco & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).balancaIventario & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).balancaFabricante & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).balancaNumeroSerie & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).etiquetasRetiradas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).balancaNumeroPortaria & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).etiquetasFixadas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).lacre01Retiradas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).lacre01Fixadas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).lacre02Retiradas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).lacre02Fixadas & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).tecnicoResponsavel & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).RGResponsavel & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).rodape01 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).rodape02 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).rodape03 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).rodape04 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).clienteCPF & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).balancaModelo & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).dataDataDoReparo & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).numeroOS & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).clienteEndereco02 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).localizacaoServicoCliente & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).localizacaoServicoOficina & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).condicaoRecebimento & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).condicaoRecebimento02 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).condicaoRecebimento03 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).condicaoRecebimento04 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).servicoEfetuado & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).servicoEfetuado02 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).servicoEfetuado03 & p_chrSeparador
                strLinha &= p_objImpressaoOsIpem.Dados(index).servicoEfetuado04
                objTxt.WriteLine(strLinha)
            Next

            objTxt.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fills a basImpressao with the fixed page settings and with the two halves of the content:
    ''' the static labels from fnMontaEstrutura and the per-page lines and values from fnMontaDados.
    ''' The page is set to portrait, 210 wide by 297 high, which matches the orientation.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem, ByVal p_blnVisualizar As Boolean) As basImpressao
        Try
            Dim objImpressao As New basImpressao
            With objImpressao
                .Configuracao.Preview = p_blnVisualizar
                ' The dialog flag is True on both the print and the PDF path; only Preview depends
                ' on the caller.
                .Configuracao.ExibeDialogo = True

                .Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato

                'TAMANHO DA PÁGINA EM MILÍMETROS (O DEFAULT DA IMPRESSORA CONFIGURADA)
                .Configuracao.Tamanho.Altura = 297.0
                .Configuracao.Tamanho.Largura = 210.0

                .Configuracao.BordaEsquerda = CONST_BordaEsquerda
                .Configuracao.BordaSuperior = CONST_BordaSuperior

                'ESTRUTURA DO RELATÓRIO
                .Estrutura = fnMontaEstrutura(p_objImpressaoOsIpem)
                ' Dados holds one basDadoPagina per page, so the number of pages produced follows
                ' from the record count handled in fnMontaDados.
                .Dados = fnMontaDados(p_objImpressaoOsIpem)
            End With

            Return objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the fixed captions of the form. Each caption is a text element created by
    ''' sbAdicionaTexto and then given its wording through Textos.Last. Because the wording is
    ''' attached to the last element, each sbAdicionaValor must directly follow its own
    ''' sbAdicionaTexto; another text call placed between them would put the wording on the wrong
    ''' element. The number pair that varies between calls, such as 20, 10 for the title, lines up
    ''' with the value columns in fnMontaPagina.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem) As basEstrutura
        Try
            Dim objEstrutura As New basEstrutura
            ' Title on row 10 in bold. The order number is not part of this wording; it comes from
            ' the NUMEROOS column, which fnMontaPagina places on the same row further right, at
            ' 163.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 20, 10, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ORDEM DE SERVIÇO – REPARO E MANUTENÇÃO EM BALANÇAS  Nº OS.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 20, 20, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DADOS DO CLIENTE:")

            ' CLIENTE: sits at 20, 27 and the CLIENTENOME value at 37, 27, so label and value
            ' share a row. Other labels pair with their columns the same way, e.g. ENDEREÇO: at
            ' row 35 with CLIENTEENDERECO at 42, 35, plus a second address row at 40.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 27, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CLIENTE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 35, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ENDEREÇO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 50, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ / CPF :")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 60, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' The whole service-location line is one fixed caption. The LOCALIZACAOSERVICOCLIENTE
            ' and LOCALIZACAOSERVICOOFICINA values are drawn on the same row, 60, at 88 and 128,
            ' with 12 and bold instead of this call's 10 and regular.
            objEstrutura.Textos.Last.sbAdicionaValor("LOCAL DA REALIZAÇÃO DO SERVIÇO: (     ) CLIENTE                (     ) OFICINA TECNOVAL")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 75, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("IDENTIFICAÇÃO DA BALANÇA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 85, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("INVENTÁRIO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 120, 85, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("FABRICANTE:")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 95, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("MODELO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 120, 95, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NÚMERO DE SÉRIE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 105, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NÚMERO DA PORTARIA DE APROVAÇÃO DO MODELO DA BALANÇA:")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 115, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' This label at row 115 sits just above the box that fnMontaPagina draws from 118 to
            ' 142. The four CONDICAORECEBIMENTO lines are written inside that box at 122, 127, 132
            ' and 137.
            objEstrutura.Textos.Last.sbAdicionaValor("CONDIÇÃO DA BALANÇA NO MOMENTO DO RECEBIMENTO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 145, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Same arrangement for the service description: label at 145, box from 148 to 172, and
            ' SERVICOEFETUADO lines from 152 to 167 in steps of 5.
            objEstrutura.Textos.Last.sbAdicionaValor("DESCRIÇÃO DO SERVIÇO EFETUADO:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 175, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Removed and affixed seal marks form two columns starting at 20 and 110. The
            ' ETIQUETAS: and LACRE: labels below repeat in each column and are filled by the
            ' matching Retiradas or Fixadas value in fnMontaPagina.
            objEstrutura.Textos.Last.sbAdicionaValor("MARCAS DE SELAGEM RETIRADAS:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 110, 175, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("MARCAS DE SELAGEM AFIXADAS:")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 185, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ETIQUETAS:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 110, 185, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ETIQUETAS:")

            ' The lacre labels are added column by column, but their placement comes from their
            ' number pairs, not from call order. LACRE01 values land on row 195 and LACRE02 values
            ' on row 205 in both columns.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 195, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("LACRE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 205, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("LACRE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 110, 195, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("LACRE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 110, 205, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("LACRE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 220, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Signature block: the ASSINATURA labels at 80, on rows 225 and 240, are matched by
            ' the lines fnMontaPagina draws from 110 to 180 at 226 and 241.
            objEstrutura.Textos.Last.sbAdicionaValor("TÉCNICO RESPONSÁVEL:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 225, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RG.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 80, 225, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ASSINATURA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 235, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CLIENTE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 240, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RG.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 80, 240, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("ASSINATURA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 20, 250, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Copy marker for the two copies; it is a fixed caption with no value column behind
            ' it.
            objEstrutura.Textos.Last.sbAdicionaValor("1ª VIA (   ) CLIENTE   -      2ªVIA (   ) OFICINA- ARQUIVO")

            ' Added last although it belongs near the top of the form; its value DATADATADOREPARO
            ' is placed at 155, 20 on the same row.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 120, 20, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA DO REPARO:")


            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Splits the records across pages. A first page is created before the loop, and a new one is
    ''' started whenever the number of records already placed reaches CONST_IntQtdLinhas; values
    ''' always go into the last page in the list. With the limit at 1 and three records, record 0
    ''' goes to page 1 (count 0 &lt; 1), record 1 finds count 1 and opens page 2, and record 2 opens
    ''' page 3, giving three pages.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem) As List(Of basDadoPagina)
        Try
            Dim objLstDadoPagina As New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intlimiteporpagina As Integer = 0
            ' Created before the loop so that an empty Dados still yields one page with the frame
            ' and empty slots, and so that .Last below never runs on an empty list.
            objLstDadoPagina.Add(fnMontaPagina(p_objImpressaoOsIpem, intNumPagina))

            For index_L As Integer = 0 To (p_objImpressaoOsIpem.Dados.Count - 1)
                ' The check runs before the values are added, so a page is only opened when a
                ' record is ready to go on it; no trailing empty page is produced.
                If intlimiteporpagina >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    ' intNumPagina is passed to fnMontaPagina, which builds the same layout for
                    ' every page number.
                    objLstDadoPagina.Add(fnMontaPagina(p_objImpressaoOsIpem, intNumPagina))
                    intlimiteporpagina = 0
                End If

                ' Each key must exactly match a name registered by sbAdicionaColuna in
                ' fnMontaPagina, in upper case and including the spelling BALANCAIVENTARIO. Adding
                ' a field means adding a column there and a value here.
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CLIENTENOME", p_objImpressaoOsIpem.Dados(index_L).clienteNome)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CLIENTEENDERECO", p_objImpressaoOsIpem.Dados(index_L).clienteEndereco)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("BALANCAIVENTARIO", p_objImpressaoOsIpem.Dados(index_L).balancaIventario)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("BALANCAFABRICANTE", p_objImpressaoOsIpem.Dados(index_L).balancaFabricante)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("BALANCANUMEROSERIE", p_objImpressaoOsIpem.Dados(index_L).balancaNumeroSerie)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("ETIQUETASRETIRADAS", p_objImpressaoOsIpem.Dados(index_L).etiquetasRetiradas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("BALANCANUMEROPORTARIA", p_objImpressaoOsIpem.Dados(index_L).balancaNumeroPortaria)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("ETIQUETASFIXADAS", p_objImpressaoOsIpem.Dados(index_L).etiquetasFixadas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LACRE01RETIRADAS", p_objImpressaoOsIpem.Dados(index_L).lacre01Retiradas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LACRE01FIXADAS", p_objImpressaoOsIpem.Dados(index_L).lacre01Fixadas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LACRE02RETIRADAS", p_objImpressaoOsIpem.Dados(index_L).lacre02Retiradas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LACRE02FIXADAS", p_objImpressaoOsIpem.Dados(index_L).lacre02Fixadas)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("TECNICORESPONSAVEL", p_objImpressaoOsIpem.Dados(index_L).tecnicoResponsavel)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("RGRESPONSAVEL", p_objImpressaoOsIpem.Dados(index_L).RGResponsavel)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("RODAPE01", p_objImpressaoOsIpem.Dados(index_L).rodape01)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("RODAPE02", p_objImpressaoOsIpem.Dados(index_L).rodape02)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("RODAPE03", p_objImpressaoOsIpem.Dados(index_L).rodape03)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("RODAPE04", p_objImpressaoOsIpem.Dados(index_L).rodape04)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CLIENTECPF", p_objImpressaoOsIpem.Dados(index_L).clienteCPF)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("BALANCAMODELO", p_objImpressaoOsIpem.Dados(index_L).balancaModelo)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("DATADATADOREPARO", p_objImpressaoOsIpem.Dados(index_L).dataDataDoReparo)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("NUMEROOS", p_objImpressaoOsIpem.Dados(index_L).numeroOS)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CLIENTEENDERECO02", p_objImpressaoOsIpem.Dados(index_L).clienteEndereco02)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LOCALIZACAOSERVICOCLIENTE", p_objImpressaoOsIpem.Dados(index_L).localizacaoServicoCliente)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("LOCALIZACAOSERVICOOFICINA", p_objImpressaoOsIpem.Dados(index_L).localizacaoServicoOficina)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CONDICAORECEBIMENTO", p_objImpressaoOsIpem.Dados(index_L).condicaoRecebimento)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CONDICAORECEBIMENTO02", p_objImpressaoOsIpem.Dados(index_L).condicaoRecebimento02)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CONDICAORECEBIMENTO03", p_objImpressaoOsIpem.Dados(index_L).condicaoRecebimento03)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("CONDICAORECEBIMENTO04", p_objImpressaoOsIpem.Dados(index_L).condicaoRecebimento04)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("SERVICOEFETUADO", p_objImpressaoOsIpem.Dados(index_L).servicoEfetuado)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("SERVICOEFETUADO02", p_objImpressaoOsIpem.Dados(index_L).servicoEfetuado02)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("SERVICOEFETUADO03", p_objImpressaoOsIpem.Dados(index_L).servicoEfetuado03)
                objLstDadoPagina.Last.sbAdicionaValorAColuna("SERVICOEFETUADO04", p_objImpressaoOsIpem.Dados(index_L).servicoEfetuado04)
                ' Counted once per record, not once per field, because the page limit is a number
                ' of records.
                intlimiteporpagina += 1
            Next
            Return objLstDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds one page: a frame, two boxes, two signature lines, an icon and one named value slot
    ''' for each of the 33 record fields. The slots are filled later by fnMontaDados through
    ''' sbAdicionaValorAColuna.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objImpressaoOsIpem As basImpressaoOsIpem, ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            Dim objDadoPagina As New basDadoPagina

            'Linhas Horizontais
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 15, 5, 195, 5)

            ' Together with the top edge above, these three calls close a rectangle with corners
            ' at 15, 5 and 195, 245: right edge, bottom edge, left edge. The four numbers after
            ' the zero are the two end points, as the equal second and fourth values of the
            ' horizontal lines show.
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 195, 5, 195, 245)
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 15, 245, 195, 245)
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 15, 5, 15, 245)

            ' Signature lines sit one unit below the ASSINATURA rows of fnMontaEstrutura, 225 and
            ' 240.
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 110, 226, 180, 226)
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 110, 241, 180, 241)

            'Quadros
            'Linhas Horizontais
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 118, 190, 118)
            ' The box from 118 to 142, spanning 20 to 190, holds the reception-condition text. Its
            ' four edges are separate lines, so moving or resizing the box means changing all four
            ' calls.
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 142, 190, 142)
            'Linhas Verticais
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 118, 20, 142)
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 190, 118, 190, 142)

            'Quadros
            'Linhas Horizontais
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 148, 190, 148)
            ' The second box, from 148 to 172, holds the service text and leaves a gap of 6 below
            ' the first box.
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 172, 190, 172)
            'Linhas Verticais
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 20, 148, 20, 172)
            objDadoPagina.sbAdicionaLinha(Color.Black, 0, 190, 148, 190, 172)


            objDadoPagina.sbAdicionaIcone(basIcone.enmIcones.PontoVenda, 0, 0, 0, 0, 0)

            ' Each column is a named slot, and the name is the only link to the value set in
            ' fnMontaDados. Positions line up with the captions in fnMontaEstrutura, e.g.
            ' CLIENTENOME at 37, 27 beside CLIENTE: at 20, 27.
            objDadoPagina.sbAdicionaColuna("CLIENTENOME", Color.Black, "ARIAL", 10, 37, 27, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CLIENTEENDERECO", Color.Black, "ARIAL", 10, 42, 35, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("BALANCAIVENTARIO", Color.Black, "ARIAL", 10, 43, 85, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("BALANCAFABRICANTE", Color.Black, "ARIAL", 10, 144, 85, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("BALANCANUMEROSERIE", Color.Black, "ARIAL", 10, 155, 95, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("ETIQUETASRETIRADAS", Color.Black, "ARIAL", 10, 42, 185, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("BALANCANUMEROPORTARIA", Color.Black, "ARIAL", 10, 138, 105, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("ETIQUETASFIXADAS", Color.Black, "ARIAL", 10, 132, 185, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("LACRE01RETIRADAS", Color.Black, "ARIAL", 10, 35, 195, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("LACRE01FIXADAS", Color.Black, "ARIAL", 10, 125, 195, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("LACRE02RETIRADAS", Color.Black, "ARIAL", 10, 35, 205, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("LACRE02FIXADAS", Color.Black, "ARIAL", 10, 125, 205, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("TECNICORESPONSAVEL", Color.Black, "ARIAL", 10, 66, 220, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("RGRESPONSAVEL", Color.Black, "ARIAL", 10, 30, 230, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The four footer slots sit at rows 265 to 280, below the frame whose bottom edge is
            ' at 245, and use 9 instead of 10 after the font name.
            objDadoPagina.sbAdicionaColuna("RODAPE01", Color.Black, "ARIAL", 9, 20, 265, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("RODAPE02", Color.Black, "ARIAL", 9, 20, 270, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("RODAPE03", Color.Black, "ARIAL", 9, 20, 275, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("RODAPE04", Color.Black, "ARIAL", 9, 20, 280, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CLIENTECPF", Color.Black, "ARIAL", 10, 43, 50, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("BALANCAMODELO", Color.Black, "ARIAL", 10, 38, 95, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("DATADATADOREPARO", Color.Black, "ARIAL", 10, 155, 20, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' NUMEROOS uses 11 and bold, like the title caption it completes on row 10.
            objDadoPagina.sbAdicionaColuna("NUMEROOS", Color.Black, "ARIAL", 11, 163, 10, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CLIENTEENDERECO02", Color.Black, "ARIAL", 10, 42, 40, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The two location values share row 60 with the location caption and sit at 88 and 128
            ' along it.
            objDadoPagina.sbAdicionaColuna("LOCALIZACAOSERVICOCLIENTE", Color.Black, "ARIAL", 12, 88, 60, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("LOCALIZACAOSERVICOOFICINA", Color.Black, "ARIAL", 12, 128, 60, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CONDICAORECEBIMENTO", Color.Black, "ARIAL", 10, 22, 122, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CONDICAORECEBIMENTO02", Color.Black, "ARIAL", 10, 22, 127, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CONDICAORECEBIMENTO03", Color.Black, "ARIAL", 10, 22, 132, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("CONDICAORECEBIMENTO04", Color.Black, "ARIAL", 10, 22, 137, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' Service lines repeat the same spacing of 5 inside the second box, 152 to 167 within
            ' 148 to 172.
            objDadoPagina.sbAdicionaColuna("SERVICOEFETUADO", Color.Black, "ARIAL", 10, 22, 152, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("SERVICOEFETUADO02", Color.Black, "ARIAL", 10, 22, 157, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("SERVICOEFETUADO03", Color.Black, "ARIAL", 10, 22, 162, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("SERVICOEFETUADO04", Color.Black, "ARIAL", 10, 22, 167, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            Return objDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
