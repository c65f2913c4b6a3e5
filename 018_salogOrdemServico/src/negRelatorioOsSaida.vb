' Builds the output for a service-order exit report from a basOsSaida object, whose Cabecalho
' supplies the company header and whose Dados list supplies one record per item. sbImprimir and
' sbGerarPDF both call fnMontaImpressao. It sets up a portrait page, takes the fixed lines and
' labels from fnMontaEstrutura, and takes the per-record values from fnMontaDados, which gets each
' page from fnMontaPagina. The finished job is passed to Impressao.NegImprimir. sbGerarTXT skips
' the layout and writes the same 33 record fields as separated text. Each column key used in
' fnMontaDados must match a column registered in fnMontaPagina.
Imports sa_glo_Componentes.glo_Enumeradores
Imports Impressao
Imports System.IO


Public Class negRelatorioOsSaida
    ''' <summary>
    ''' Holds the job built by the last call to sbImprimir or sbGerarPDF and keeps it after the
    ''' call; objNegImpressao, by contrast, is created fresh in each of those calls and set to
    ''' Nothing once the job has been passed on.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Number of records per page in fnMontaDados; at 1, every record after the first starts a new
    ''' page.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 1
    ''' <summary>
    ''' Both borders are zero and are copied into the page configuration by fnMontaImpressao, so the
    ''' layout coordinates are used without an added margin.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

    ''' <summary>
    ''' p_blnVisualizar only controls Preview; the dialog flag is always set to True by
    ''' fnMontaImpressao. Any exception goes back to the caller.
    ''' </summary>
    Friend Sub sbImprimir(p_objOsSaida As basOsSaida, p_blnVisualizar As Boolean)
        Try

            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objOsSaida, p_blnVisualizar)

            ' The layout and the data are already complete at this point; NegImprimir only
            ' receives the finished job.
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same job as sbImprimir, always with preview off, and writes it to p_strCaminho
    ''' through sbImprimirPdf instead of printing it.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objOsSaida As basOsSaida, p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objOsSaida, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes one header line and then one line per item of Dados. Fields are joined with
    ''' p_chrSeparador and are not quoted, so every line has 33 fields only while no value contains
    ''' the separator.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objOsSaida As basOsSaida, p_strCaminho As String, p_chrSeparador As Char)
        Try
            Dim strLinha As String
            ' False overwrites any existing file instead of appending to it, and Encoding.Unicode
            ' writes the text as UTF-16.
            Using objStreamWriter As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            'Preenche o cabeçalho do Arquivo.
            strLinha = "cliente" & p_chrSeparador & "endereco" & p_chrSeparador & "bairro" & p_chrSeparador &
                "cidade" & p_chrSeparador & "telefone" & p_chrSeparador & "celular" & p_chrSeparador &
                "cnpjcpf" & p_chrSeparador & "usuario" & p_chrSeparador & "categoria" & p_chrSeparador &
                "nserie" & p_chrSeparador & "produto1" & p_chrSeparador & "produto2" & p_chrSeparador &
                "produto3" & p_chrSeparador & "produto4" & p_chrSeparador & "material2" & p_chrSeparador &
                "material3" & p_chrSeparador & "material4" & p_chrSeparador & "material5" & p_chrSeparador &
                "material6" & p_chrSeparador & "defeito1" & p_chrSeparador & "defeito3" & p_chrSeparador &
                "defeito4" & p_chrSeparador & "defeito5" & p_chrSeparador & "defeito6" & p_chrSeparador &
                "defeito2" & p_chrSeparador & "dataEntrega" & p_chrSeparador & "clienteAss" & p_chrSeparador &
                "dataCompleta" & p_chrSeparador & "numeroOrdem" & p_chrSeparador & "solucao1" & p_chrSeparador &
                "solucao2" & p_chrSeparador & "solucao3" & p_chrSeparador & "solucao4"

            ' The header order, including defeito1 followed by 3, 4, 5, 6 and then 2, must stay in
            ' step with the body lines below, or the values will fall under the wrong names.
            objStreamWriter.WriteLine(strLinha)

            'Preenche o corpo do arquivo.
            For i As Integer = 0 To p_objOsSaida.Dados.Count - 1
                ' Each record is built field by field in the header's order, with a separator
                ' after every field except the last.
                strLinha = p_objOsSaida.Dados.Item(i).cliente & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).endereco & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).bairro & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).cidade & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).telefone & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).celular & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).cnpjcpf & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).usuario & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).categoria & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).nserie & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).produto1 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).produto2 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).produto3 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).produto4 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).material2 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).material3 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).material4 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).material5 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).material6 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito1 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito3 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito4 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito5 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito6 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).defeito2 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).dataEntrega & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).clienteAss & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).dataCompleta & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).numeroOrdem & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).solucao1 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).solucao2 & p_chrSeparador
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).solucao3 & p_chrSeparador

                ' solucao4 closes the line without a trailing separator, giving 32 separators for
                ' 33 fields, exactly as in the header.
                strLinha = strLinha & p_objOsSaida.Dados.Item(i).solucao4
                objStreamWriter.WriteLine(strLinha)

            Next
            objStreamWriter.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Creates a new basImpressao on every call: the configuration comes first, then the fixed
    ''' structure, then the data pages. Only the preview flag depends on the caller.
    ''' </summary>
    Private Function fnMontaImpressao(p_objOsSaida As basOsSaida, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objImpressao As New Impressao.basImpressao

            With objImpressao
                'Configurações da Impressão:
                With .Configuracao
                    ' True only when sbImprimir is asked to show a preview; sbGerarPDF always
                    ' passes False.
                    .Preview = p_blnVisualizar
                    .ExibeDialogo = True
                    .Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato

                    ' 297 by 210 are the A4 dimensions in millimetres, and they match the portrait
                    ' orientation set above. All coordinates in this class fall inside that area.
                    .Tamanho.Altura = 297
                    .Tamanho.Largura = 210

                    .BordaEsquerda = CONST_BordaEsquerda
                    .BordaSuperior = CONST_BordaSuperior
                End With

                'Estrutura da Impressão:
                .Estrutura = fnMontaEstrutura(p_objOsSaida)

                ' Each page in Dados holds a logo and named columns whose positions line up with
                ' the labels drawn by the structure.
                .Dados = fnMontaDados(p_objOsSaida)
            End With

            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lays out everything that does not depend on a record: horizontal rules, the title, the
    ''' company header, field labels, fixed legal text and the delivery declaration from the
    ''' configuration. Coordinates are given in the same units as the 210 by 297 page.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objOsSaida As basOsSaida) As Impressao.basEstrutura
        Dim observacao As String = ""
        Try
            Dim objEstrutura As New Impressao.basEstrutura

            'lina da primeira tabela.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 60, 200, 60)
            'linha da segunda tabela.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 50, 200, 50)
            'linha logo abaixo do Cabeçalho.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 26, 200, 26)
            'Linha do Cliente Assinativa
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 115, 200, 115)
            'LInha debaixo do Cliente Assinativa
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 145, 200, 145)
            'Linha da Parte de solução:
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 180, 200, 180)
            'Linha para assinatura do cliente.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 90, 236, 190, 236)

            ' Rule at y 219 across the full width. It sits just below the second declaration slot
            ' at y 218.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 10, 219, 200, 219)

            ' Short rule from x 114 at y 208, beside the acknowledgment text that ends in "Ass."
            ' at y 207.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 114, 208, 200, 208)

            'Textos----------------------------------------------'
            'dados preenchidos por área ---------------------------'
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 16, 52, 6, FontStyle.Bold)
            ' sbAdicionaTexto appends a new text and Textos.Last receives its value, so each pair
            ' of calls must stay together and in this order.
            objEstrutura.Textos.Last.sbAdicionaValor("Ordem de Serviço")

            ' Company name, address with phone, and CNPJ with registration are stacked at x 52 on
            ' y 14, 18 and 22, all above the rule at y 26.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 52, 14, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objOsSaida.Cabecalho.NomeEmpresa)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 52, 18, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objOsSaida.Cabecalho.EnderecoEmpresa & " - " & p_objOsSaida.Cabecalho.TelefoneEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 52, 22, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ: " & p_objOsSaida.Cabecalho.CNPJEmpresa & " - Inscrição:  " & p_objOsSaida.Cabecalho.InscEsEmpresa)


            ' The left-column labels at x 10 pair with value columns in fnMontaPagina; for
            ' example, "Cliente:" at (10, 30) is followed by the CLIENTE column at (23, 30).
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 30, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Cliente:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 34, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Endereço:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 38, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Bairro:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 42, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Cidade:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 46, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Telefone:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 55, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Atendimento:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 68, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Nº de Série:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 74, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Produto:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 90, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Material Deixado:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 122, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Defeito Reportado:")

            ' Labels on the right half at x 120 pair with CELULAR at x 137, CNPJCPF at x 141 and
            ' CATEGORIA at x 140, at the same heights.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 120, 46, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Celular:")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 120, 30, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ/CPF:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 120, 55, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Categoria:")

            ' The NUMEROORDEM column is printed at (173, 22), to the right of this label.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 152, 22, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Nº ORDEM:")


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 150, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Solução:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 187, FontStyle.Bold, , , , , 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Observação:")

            ' The fixed notice is split into three texts at y 192, 196 and 200, each a separate
            ' string 4 units below the one before.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 192, FontStyle.Regular, , , , , 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("A não retirada no periodo de 90(noventa) dias, após abertura desta O.S, será considerada depósito abandonado, assim ficamos ")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 196, FontStyle.Regular, , , , , 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("autorizados a dispor da melhor forma que nos convier, conforme o ARTIGO 1275, sem prejuízo do disposto do ART. 1278 do ")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 200, FontStyle.Regular, , , , , 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CÓDIGO CIVIL BRASILEIRO, a fim de ressarcir-se dos enventuais prejuízos havidos.")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 207, FontStyle.Regular, , , , , 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RECONHEÇO E ESTOU DE ACORDO COM OS TERMOS ACIMA. Ass.")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 226, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Data de Saida:")

            ' Top and left alignment are set explicitly here. CLIENTEASS in fnMontaPagina uses the
            ' same alignment at x 140, below this label and the signature rule at y 236.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 140, 226, FontStyle.Bold, , , basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("autorizado por:")


            ' The delivery declaration comes from the configuration, not from the record, so it is
            ' the same on every page. It is trimmed before its length is measured.
            observacao = Configuracao.Config.GLO_ConfiguracaoOS.DeclaracaoEntrega.Trim
            ' Text of up to 120 characters fits on one line at y 212. Longer text is split over y
            ' 212, 218 and, if needed, 224.
            If observacao.Trim.Length <= 120 Then
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 212, FontStyle.Bold)
                objEstrutura.Textos.Last.sbAdicionaValor(observacao)

                ' Cleared because the whole declaration is already printed. A text with an empty
                ' value is still added at y 218, so this branch also adds two texts.
                observacao = ""

                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 218, FontStyle.Bold)
                objEstrutura.Textos.Last.sbAdicionaValor("")

            Else
                ' First of up to three lines of 10-point bold text, spaced 6 units apart.
                objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 212, FontStyle.Bold)
                ' The first line is cut at the first space at or after position 104. For
                ' example, a 150-character text with a space at 110 prints characters 0 to 109
                ' here, and the rest, which starts after that space, holds the remaining 39
                ' characters, which fit on the second line.
                objEstrutura.Textos.Last.sbAdicionaValor(fnCortaLinha(observacao))

                observacao = If(observacao Is Nothing, "", observacao)

                ' After the first cut, a remainder of up to 120 characters goes on the second
                ' line. For example, a 300-character text cut at a space at 110 leaves 189
                ' characters, so it takes the Else branch.
                If observacao.Trim.Length <= 120 Then
                    objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 218, FontStyle.Bold)
                    objEstrutura.Textos.Last.sbAdicionaValor(observacao)
                Else
                    ' Continuing that example, if the remainder has a space at 106, this line
                    ' prints 106 characters and 82 are left for the third line.
                    objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 218, FontStyle.Bold)
                    objEstrutura.Textos.Last.sbAdicionaValor(fnCortaLinha(observacao))

                    ' The third line gets all of what is left, with no further cut and no length
                    ' check.
                    objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 10, 224, FontStyle.Bold)
                    objEstrutura.Textos.Last.sbAdicionaValor(observacao)
                End If
            End If

            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the declaration's line up to the first space at or after position 104, or its first
    ''' 120 characters when no space follows there, and leaves the rest after it in p_strTexto.
    ''' </summary>
    Private Shared Function fnCortaLinha(ByRef p_strTexto As String) As String
        ' IndexOf with a start index of 104 needs the text to be at least 104 characters long.
        ' Both callers only call this after a length check above 120, so that always holds. A
        ' found space is left out of both parts.
        Dim intCorte As Integer = p_strTexto.IndexOf(" ", 104)
        Dim intInicioResto As Integer = intCorte + 1
        ' With no space from 104 onwards, the cut falls at 120 and the rest starts at 120, so no
        ' character is dropped.
        If intCorte < 0 Then
            intCorte = 120
            intInicioResto = 120
        End If
        fnCortaLinha = p_strTexto.Substring(0, intCorte)
        p_strTexto = p_strTexto.Substring(intInicioResto)
    End Function

    ''' <summary>
    ''' Returns at least one page, because the first page is created before the loop; with an empty
    ''' Dados list it has the logo and columns but no values. Records are placed on the last page,
    ''' and a new one is opened when the count reaches CONST_IntQtdLinhas.
    ''' </summary>
    Private Function fnMontaDados(p_objOsSaida As basOsSaida) As List(Of Impressao.basDadoPagina)
        Try
            Dim objListaDados As New List(Of Impressao.basDadoPagina)
            Dim intNumPagina As Integer
            Dim intNumLinhas As Integer

            intNumPagina = 1
            intNumLinhas = 0
            objListaDados.Add(fnMontaPagina(p_objOsSaida, intNumPagina))

            'Preenche o corpo do relatório.
            For i As Integer = 0 To p_objOsSaida.Dados.Count - 1
                ' The break is checked before a record is added. With three records: record 0 goes
                ' on page 1; at record 1 the count is 1, so page 2 opens; record 2 goes on page 3.
                If intNumLinhas >= CONST_IntQtdLinhas Then
                    intNumPagina = intNumPagina + 1
                    objListaDados.Add(fnMontaPagina(p_objOsSaida, intNumPagina))
                    intNumLinhas = 0
                End If

                ' Each key names a column that fnMontaPagina has already registered on the page.
                objListaDados.Last.sbAdicionaValorAColuna("CLIENTE", p_objOsSaida.Dados.Item(i).cliente)
                objListaDados.Last.sbAdicionaValorAColuna("ENDERECO", p_objOsSaida.Dados.Item(i).endereco)
                objListaDados.Last.sbAdicionaValorAColuna("BAIRRO", p_objOsSaida.Dados.Item(i).bairro)
                objListaDados.Last.sbAdicionaValorAColuna("CIDADE", p_objOsSaida.Dados.Item(i).cidade)
                objListaDados.Last.sbAdicionaValorAColuna("TELEFONE", p_objOsSaida.Dados.Item(i).telefone)
                objListaDados.Last.sbAdicionaValorAColuna("CELULAR", p_objOsSaida.Dados.Item(i).celular)
                objListaDados.Last.sbAdicionaValorAColuna("CNPJCPF", p_objOsSaida.Dados.Item(i).cnpjcpf)
                objListaDados.Last.sbAdicionaValorAColuna("USUARIO", p_objOsSaida.Dados.Item(i).usuario)
                objListaDados.Last.sbAdicionaValorAColuna("CATEGORIA", p_objOsSaida.Dados.Item(i).categoria)
                objListaDados.Last.sbAdicionaValorAColuna("NSERIE", p_objOsSaida.Dados.Item(i).nserie)
                objListaDados.Last.sbAdicionaValorAColuna("PRODUTO1", p_objOsSaida.Dados.Item(i).produto1)
                objListaDados.Last.sbAdicionaValorAColuna("PRODUTO2", p_objOsSaida.Dados.Item(i).produto2)
                objListaDados.Last.sbAdicionaValorAColuna("PRODUTO3", p_objOsSaida.Dados.Item(i).produto3)
                objListaDados.Last.sbAdicionaValorAColuna("PRODUTO4", p_objOsSaida.Dados.Item(i).produto4)
                objListaDados.Last.sbAdicionaValorAColuna("MATERIAL2", p_objOsSaida.Dados.Item(i).material2)
                objListaDados.Last.sbAdicionaValorAColuna("MATERIAL3", p_objOsSaida.Dados.Item(i).material3)
                objListaDados.Last.sbAdicionaValorAColuna("MATERIAL4", p_objOsSaida.Dados.Item(i).material4)
                objListaDados.Last.sbAdicionaValorAColuna("MATERIAL5", p_objOsSaida.Dados.Item(i).material5)
                objListaDados.Last.sbAdicionaValorAColuna("MATERIAL6", p_objOsSaida.Dados.Item(i).material6)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO1", p_objOsSaida.Dados.Item(i).defeito1)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO3", p_objOsSaida.Dados.Item(i).defeito3)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO4", p_objOsSaida.Dados.Item(i).defeito4)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO5", p_objOsSaida.Dados.Item(i).defeito5)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO6", p_objOsSaida.Dados.Item(i).defeito6)
                objListaDados.Last.sbAdicionaValorAColuna("DEFEITO2", p_objOsSaida.Dados.Item(i).defeito2)
                objListaDados.Last.sbAdicionaValorAColuna("DATAENTREGA", p_objOsSaida.Dados.Item(i).dataEntrega)
                objListaDados.Last.sbAdicionaValorAColuna("CLIENTEASS", p_objOsSaida.Dados.Item(i).clienteAss)
                objListaDados.Last.sbAdicionaValorAColuna("DATACOMPLETA", p_objOsSaida.Dados.Item(i).dataCompleta)
                objListaDados.Last.sbAdicionaValorAColuna("NUMEROORDEM", p_objOsSaida.Dados.Item(i).numeroOrdem)
                objListaDados.Last.sbAdicionaValorAColuna("SOLUCAO1", p_objOsSaida.Dados.Item(i).solucao1)
                objListaDados.Last.sbAdicionaValorAColuna("SOLUCAO2", p_objOsSaida.Dados.Item(i).solucao2)
                objListaDados.Last.sbAdicionaValorAColuna("SOLUCAO3", p_objOsSaida.Dados.Item(i).solucao3)
                objListaDados.Last.sbAdicionaValorAColuna("SOLUCAO4", p_objOsSaida.Dados.Item(i).solucao4)
                ' Counts records on the current page; it is reset to 0 each time a page is opened.
                intNumLinhas = intNumLinhas + 1
            Next

            Return objListaDados

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates a new page that holds the logo image and one named column per record field, each
    ''' with a fixed position. p_intNumPagina is received but not used when placing anything.
    ''' </summary>
    Private Function fnMontaPagina(p_objOsSaida As basOsSaida, p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            Dim objPagina As New Impressao.basDadoPagina

            ' The logo path is built from the root of the drive the program runs from.
            ' Path.GetPathRoot of a local path ends in a backslash, as in "C:\", and
            ' "Elroro\Imagem\logo.png" is appended to it.
            objPagina.sbAdicionaImagem(Path.GetPathRoot(Application.StartupPath) + "Elroro\Imagem\logo.png", 15, 40, 10, 7)

            ' Dados Cliente/Empresa
            objPagina.sbAdicionaColuna("CLIENTE", Color.Black, "ARIAL", 9, 23, 30)
            ' Each value sits just right of its label in fnMontaEstrutura; for example,
            ' "Endereço:" at (10, 34) is followed by ENDERECO at (27, 34).
            objPagina.sbAdicionaColuna("ENDERECO", Color.Black, "ARIAL", 9, 27, 34)
            objPagina.sbAdicionaColuna("BAIRRO", Color.Black, "ARIAL", 9, 23, 38)
            objPagina.sbAdicionaColuna("CIDADE", Color.Black, "ARIAL", 9, 23, 42)
            objPagina.sbAdicionaColuna("TELEFONE", Color.Black, "ARIAL", 9, 27, 46)

            objPagina.sbAdicionaColuna("CELULAR", Color.Black, "ARIAL", 9, 137, 46)
            objPagina.sbAdicionaColuna("CNPJCPF", Color.Black, "ARIAL", 9, 141, 30)

            objPagina.sbAdicionaColuna("USUARIO", Color.Black, "ARIAL", 9, 35, 55)
            objPagina.sbAdicionaColuna("CATEGORIA", Color.Black, "ARIAL", 9, 140, 55)

            objPagina.sbAdicionaColuna("NSERIE", Color.Black, "ARIAL", 9, 35, 68)

            objPagina.sbAdicionaColuna("PRODUTO1", Color.Black, "ARIAL", 9, 30, 74)
            ' Extra lines for a field start at x 11, 4 units apart, below the first line, which is
            ' placed next to its label. For example, PRODUTO1 is at (30, 74) and PRODUTO2 to
            ' PRODUTO4 are at y 78, 82 and 86.
            objPagina.sbAdicionaColuna("PRODUTO2", Color.Black, "ARIAL", 9, 11, 78)
            objPagina.sbAdicionaColuna("PRODUTO3", Color.Black, "ARIAL", 9, 11, 82)
            objPagina.sbAdicionaColuna("PRODUTO4", Color.Black, "ARIAL", 9, 11, 86)

            ' The material lines start at y 94, below the "Material Deixado:" label at y 90, and
            ' end at y 110, above the rule at y 115.
            objPagina.sbAdicionaColuna("MATERIAL2", Color.Black, "ARIAL", 9, 11, 94)
            objPagina.sbAdicionaColuna("MATERIAL3", Color.Black, "ARIAL", 9, 11, 98)
            objPagina.sbAdicionaColuna("MATERIAL4", Color.Black, "ARIAL", 9, 11, 102)
            objPagina.sbAdicionaColuna("MATERIAL5", Color.Black, "ARIAL", 9, 11, 106)
            objPagina.sbAdicionaColuna("MATERIAL6", Color.Black, "ARIAL", 9, 11, 110)

            ' DEFEITO1 follows the "Defeito Reportado:" label at y 122. The other defect lines run
            ' down to y 142, just above the rule at y 145.
            objPagina.sbAdicionaColuna("DEFEITO1", Color.Black, "ARIAL", 9, 40, 122)
            objPagina.sbAdicionaColuna("DEFEITO3", Color.Black, "ARIAL", 9, 11, 130)
            objPagina.sbAdicionaColuna("DEFEITO4", Color.Black, "ARIAL", 9, 11, 134)
            objPagina.sbAdicionaColuna("DEFEITO5", Color.Black, "ARIAL", 9, 11, 138)
            objPagina.sbAdicionaColuna("DEFEITO6", Color.Black, "ARIAL", 9, 11, 142)

            ' At y 126, DEFEITO2 prints between DEFEITO1 at y 122 and DEFEITO3 at y 130, so the
            ' page shows the defects in numeric order even though the keys are added in a
            ' different order.
            objPagina.sbAdicionaColuna("DEFEITO2", Color.Black, "ARIAL", 9, 11, 126)

            ' Printed to the right of the "Data de Saida:" label at (10, 226).
            objPagina.sbAdicionaColuna("DATAENTREGA", Color.Black, "ARIAL", 9, 40, 226)

            objPagina.sbAdicionaColuna("CLIENTEASS", Color.Black, "ARIAL", 9, 140, 240, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Superior, basAlinhamento.enmAlinHorizontal.Esquerda)

            ' At y 260 this is the lowest value on the page, below every rule and label in the
            ' structure.
            objPagina.sbAdicionaColuna("DATACOMPLETA", Color.Black, "ARIAL", 9, 15, 260)

            ' Sits at (173, 22) in the header, to the right of the "Nº ORDEM:" label at (152, 22).
            objPagina.sbAdicionaColuna("NUMEROORDEM", Color.Black, "ARIAL", 9, 173, 22)

            ' SOLUCAO1 follows the "Solução:" label at y 150. The next three lines, 4 units apart,
            ' end at y 162, above the rule at y 180.
            objPagina.sbAdicionaColuna("SOLUCAO1", Color.Black, "ARIAL", 9, 27, 150)
            objPagina.sbAdicionaColuna("SOLUCAO2", Color.Black, "ARIAL", 9, 11, 154)
            objPagina.sbAdicionaColuna("SOLUCAO3", Color.Black, "ARIAL", 9, 11, 158)
            objPagina.sbAdicionaColuna("SOLUCAO4", Color.Black, "ARIAL", 9, 11, 162)

            Return objPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
