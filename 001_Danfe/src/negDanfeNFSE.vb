' Builds a service invoice printout titled DANFE NFS-E from a basDanfeNFSE and either prints it,
' shows it in a modal preview window, or writes it to a PDF file. Both public entry points store
' the logo in imgLogo and then call fnMontaImpressao. That method first splits long service
' descriptions into extra rows, then builds the placeholder table from the header, the fixed page
' layout with all header texts, and finally the service rows spread over pages. Layout and rows
' are linked only by text placeholders such as #CEP and by column names such as CODIGOSERVICO,
' which must match exactly where they are defined and where they are filled.
Imports sa_glo_FuncoesGlobais.Globais
Public Class negDanfeNFSE

    ''' <summary>
    ''' objImpressao keeps the document built by the last call, while objNegImpressao is the print
    ''' helper, created fresh in each entry point and set to Nothing once the output has been sent.
    ''' </summary>
    Dim objImpressao As Impressao.basImpressao
    Dim objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum number of service rows on one page; fnMontaDados opens a new page once this many
    ''' rows have been placed on the current one.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 31
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' Limit handed to fnQuebraTexto when splitting a service description; each piece it returns
    ''' becomes its own row in the services grid.
    ''' </summary>
    Private Const CONST_LIMITEDESCRICAO As Integer = 44

    ''' <summary>
    ''' Logo for the current run. The entry points set it before the layout is built, and
    ''' fnMontaEstrutura reads it and leaves the image out when it is Nothing.
    ''' </summary>
    Private imgLogo As System.Drawing.Image

    ''' <summary>
    ''' Starts without a logo, so an image only appears when an entry point is given one.
    ''' </summary>
    Public Sub New()
        Try
            imgLogo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prints directly when p_blnVisualizar is False, otherwise opens the preview form; the flag is
    ''' also stored in the document's Preview setting.
    ''' </summary>
    Friend Sub sbImprimir(p_objDanfeNFSE As basDanfeNFSE, p_blnVisualizar As Boolean, p_imgLogo As Image)
        Try
            imgLogo = p_imgLogo
            objNegImpressao = New Impressao.NegImprimir
            ' Must come after imgLogo is assigned, because building the layout reads the logo from
            ' that field.
            objImpressao = fnMontaImpressao(p_objDanfeNFSE, p_blnVisualizar)
            If p_blnVisualizar = False Then
                objNegImpressao.sbImprimir(objImpressao)
            Else
                ' The preview form is shown modally, so this call waits until the user closes it,
                ' and the form is disposed right afterwards.
                Dim frmVis As New Danfe.frmVisualizar(objImpressao)
                frmVis.ShowDialog()
                frmVis.Dispose()
            End If
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same document as sbImprimir with Preview set to False and hands it to the
    ''' helper's PDF routine, which writes it to p_strCaminho.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objDanfeNFSE As basDanfeNFSE, p_strCaminho As String, p_imgLogo As Image)
        Try
            imgLogo = p_imgLogo
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objDanfeNFSE, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assembles the complete printable document. The page settings come first, then the
    ''' description split, then placeholders, fixed layout and paged data, each stored on the
    ''' returned object.
    ''' </summary>
    Private Function fnMontaImpressao(p_objDanfeNFSE As basDanfeNFSE, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objImpressao As New Impressao.basImpressao
            With objImpressao
                .Configuracao.Preview = p_blnVisualizar
                ' A4 portrait, 210 wide and 297 high, with a border of 5 on the left and top. The
                ' widest rows of the layout below span 200, from 0 to 200.
                .Configuracao.ExibeDialogo = True
                .Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                .Configuracao.Tamanho.Altura = 297   'A4
                .Configuracao.Tamanho.Largura = 210  'A4
                .Configuracao.BordaEsquerda = 5
                .Configuracao.BordaSuperior = 5
            End With

            ' Must run before fnMontaDados, because paging counts the split rows rather than the
            ' original items. It replaces the caller's Dados list, so the object passed in holds
            ' the split rows afterwards.
            p_objDanfeNFSE.Dados = fnLimitarDescricao(p_objDanfeNFSE.Dados)

            objImpressao.Configuracao.PadroesDeSubstituicao = fnMontaMatrizDeSubstituicao(p_objDanfeNFSE)
            objImpressao.Estrutura = fnMontaEstrutura(p_objDanfeNFSE)
            objImpressao.Dados = fnMontaDados(p_objDanfeNFSE)

            Return objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the key/value table whose keys appear literally in layout texts, for example
    ''' "#Endereco, #Numero - #Bairro" in the header and "Nº    #NumNFSE" in the receipt stub. Every
    ''' key is filled from Cabecalho. A key added here only has an effect when some text in
    ''' fnMontaEstrutura contains it.
    ''' </summary>
    Private Function fnMontaMatrizDeSubstituicao(p_objDanfeNFSE As basDanfeNFSE) As Impressao.basPadroesDeSubstituicao
        Try
            Dim objRetorno As New Impressao.basPadroesDeSubstituicao

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            ' Each entry is appended first and then filled through Last, so the Chave and Valor
            ' lines must follow their own Add.
            objRetorno.Padrao.Last.Chave = "#Endereco"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsEndereco

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#Numero"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsNumero

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#Bairro"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsBairro

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#CEP"
            ' If the CEP formatter throws, the entry keeps the unformatted value instead of
            ' aborting the whole document; phone and fax below follow the same rule.
            Try
                objRetorno.Padrao.Last.Valor = fnFormataCEP(p_objDanfeNFSE.Cabecalho.SubsCEP)
            Catch ex As Exception
                objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsCEP
            End Try

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#Cidade"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsCidade

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#UF"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsUF

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#Telefone"
            Try
                objRetorno.Padrao.Last.Valor = fnFormataTelefone(p_objDanfeNFSE.Cabecalho.SubsTelefone)
            Catch ex As Exception
                objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsTelefone
            End Try

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#Fax"
            Try
                objRetorno.Padrao.Last.Valor = fnFormataTelefone(p_objDanfeNFSE.Cabecalho.SubsFax)
            Catch ex As Exception
                objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsFax
            End Try

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            ' The NFS-E number is used in the receipt stub at the bottom, while the RPS number,
            ' series and type are used in the right-hand header block.
            objRetorno.Padrao.Last.Chave = "#NumNFSE"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsNumNFSE

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#NumRPS"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsNumRPS

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#SerieRPS"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsSerieRPS

            objRetorno.Padrao.Add(New Impressao.basPadrao)
            objRetorno.Padrao.Last.Chave = "#TipoRPS"
            objRetorno.Padrao.Last.Valor = p_objDanfeNFSE.Cabecalho.SubsTipoRPS

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds everything that does not depend on the service rows: boxes, fixed labels and header
    ''' values. Rectangles come first and texts after them. Amounts, dates, CPF/CNPJ, CEP and phone
    ''' values are formatted inside their own Try blocks, and each falls back to the raw string when
    ''' formatting throws.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objDanfeNFSE As basDanfeNFSE) As Impressao.basEstrutura
        Try
            Dim objRetorno As New Impressao.basEstrutura

            ' The image is added only when a logo was supplied; the boxes and texts below are
            ' drawn either way.
            If imgLogo IsNot Nothing Then
                '' ADICIONAR LOGO
                objRetorno.sbAdicionaImagem(imgLogo, 25, 30, 5, 1, 100, False)
            End If

            'CABEÇALHO - LOGOTIPO=====================================================================================================================================================================================================================================
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 45, 65, 35)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 35, 110, 0, 0)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8.5, 50, 150, 0)
            ' Judging by the labels placed inside them, the numbers after the colour read as
            ' height, width, left and top. This row at top 35 and height 8 has boxes at left 0, 30
            ' and 65, with widths 30, 35 and 45, which fill it up to 110.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 30, 0, 35)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 35, 30, 35)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 43, 40, 110, 0)
            ' The right-hand column is made of 50-wide boxes at left 150 stacked at tops 0, 8.5,
            ' 17, 25.5 and 34. The last box is 9 high, so the column ends at 43, where the
            ' DESTINATÁRIO title sits.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8.5, 50, 150, 8.5)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8.5, 50, 150, 17)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8.5, 50, 150, 25.5)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 9, 50, 150, 34)

            '' DESTINATARIO
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 150, 0, 47)
            ' Recipient rows start at tops 47, 55 and 63 and are each 8 high. Each row's widths
            ' add up to 200; for example the row at 63 is 80+40+10+30+40.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 50, 150, 47)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 110, 0, 55)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 60, 110, 55)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 30, 170, 55)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 80, 0, 63)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 80, 63)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 10, 120, 63)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 30, 130, 63)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 160, 63)

            '' TOTAIS
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 4, 40, 0, 75)
            ' Totals have a label row at top 75, 4 high, and a value row at top 79, 8 high, split
            ' into 40-wide columns at 0, 40, 80 and 120. The fifth column at 160 is added further
            ' down.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 4, 40, 40, 75)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 4, 40, 80, 75)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 4, 40, 120, 75)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 0, 79, Drawing.Color.White)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 40, 79)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 80, 79, Drawing.Color.White)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 120, 79)

            ' Service grid header at top 91, 5 high. The cell widths 20, 80, 10, 15, 20, 27.5 and
            ' 27.5 add up to 200, and the column texts and data columns are placed against these
            ' edges.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 20, 0, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 80, 20, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 10, 100, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 15, 110, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 20, 125, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 27.5, 145, 91)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 27.5, 172.5, 91)

            ' The grid body runs from 96 with height 118.5 and so ends at 214.5, exactly where the
            ' total line starts. All rows of one page, up to CONST_IntQtdLinhas, must fit in this
            ' band.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 20, 0, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 80, 20, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 10, 100, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 15, 110, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 20, 125, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 27.5, 145, 96)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 118.5, 27.5, 172.5, 96)

            '' TOTAIS
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 172.5, 0, 214.5)
            ' The total line is split into 172.5 plus 27.5, which again makes 200. The total
            ' amount is right-aligned at 200 inside the narrow cell.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 27.5, 172.5, 214.5, Drawing.Color.White)
            ' Additional-data box, 110 wide, and retained-taxes box, 90 wide at left 110. Both are
            ' 35 high, from 224 to 259.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 35, 110, 0, 224)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 35, 90, 110, 224)

            '' PARTE FIXA DA PÁGINA
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 5, 160, 0, 267)
            ' Receipt stub from 267 to 287: a 5-high text strip and a 15-high row of date and
            ' signature boxes on the left, and a 20-high NFS-E number box on the right.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 20, 40, 160, 267)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 15, 40, 0, 272)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 15, 120, 40, 272)

            ' Fifth column of the totals rows, at left 160, which holds the total value of the
            ' note.
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 4, 40, 160, 75)
            objRetorno.sbAdicionaRetangulo(Drawing.Color.Black, 0, 8, 40, 160, 79)


            '' CABEÇALHO - LOGOTIPO
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 70, 10, FontStyle.Bold, , , , , 60)
            ' Each sbAdicionaTexto creates a text element and the next Textos.Last.sbAdicionaValor
            ' fills it. The calls must stay in these pairs, or a value would land in the wrong
            ' element.
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.RazaoSocial)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 55, 27, FontStyle.Regular, , , , , 90)
            ' Raw placeholders; at output they are replaced from the table built in
            ' fnMontaMatrizDeSubstituicao, so changing a key there requires changing it here too.
            objRetorno.Textos.Last.sbAdicionaValor("#Endereco, #Numero - #Bairro - CEP.: #CEP - #Cidade - #UF  Fones: #Telefone - Fax: #Fax")


            '' DADOS CABEÇALHO - DIREITA
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 14, 130, 0, FontStyle.Bold, , , 2)
            objRetorno.Textos.Last.sbAdicionaValor("DANFE NFS-E")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 130, 8, FontStyle.Bold, , , 2)
            objRetorno.Textos.Last.sbAdicionaValor("NÚMERO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 130, 13, FontStyle.Bold, , , 2)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Numero)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 130, 38, FontStyle.Bold, , , 2)
            objRetorno.Textos.Last.sbAdicionaValor("1ª VIA")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 175, 6, FontStyle.Bold)
            Try
                ' Emission date is formatted when possible; if fnFormatarData throws, the stored
                ' text is printed unchanged.
                objRetorno.Textos.Last.sbAdicionaValor(fnFormatarData(p_objDanfeNFSE.Cabecalho.DataEmissao))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.DataEmissao)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 130, 20, FontStyle.Bold, , , 2)
            ' RPS number, type and later series are shown through placeholders rather than direct
            ' values, so they depend on the substitution table.
            objRetorno.Textos.Last.sbAdicionaValor("RPS: #NumRPS ")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 130, 30, FontStyle.Bold, , , 2)
            objRetorno.Textos.Last.sbAdicionaValor("TIPO: #TipoRPS")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 175, 14.5, FontStyle.Bold)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormatarData(p_objDanfeNFSE.Cabecalho.DataPrestacao))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.DataPrestacao)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 175, 23, FontStyle.Bold)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Protocolo)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 175, 31.5, FontStyle.Bold)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Municipio)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 175, 40, FontStyle.Bold)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.CNAE)


            '' DADOS CABEÇALHO - DIREITA - ESQUERDA
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 66, 35, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("CNPJ.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 0, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("DATA EMISSÃO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 35, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("INSC. MUN.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 31, 35, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("INSC. ESTAD.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 8.5, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("DATA PRESTAÇÃO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 17, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("PROTOCOLO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 25.5, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("MUNICÍPIO DA PRESTAÇÃO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 34, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("CNAE")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 1, 40.5, FontStyle.Regular, , , , 1)
            ' Issuer registrations are printed as stored; only the CPF/CNPJ below goes through a
            ' formatter.
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.InscMunEmitente)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 31, 40.5, FontStyle.Regular, , , , 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.InscEstEmitente)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 66, 40.5, FontStyle.Regular, , , , 1)
            Try
                ' On a formatting error the unformatted CPF/CNPJ is printed, so an odd-length
                ' number still appears.
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataCPFouCNPJ(p_objDanfeNFSE.Cabecalho.CPFCNPJEmitente))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.CPFCNPJEmitente)
            End Try


            '' DESTINATARIO
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 0, 43, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("DESTINATÁRIO")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 47, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("NOME/RAZÃO SOCIAL")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 151, 47, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("C.N.P.J / CPF")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 55, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("ENDEREÇO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 55, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("BAIRRO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 171, 55, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("CEP")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 63, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("MUNICIPIO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 81, 63, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("FONE / FAX")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 121, 63, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("UF")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 131, 63, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("INSC. MUN.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 161, 63, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("INSC. ESTAD.")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 0, 71, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("TOTAIS")
            ' Total captions sit at the middle of each 40-wide box: 20, 60, 100, 140 and, further
            ' down, 180.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 20, 75.5, FontStyle.Regular, , , 2, , , )
            objRetorno.Textos.Last.sbAdicionaValor("VALOR SERVIÇOS")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 60, 75.5, FontStyle.Regular, , , 2, , , )
            objRetorno.Textos.Last.sbAdicionaValor("DESCONTOS")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 100, 75.5, FontStyle.Regular, , , 2, , , )
            objRetorno.Textos.Last.sbAdicionaValor("ACRÉSCIMOS")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 140, 75.5, FontStyle.Regular, , , 2, , , )
            objRetorno.Textos.Last.sbAdicionaValor("VALOR ISS")

            'SERVICOS
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 0, 87, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("SERVIÇOS")

            ' Judging by positions, the argument after the 2 is the alignment. With 0 the text is
            ' centred on x (10 is the middle of the 0–20 cell), with 1 it starts at x, and with 2
            ' it ends at x.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 10, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("CÓD. SERV.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 60, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("DESCRIÇÃO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 105, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("TRIB.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 117.5, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("UNIDADE")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 135, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("QUANTIDADE")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 158.75, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("VALOR UNITÁRIO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 186.75, 92, FontStyle.Regular, , , 2, 0)
            objRetorno.Textos.Last.sbAdicionaValor("VALOR TOTAL")

            ' Caption for the grand total line, right-aligned so it ends at 142.5, left of the
            ' amount cell.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 142.5, 214.75, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("VALOR TOTAL:")

            '' DADOS ADICIONAIS
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 0, 220, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("DADOS ADICIONAIS")

            '' IMPOSTOS A SEREM RETIDOS
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 111, 225, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("IMPOSTOS A SEREM RETIDOS")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 230, FontStyle.Regular, , , 2, 1)
            ' Retained-tax captions start at 111; their values are placed at 136 on the same tops
            ' further down.
            objRetorno.Textos.Last.sbAdicionaValor("BASE DE CÁLCULO:")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 234, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("ALÍQUOTA ISS.......:")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 238, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("PIS/PASEP ............:")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 242, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("COFINS..................:")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 246, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("CSLL ......................:")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 111, 250, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("IR ...........................:")

            '' TEXTO PADRÃO
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 0, 261, FontStyle.Regular, , , 2, 1)
            ' Dashed line at 261 separating the invoice body from the receipt stub that starts at
            ' 267.
            objRetorno.Textos.Last.sbAdicionaValor("------------------------------------------------------------------------------------------------------------------------------------------------------------------------")


            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 268, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("RECONHECEMOS A EXATIDÃO DESTA NFS-E INDICADA AO LADO.")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 161, 268, FontStyle.Bold, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("NFS-E")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 161, 276, FontStyle.Bold, , , 2, 1)
            ' Filled from #NumNFSE through substitution, not from Cabecalho directly.
            objRetorno.Textos.Last.sbAdicionaValor("Nº    #NumNFSE")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 272, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("DATA DO RECEBIMENTO")
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 41, 272, FontStyle.Regular, , , 2, 1)
            objRetorno.Textos.Last.sbAdicionaValor("IDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR")

            'DESTINATARIO
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 1, 52.5, FontStyle.Regular, , , 0, 1)
            ' Recipient values sit 5.5 below their caption tops (47 to 52.5, 55 to 60.5, 63 to
            ' 68.5), inside the same boxes.
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.RazaoSocialDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 151, 52.5, FontStyle.Regular, , , 0, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataCPFouCNPJ(p_objDanfeNFSE.Cabecalho.CPFCNPJDestinatario))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.CPFCNPJDestinatario)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 1, 60.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.EnderecoDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 111, 60.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.BairroDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 171, 60.5, FontStyle.Regular, , , 0, 1)
            Try
                ' The recipient CEP has the same fallback as the issuer's: raw text when the
                ' formatter throws.
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataCEP(p_objDanfeNFSE.Cabecalho.CEPDestinatario))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.CEPDestinatario)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 1, 68.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.MunicipioDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 81, 68.5, FontStyle.Regular, , , 0, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataTelefone(p_objDanfeNFSE.Cabecalho.FoneFaxDestinatario))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.FoneFaxDestinatario)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 121, 68.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.UFDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 131, 68.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.InscMunDestinatario)
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 10, 161, 68.5, FontStyle.Regular, , , 0, 1)
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.InscEstDestinatario)

            ''TOTAIS
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 11, 20, 81, FontStyle.Regular, , , 2, , , )
            Try
                ' Each amount is converted with fnToDbl and then formatted with
                ' fnFormataValorMonetario. Any exception in either step prints the original string
                ' instead, so a malformed amount still shows up rather than stopping the build.
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.ValorServicos)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.ValorServicos)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 11, 60, 81, FontStyle.Regular, , , 2, , , )
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.Descontos)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Descontos)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 11, 100, 81, FontStyle.Regular, , , 2, , , )
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.Acrescimos)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Acrescimos)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 11, 140, 81, FontStyle.Regular, , , 2, , , )
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.ValorISS)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.ValorISS)
            End Try

            ''IMPOSTOS A SEREM RETIDOS
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 230, FontStyle.Regular, , , 2, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.BaseCalculo)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.BaseCalculo)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 234, FontStyle.Regular, , , 2, 1)
            Try
                ' The rate is formatted with the False option and followed by "%". On failure the
                ' raw rate is printed without the percent sign.
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.Aliquota), False) + "%")
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Aliquota)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 238, FontStyle.Regular, , , 2, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.PisPasep)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.PisPasep)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 242, FontStyle.Regular, , , 2, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.Cofins)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Cofins)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 246, FontStyle.Regular, , , 2, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.CSLL)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.CSLL)
            End Try
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 136, 250, FontStyle.Regular, , , 2, 1)
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.IR)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.IR)
            End Try

            ' The observation text starts at 1,224 inside the 110-wide additional-data box. The
            ' 109 argument appears to bound its width there.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 7, 1, 224, FontStyle.Regular, , , 2, 1, 109, )
            objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.Observacao)

            ' Grand total, bold and right-aligned at 200, the right edge of the 27.5-wide cell at
            ' 172.5.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 9, 200, 214.75, FontStyle.Bold, , , 2, 2, 109, )
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.ValorTotalServicos)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.ValorTotalServicos)
            End Try
            ' Caption and bold value for the fifth totals column at 160, centred on 180.
            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 180, 75.5, FontStyle.Regular, , , 2, , , )
            objRetorno.Textos.Last.sbAdicionaValor("VALOR TOTAL DA NOTA")

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 11, 180, 81, FontStyle.Bold, , , 2, , , )
            Try
                objRetorno.Textos.Last.sbAdicionaValor(fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Cabecalho.ValorTotalNota)))
            Catch ex As Exception
                objRetorno.Textos.Last.sbAdicionaValor(p_objDanfeNFSE.Cabecalho.ValorTotalNota)
            End Try

            objRetorno.sbAdicionaTexto(Drawing.Color.Black, "MICROSOFT SANS SERIF", 8, 130, 25, FontStyle.Bold, , , 2, )
            ' RPS series line at top 25, between the RPS line at 20 and the type line at 30.
            objRetorno.Textos.Last.sbAdicionaValor("SERIE: #SerieRPS")


            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Spreads the already split service rows over pages of at most CONST_IntQtdLinhas rows, each
    ''' page built by fnMontaPagina. For example, 70 rows give three pages holding rows 0–30, 31–61
    ''' and 62–69, that is 31, 31 and 8 rows.
    ''' </summary>
    Private Function fnMontaDados(p_objDanfeNFSE As basDanfeNFSE) As List(Of Impressao.basDadoPagina)
        Try
            Dim objRetorno As New List(Of Impressao.basDadoPagina)

            'OBJETOS ESPECIFICOS DO DANFE
            Dim intQuantPagina As Integer = 1
            Dim intQuantLinha As Integer = 0

            'INICIALIZA A PRIMEIRA PÁGINA
            objRetorno.Add(fnMontaPagina(p_objDanfeNFSE, intQuantPagina))

            ' The page-full check happens before each row is placed, so a new page is only opened
            ' when a row needs it. With no rows at all, a single empty page is returned.
            For contRegistro As Integer = 0 To p_objDanfeNFSE.Dados.Count - 1
                'VERIFICO SE ATINGIU O LIMITE DE LINHAS DA PÁGINA.
                If intQuantLinha >= CONST_IntQtdLinhas Then
                    'INCREMENTA O CONTADOR DE PÁGINA
                    intQuantPagina += 1
                    'INSERE A NOVA PÁGINA
                    objRetorno.Add(fnMontaPagina(p_objDanfeNFSE, intQuantPagina))
                    'ZERA O CONTADOR DE LINHAS QUE DEVE CONTER A PÁGINA
                    intQuantLinha = 0
                End If

                ' These keys must match the column names declared in fnMontaPagina character for
                ' character, including VALORUNITAROSERVICO below.
                objRetorno.Last.sbAdicionaValorAColuna("CODIGOSERVICO", p_objDanfeNFSE.Dados(contRegistro).CodigoServico)
                objRetorno.Last.sbAdicionaValorAColuna("DESCRICAOSERVICO", p_objDanfeNFSE.Dados(contRegistro).DescricaoServico)
                objRetorno.Last.sbAdicionaValorAColuna("STSERVICO", p_objDanfeNFSE.Dados(contRegistro).STServico)
                objRetorno.Last.sbAdicionaValorAColuna("UNIDADESERVICO", p_objDanfeNFSE.Dados(contRegistro).UnidadeServico)

                ' A blank quantity leaves the cell empty instead of formatting a zero. A non-blank
                ' value that fails conversion or formatting is printed as given; unit and total
                ' values follow the same rule.
                If p_objDanfeNFSE.Dados(contRegistro).QuantidadeServico.Trim <> "" Then
                    Try
                        objRetorno.Last.sbAdicionaValorAColuna("QUANTIDADESERVICO", fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Dados(contRegistro).QuantidadeServico), False))
                    Catch ex As Exception
                        objRetorno.Last.sbAdicionaValorAColuna("QUANTIDADESERVICO", p_objDanfeNFSE.Dados(contRegistro).QuantidadeServico)
                    End Try
                Else
                    objRetorno.Last.sbAdicionaValorAColuna("QUANTIDADESERVICO", "")
                End If

                If p_objDanfeNFSE.Dados(contRegistro).ValorUnitarioServico.Trim <> "" Then
                    Try
                        objRetorno.Last.sbAdicionaValorAColuna("VALORUNITAROSERVICO", fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Dados(contRegistro).ValorUnitarioServico), False))
                    Catch ex As Exception
                        objRetorno.Last.sbAdicionaValorAColuna("VALORUNITAROSERVICO", p_objDanfeNFSE.Dados(contRegistro).ValorUnitarioServico)
                    End Try
                Else
                    objRetorno.Last.sbAdicionaValorAColuna("VALORUNITAROSERVICO", "")
                End If

                If p_objDanfeNFSE.Dados(contRegistro).ValorTotalServico.Trim <> "" Then
                    Try
                        objRetorno.Last.sbAdicionaValorAColuna("VALORTOTALSERVICO", fnFormataValorMonetario(fnToDbl(p_objDanfeNFSE.Dados(contRegistro).ValorTotalServico), False))
                    Catch ex As Exception
                        objRetorno.Last.sbAdicionaValorAColuna("VALORTOTALSERVICO", p_objDanfeNFSE.Dados(contRegistro).ValorTotalServico)
                    End Try
                Else
                    objRetorno.Last.sbAdicionaValorAColuna("VALORTOTALSERVICO", "")
                End If

                ' Counts only rows placed on the current page; it is reset to 0 whenever a new
                ' page is opened.
                intQuantLinha += 1
            Next

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Declares the seven data columns of a page, all in Courier New size 8 with their first row at
    ''' top 96.75. Every page receives the same definitions.
    ''' </summary>
    Private Function fnMontaPagina(p_objDanfeNFSE As basDanfeNFSE, p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try

            Dim objRetorno As New Impressao.basDadoPagina

            '' PARTE FIXA DA PÁGINA
            objRetorno.sbAdicionaColuna("CODIGOSERVICO", Drawing.Color.Black, "COURIER NEW", 8, 10, 97, FontStyle.Regular, , , 2, 0,)
            ' Using the same alignment reading as the headers: the code is centred at 10, the
            ' description starts at 21, and the three amounts end at the right edges of their
            ' cells (145, 172.5 and 200).
            objRetorno.sbAdicionaColuna("DESCRICAOSERVICO", Drawing.Color.Black, "COURIER NEW", 8, 21, 97, FontStyle.Regular, , , 2, 1,)
            objRetorno.sbAdicionaColuna("STSERVICO", Drawing.Color.Black, "COURIER NEW", 8, 105, 97, FontStyle.Regular, , , 2, 0,)
            objRetorno.sbAdicionaColuna("UNIDADESERVICO", Drawing.Color.Black, "COURIER NEW", 8, 117.5, 97, FontStyle.Regular, , , 2, 0,)
            objRetorno.sbAdicionaColuna("QUANTIDADESERVICO", Drawing.Color.Black, "COURIER NEW", 8, 145, 97, FontStyle.Regular, , , 2, 2,)
            objRetorno.sbAdicionaColuna("VALORUNITAROSERVICO", Drawing.Color.Black, "COURIER NEW", 8, 172.5, 97, FontStyle.Regular, , , 2, 2,)
            objRetorno.sbAdicionaColuna("VALORTOTALSERVICO", Drawing.Color.Black, "COURIER NEW", 8, 200, 97, FontStyle.Regular, , , 2, 2,)

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns each item into one row per description piece returned by fnQuebraTexto. For example, a
    ''' description split into three pieces gives three rows. The code appears on the first row
    ''' only, and quantity, ST, unit and values appear on the last row only; a single piece carries
    ''' everything on one row. Fields not set keep whatever a new basDadosDanfeNFSE holds.
    ''' </summary>
    Private Function fnLimitarDescricao(ByVal p_objDados As List(Of basDadosDanfeNFSE)) As List(Of basDadosDanfeNFSE)
        Try
            Dim objRetorno As New List(Of basDadosDanfeNFSE)

            For Each objDados As basDadosDanfeNFSE In p_objDados
                ' Each piece is trimmed when stored, so spaces left at a split point do not shift
                ' the left-aligned description column.
                Dim lstLinhas As List(Of String) = fnQuebraTexto(objDados.DescricaoServico, CONST_LIMITEDESCRICAO).ToList
                For intLinha As Integer = 0 To lstLinhas.Count - 1
                    objRetorno.Add(New basDadosDanfeNFSE)

                    ' Only the first row of an item gets the service code, so continuation rows
                    ' show an empty code cell.
                    If intLinha = 0 Then
                        objRetorno.Last.CodigoServico = objDados.CodigoServico
                    End If
                    objRetorno.Last.DescricaoServico = lstLinhas(intLinha).Trim

                    ' Quantities and values go on the last row, so they line up with the final
                    ' line of the description.
                    If intLinha = lstLinhas.Count - 1 Then
                        objRetorno.Last.QuantidadeServico = objDados.QuantidadeServico
                        objRetorno.Last.STServico = objDados.STServico
                        objRetorno.Last.UnidadeServico = objDados.UnidadeServico
                        objRetorno.Last.ValorUnitarioServico = objDados.ValorUnitarioServico
                        objRetorno.Last.ValorTotalServico = objDados.ValorTotalServico
                    End If
                Next

            Next

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
