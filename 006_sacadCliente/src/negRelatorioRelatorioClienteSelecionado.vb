' Builds a client record sheet from a basRelatorioClienteSelecionado, one record per page, and
' either sends it to the printing layer, saves it as a PDF, or writes it as a delimited text file.
' The print and PDF paths both go through fnMontaImpressao. It sets the page options, then calls
' fnMontaEstrutura for the fixed layout and fnMontaDados for the values on each page. fnMontaDados
' asks fnMontaPagina for each new page; fnMontaPagina places the page number and registers the
' named value columns that fnMontaDados then fills by name. The text export reads the same Dados
' list directly and uses none of the layout code.
Imports sa_cad_Empresa
Imports Impressao
Imports Impressao.basImpressao
Imports Impressao.basEstrutura
Imports Impressao.basImagem
Imports Impressao.basTexto
Imports Impressao.basAlinhamento
Imports Impressao.basRetangulo
Imports Impressao.basLinha
Imports Impressao.basDadoPagina
Imports sa_glo_FuncoesGlobais
Imports System.IO
Imports System.Text
Imports Configuracao.Config
Imports System.Drawing
Imports System.Drawing.Printing


''' <summary>
''' Each print or PDF call on an instance rebuilds the whole document from the report object it is
''' given and reassigns the two fields below.
''' </summary>
Public Class negRelatorioRelatorioClienteSelecionado

#Region "Variaveis"
    ''' <summary>
    ''' Holds the last document built by sbImprimir or sbGerarPDF. Each call replaces it, and it
    ''' stays referenced after the call returns, until the next build.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' A new printing helper is created for each print or PDF call. It is set back to Nothing only
    ''' when the call succeeds; if building or printing throws, the instance stays referenced here.
    ''' </summary>
    Private objNegImpressao As NegImprimir

    'Quantidade de linhas por página
    Private Const CONST_IntQtdLinhas As Integer = 1

    'Margens do arquivo
    Private Const CONST_BordaEsquerda As Single = 5
    ''' <summary>
    ''' Left and top margins passed to the page configuration in fnMontaImpressao. The frame size in
    ''' fnMontaEstrutura is derived from them.
    ''' </summary>
    Private Const CONST_BordaSuperior As Single = 5

#End Region
    ''' <summary>
    ''' Builds the full document and passes it to NegImprimir.sbImprimir. p_blnVisualizar only sets
    ''' Configuracao.Preview; the dialog flag is always set to True in fnMontaImpressao, and the
    ''' printing layer decides how the two interact.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado, p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir()
            ' Layout and data are both built before anything is sent. An empty Dados list or a
            ' failing logo lookup therefore throws here, and nothing reaches the printer.
            objImpressao = fnMontaImpressao(p_objRelatorioClienteSelecionado, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            ' Released only on the success path; the Catch below does not clear it.
            objNegImpressao = Nothing
        Catch ex As Exception
            ' Any failure from building or printing goes straight to the caller without other
            ' handling here.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same layout and pagination as printing, with preview always off, then
    ''' NegImprimir.sbImprimirPdf writes the result to p_strCaminho. The path is not checked in this
    ''' method.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado, p_strCaminho As String)
        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioClienteSelecionado, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes a header line, then one delimited line per record in Dados, in header column order.
    ''' It needs no layout, logo or company lookup, so an empty Dados list just produces a file with
    ''' only the header.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado, p_strCaminho As String, p_chrSeparador As Char)
        Try
            ' False overwrites an existing file instead of appending. Encoding.Unicode writes
            ' UTF-16 little-endian text with a byte-order mark. The Using block closes and flushes
            ' the file even when building a line throws.
            Using objWriter As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strlinha As String

            ' The header has 46 names joined by 45 separators, in the same order as the per-record
            ' concatenation below. Adding, removing or moving a field needs the same change in
            ' both places, or values end up under the wrong names.
            strlinha = "Codigo" & p_chrSeparador & "NomeFantasia" & p_chrSeparador & "CNPJCli" & p_chrSeparador & "InscMunicipal" & p_chrSeparador & "EnderecoCli" & p_chrSeparador & "Complemento" & p_chrSeparador & "CidadeCli" & p_chrSeparador & "CEPCli" & p_chrSeparador & "Fone" & p_chrSeparador & "CidadeCob" & p_chrSeparador & "EndCobranca" & p_chrSeparador & "CEPCob" & p_chrSeparador & "Banco" & p_chrSeparador & "Vendedor" & p_chrSeparador & "Classificacao" & p_chrSeparador & "Profissao" & p_chrSeparador & "Situacao" & p_chrSeparador & "Naturalidade" & p_chrSeparador & "EstadoCivil" & p_chrSeparador & "Observacao" & p_chrSeparador & "InscEstadual" & p_chrSeparador & "CtaContabil" & p_chrSeparador & "Numero" & p_chrSeparador & "BairroCli" & p_chrSeparador & "PaisCli" & p_chrSeparador & "CaixaPostalCli" & p_chrSeparador & "Ramal2" & p_chrSeparador & "BairroCob" & p_chrSeparador & "PaisCob" & p_chrSeparador & "CaixaPostalCob" & p_chrSeparador & "Agencia" & p_chrSeparador & "RepresComercial" & p_chrSeparador & "Nascimento" & p_chrSeparador & "Escolaridade" & p_chrSeparador & "Nacionalidade" & p_chrSeparador & "Cancelamento" & p_chrSeparador & "Email" & p_chrSeparador & "Url" & p_chrSeparador & "Fone2" & p_chrSeparador & "Fone3" & p_chrSeparador & "Fone4" & p_chrSeparador & "Email2" & p_chrSeparador & "Email3" & p_chrSeparador & "Ramal" & p_chrSeparador & "Ramal3" & p_chrSeparador & "Ramal4"
            objWriter.WriteLine(strlinha)
            ' Walks Dados by index in list order. With an empty list, Count - 1 is -1 and the body
            ' never runs.
            For x As Integer = 0 To (p_objRelatorioClienteSelecionado.Dados.Count - 1)
                ' Each value is appended with the & operator, so a field that is Nothing becomes
                ' an empty string and any non-string field is converted with the current culture.
                ' Values are written as they are, with no quoting: a value containing
                ' p_chrSeparador adds extra columns to its line, and one containing a line break
                ' splits its record across lines.
                strlinha = p_objRelatorioClienteSelecionado.Dados(x).Codigo & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).NomeFantasia & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CNPJCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).InscMunicipal & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).EnderecoCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Complemento & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CidadeCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CEPCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Fone & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CidadeCob & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).EndCobranca & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CEPCob & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Banco & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Vendedor & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Classificacao & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Profissao & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Situacao & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Naturalidade & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).EstadoCivil & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Observacao & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).InscEstadual & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CtaContabil & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Numero & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).BairroCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).PaisCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CaixaPostalCli & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Ramal2 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).BairroCob & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).PaisCob & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).CaixaPostalCob & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Agencia & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).RepresComercial & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Nascimento & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Escolaridade & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Nacionalidade & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Cancelamento & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Email & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Url & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Fone2 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Fone3 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Fone4 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Email2 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Email3 & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Ramal & p_chrSeparador
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Ramal3 & p_chrSeparador
                ' The last field has no trailing separator, so each record line has 45 separators,
                ' the same as the header.
                strlinha = strlinha & p_objRelatorioClienteSelecionado.Dados(x).Ramal4
                ' WriteLine ends each record with the writer's NewLine, which defaults to
                ' Environment.NewLine.
                objWriter.WriteLine(strlinha)
            Next
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Creates the document container, sets its page options, and fills Estrutura and Dados in that
    ''' order. fnMontaEstrutura reads Dados.First, so an empty list throws before fnMontaDados runs.
    ''' </summary>
    Private Function fnMontaImpressao(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado, p_blnVisualizar As Boolean) As basImpressao
        Try
            ' Assigning to the function name sets the return value, and the later statements fill
            ' it in through the same name.
            fnMontaImpressao = New basImpressao

            ' Page options are set on Configuracao before Estrutura and Dados are assigned.
            ' sbGerarPDF always passes False for the preview flag.
            With fnMontaImpressao.Configuracao
                'Define se exibe ou não a visualização de impressão
                .Preview = p_blnVisualizar
                'Define se será ou não exibida a caixa de diálogo de impressão. 
                'Está propriedade substitui a propriedade "Preview"
                .ExibeDialogo = True
                'Orientação do papel (padrão Retrato)
                .Orientacao = basConfiguracao.enmOrientacao.Retrato
                'Define o tamanho do papel
                .Tamanho.Altura = 297
                ' Portrait orientation with height 297 and width 210 gives the A4 dimensions when
                ' read as millimetres. Every frame, rule and coordinate placed later stays inside
                ' a 200-wide, 287-tall area of this sheet.
                .Tamanho.Largura = 210
                'Margem esquerda
                .BordaEsquerda = CONST_BordaEsquerda
                'Margem superior
                .BordaSuperior = CONST_BordaSuperior
            End With
            'Carrega a estrutura da impressão
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioClienteSelecionado)
            'Carrega os dados da impressão
            fnMontaImpressao.Dados = fnMontaDados(p_objRelatorioClienteSelecionado)

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Builds the static part that every page shares: logo, outer frame, horizontal rules, title,
    ''' header block and the bold field labels. Each label's Y matches the Y of its value column in
    ''' fnMontaPagina. Labels at X 3 mostly pair with values at X 45, and labels at X 128 with
    ''' values at X 165. For example, "Código:" at (3, 41) lines up with the CODIGO column at (45,
    ''' 41).
    ''' </summary>
    Private Function fnMontaEstrutura(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado) As basEstrutura
        Try
            Dim objNegEmpresa As negEmpresa
            ' Built from the imported Empresa and Usuario values, and used only to look up the
            ' logo file name for that same Empresa.
            objNegEmpresa = New negEmpresa(Empresa, Usuario)
            fnMontaEstrutura = New basEstrutura

            'Define o LOGOTIPO
            fnMontaEstrutura.ImagemFundo = New basImagem

            ' The logo path is the root of the current directory's volume, then a fixed folder,
            ' then the trimmed file name. With a current directory of C:\Apps\Sis, GetPathRoot
            ' returns C:\ with its trailing separator, so a name of " logo.png " becomes
            ' C:\Elroro\Fotos\logo.png. Running from another drive changes where the logo is
            ' looked for.
            fnMontaEstrutura.ImagemFundo.Caminho = Path.GetPathRoot(Environment.CurrentDirectory) & "Elroro\Fotos\" & objNegEmpresa.fnConsultaLogotipo(Empresa).Trim
            ' The logo box sits at (4, 4) and is 40 wide by 15 tall. It ends at X 44 and Y 19, so
            ' it stays left of the header labels at X 58 and above the first rule at Y 22.
            fnMontaEstrutura.ImagemFundo.Posicao.X = 4
            fnMontaEstrutura.ImagemFundo.Posicao.Y = 4
            fnMontaEstrutura.ImagemFundo.Tamanho.Altura = 15
            fnMontaEstrutura.ImagemFundo.Tamanho.Largura = 40
            fnMontaEstrutura.ImagemFundo.Opacidade = 100
            fnMontaEstrutura.ImagemFundo.TonsDeCinza = False
            ' Outer frame in black with a 0.25 pen. Its 200 by 287 size is the sheet's 210 by 297
            ' less 10, so with the 5-unit left and top margins it leaves 5 units free on the right
            ' and at the bottom as well.
            fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 287, 200, 0, 0)
            fnMontaEstrutura.sbAdicionaCirculo(Color.Black, 0, 0, 0, 0, 0)
            ' Full-width rules from X 0 to 200 come in pairs 7 apart, each pair enclosing a band.
            ' The 22/29 pair holds the title at Y 26. The pairs 29/36, 94/101, 129/136, 170/177,
            ' 210/217 and 227/234 hold the section headings added further down at Y 33, 98, 133,
            ' 174, 214 and 231. Moving a heading means moving its pair of rules too.
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 200, 22)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 200, 29)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 43, 36, 43, 36)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 36, 200, 36)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 125, 36, 125, 36)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 163, 36, 163, 36)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 101, 200, 101)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 94, 200, 94)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 129, 200, 129)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 136, 200, 136)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 170, 200, 170)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 177, 200, 177)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 227, 200, 227)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 234, 200, 234)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 210, 200, 210)
            fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 217, 200, 217)
            ' Title centred on X 100, the middle of the 200-wide frame, and on Y 26 inside the
            ' 22/29 band.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 26, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Centro, 0, False, 0)
            ' Textos.Last is the text just added by sbAdicionaTexto, so each value call must come
            ' right after the text it belongs to.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("FICHA DO CLIENTE - DADOS GERAIS")

            'Empresa
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 11, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 6, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 11, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Company name, CNPJ, user and date/time come from Cabecalho and are fixed text in the
            ' shared structure, so every page repeats the same values.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioClienteSelecionado.Cabecalho.NomeEmpresa)
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioClienteSelecionado.Cabecalho.CNPJ)

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 11, FontStyle.Regular, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioClienteSelecionado.Cabecalho.Usuario)

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 149, 16, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 16, FontStyle.Regular, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioClienteSelecionado.Cabecalho.DataHora)

            'Cliente
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 41, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Código:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 47, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nome Fantasia:")
            ' The label is chosen from the first record only. fnRetiraMascara is applied to its
            ' CNPJCli and the characters of the result are counted: more than 11 gives "CNPJ:", 11
            ' or fewer gives "CPF:". So a 14-character result prints CNPJ and an 11-character one
            ' prints CPF. The label is in the structure shared by all pages, so records on later
            ' pages get the same label whatever their own value. First throws
            ' InvalidOperationException when Dados is empty.
            If fnRetiraMascara(p_objRelatorioClienteSelecionado.Dados.First.CNPJCli).Count > 11 Then
                fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 53, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
                fnMontaEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")
            Else
                fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 53, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
                fnMontaEstrutura.Textos.Last.sbAdicionaValor("CPF:")
            End If
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 59, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Insc. Municipal:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 106, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Endereço:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 112, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Complemento:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 118, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Cidade:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 124, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CEP:")
            ' "Fone" heads a column instead of labelling a row. The four phone values sit under it
            ' at X 3 on Y 147, 153, 159 and 165, and the Ramal and E-mail headings added further
            ' down head their own columns the same way.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 141, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Fone:")
            ' The billing address labels reuse the client address wording but sit below the
            ' 170/177 band, on Y 182 to 200. Their values are the columns ending in COB, plus
            ' BANCO.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 182, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Endereço:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 188, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Cidade:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 194, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CEP:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 200, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Banco:")
            ' "Interno:" at X 3 and "Externo:" at X 113 on Y 222 label the VENDEDOR and
            ' REPRESCOMERCIAL values at X 25 and X 135. Each value starts 22 to the right of its
            ' label, not at the usual 45 and 165.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 222, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Interno:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 65, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Classificação ABC:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 71, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Profissão:")

            ' Situação Cliente shares row Y 77 with Naturalidade on the left, so it goes in the
            ' right-hand column at X 128, with its value at X 165.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 77, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Situação Cliente:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 77, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Naturalidade:")

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 3, 83, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Estado Civil:")
            ' The Observação heading uses the 12-point section style and sits inside the 227/234
            ' band.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 231, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Observação")
            ' Same first-record test as the CNPJ/CPF label: more than 11 characters gives "Insc.
            ' Estadual:", otherwise "RG:". Both go at (128, 41), level with the INSCESTADUAL value
            ' at (165, 41).
            If fnRetiraMascara(p_objRelatorioClienteSelecionado.Dados.First.CNPJCli).Count > 11 Then
                fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 41, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
                fnMontaEstrutura.Textos.Last.sbAdicionaValor("Insc. Estadual:")
            Else
                fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 41, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
                fnMontaEstrutura.Textos.Last.sbAdicionaValor("RG:")
            End If
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 47, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Cta.Contábill:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 106, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Número:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 112, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Bairro:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 118, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("País:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 124, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Caixa Postal:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 182, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Bairro:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 188, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("País:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 194, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Caixa Postal:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 200, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Agência:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 113, 222, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Externo:")
            ' The right-hand client labels at X 128 run from Y 41 to 77 but are added out of
            ' visual order. Their rows come from the Y values, not from the order of these calls.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 59, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Escolaridade:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 53, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nascimento:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 65, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nacionalidade:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 128, 71, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Cancelamento:")

            ' Ramal and E-mail head columns on the same Y 141 row as Fone. Their values follow on
            ' Y 147 to 165 at X 45 and X 85.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 45, 141, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Ramal:")

            ' Section headings use 12-point bold at X 1, just left of the X 3 field labels. Each
            ' one sits inside its pair of rules from the list above.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 33, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Dados do Cliente")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 98, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Endereço do Cliente")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 133, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Contato")

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 85, 141, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("E-mail:")
            ' Url uses the X 85 column of the e-mail heading but on Y 165, the row of the fourth
            ' phone. Its value starts at X 100 on that row so it clears the label.
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 85, 165, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Url:")
            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 174, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Endereço de Cobrança")

            fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 12, 1, 214, FontStyle.Bold, 0, 0, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Repres. Comercial")

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Splits Dados into pages of CONST_IntQtdLinhas records. The first page is created before the
    ''' loop, and a new page is added only when the current one is full, so no empty page is left at
    ''' the end. With 3 records and a limit of 1: index 0 fills page 1 and sets the count to 1.
    ''' Index 1 sees 1 &gt;= 1, adds page 2, resets the count to 0 and fills it. Index 2 does the
    ''' same for page 3. An empty list yields one page with only its number and empty columns.
    ''' </summary>
    Private Function fnMontaDados(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado) As List(Of basDadoPagina)
        Try
            fnMontaDados = New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1, intContLinhas As Integer = 0

            ' The number passed here is printed next to the FOLHA label, so intNumPagina has to
            ' advance once for each page added.
            fnMontaDados.Add(fnMontaPagina(p_objRelatorioClienteSelecionado, intNumPagina))
            For intIndiceCadastros As Integer = 0 To (p_objRelatorioClienteSelecionado.Dados.Count - 1)

                If intContLinhas >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    fnMontaDados.Add(fnMontaPagina(p_objRelatorioClienteSelecionado, intNumPagina))
                    intContLinhas = 0
                End If

                ' Values always go to the last page in the list. Each key is one of the column
                ' names registered in fnMontaPagina, so a new field needs both a column there and
                ' a call here.
                fnMontaDados.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Codigo)
                fnMontaDados.Last.sbAdicionaValorAColuna("NOMEFANTASIA", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).NomeFantasia)
                fnMontaDados.Last.sbAdicionaValorAColuna("CNPJCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CNPJCli)
                fnMontaDados.Last.sbAdicionaValorAColuna("INSCMUNICIPAL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).InscMunicipal)
                fnMontaDados.Last.sbAdicionaValorAColuna("ENDERECOCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).EnderecoCli)
                fnMontaDados.Last.sbAdicionaValorAColuna("COMPLEMENTO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Complemento)
                fnMontaDados.Last.sbAdicionaValorAColuna("CIDADECLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CidadeCli)
                fnMontaDados.Last.sbAdicionaValorAColuna("CEPCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CEPCli)

                fnMontaDados.Last.sbAdicionaValorAColuna("FONE", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Fone)
                fnMontaDados.Last.sbAdicionaValorAColuna("CIDADECOB", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CidadeCob)
                fnMontaDados.Last.sbAdicionaValorAColuna("ENDCOBRANCA", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).EndCobranca)
                fnMontaDados.Last.sbAdicionaValorAColuna("CEPCOB", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CEPCob)
                fnMontaDados.Last.sbAdicionaValorAColuna("BANCO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Banco)

                fnMontaDados.Last.sbAdicionaValorAColuna("VENDEDOR", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Vendedor)
                fnMontaDados.Last.sbAdicionaValorAColuna("CLASSIFICACAO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Classificacao)
                fnMontaDados.Last.sbAdicionaValorAColuna("PROFISSAO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Profissao)
                fnMontaDados.Last.sbAdicionaValorAColuna("SITUACAO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Situacao)
                fnMontaDados.Last.sbAdicionaValorAColuna("NATURALIDADE", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Naturalidade)
                fnMontaDados.Last.sbAdicionaValorAColuna("ESTADOCIVIL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).EstadoCivil)
                fnMontaDados.Last.sbAdicionaValorAColuna("OBSERVACAO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Observacao)
                fnMontaDados.Last.sbAdicionaValorAColuna("INSCESTADUAL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).InscEstadual)
                fnMontaDados.Last.sbAdicionaValorAColuna("CTACONTABIL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CtaContabil)
                fnMontaDados.Last.sbAdicionaValorAColuna("NUMERO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Numero)
                fnMontaDados.Last.sbAdicionaValorAColuna("BAIRROCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).BairroCli)
                fnMontaDados.Last.sbAdicionaValorAColuna("PAISCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).PaisCli)
                fnMontaDados.Last.sbAdicionaValorAColuna("CAIXAPOSTALCLI", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CaixaPostalCli)

                fnMontaDados.Last.sbAdicionaValorAColuna("RAMAL2", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Ramal2)
                fnMontaDados.Last.sbAdicionaValorAColuna("BAIRROCOB", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).BairroCob)
                fnMontaDados.Last.sbAdicionaValorAColuna("PAISCOB", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).PaisCob)
                fnMontaDados.Last.sbAdicionaValorAColuna("CAIXAPOSTALCOB", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).CaixaPostalCob)
                fnMontaDados.Last.sbAdicionaValorAColuna("AGENCIA", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Agencia)

                fnMontaDados.Last.sbAdicionaValorAColuna("REPRESCOMERCIAL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).RepresComercial)
                fnMontaDados.Last.sbAdicionaValorAColuna("NASCIMENTO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Nascimento)
                fnMontaDados.Last.sbAdicionaValorAColuna("ESCOLARIDADE", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Escolaridade)
                fnMontaDados.Last.sbAdicionaValorAColuna("NACIONALIDADE", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Nacionalidade)
                fnMontaDados.Last.sbAdicionaValorAColuna("CANCELAMENTO", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Cancelamento)

                fnMontaDados.Last.sbAdicionaValorAColuna("EMAIL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Email)
                fnMontaDados.Last.sbAdicionaValorAColuna("URL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Url)
                fnMontaDados.Last.sbAdicionaValorAColuna("FONE2", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Fone2)
                fnMontaDados.Last.sbAdicionaValorAColuna("FONE3", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Fone3)
                fnMontaDados.Last.sbAdicionaValorAColuna("FONE4", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Fone4)
                fnMontaDados.Last.sbAdicionaValorAColuna("EMAIL2", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Email2)
                fnMontaDados.Last.sbAdicionaValorAColuna("EMAIL3", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Email3)
                fnMontaDados.Last.sbAdicionaValorAColuna("RAMAL", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Ramal)
                fnMontaDados.Last.sbAdicionaValorAColuna("RAMAL3", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Ramal3)
                fnMontaDados.Last.sbAdicionaValorAColuna("RAMAL4", p_objRelatorioClienteSelecionado.Dados(intIndiceCadastros).Ramal4)

                ' Counts the record just placed, so the next iteration can tell whether the page
                ' has reached CONST_IntQtdLinhas.
                intContLinhas += 1
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates one page holding its page number and every named value column, each with its font,
    ''' position and alignment. Every page gets the same columns, so only the values added by
    ''' fnMontaDados differ from page to page.
    ''' </summary>
    Private Function fnMontaPagina(p_objRelatorioClienteSelecionado As basRelatorioClienteSelecionado, p_intNumPagina As Integer) As basDadoPagina
        Try
            'Cria uma linha
            fnMontaPagina = New basDadoPagina
            'Número da página
            fnMontaPagina.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 6, CStr(p_intNumPagina), FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Client data values sit at X 45 for the left-hand fields (rows Y 41 to 83) and at X
            ' 165 for the right-hand ones. They are level with the bold labels at X 3 and X 128 in
            ' fnMontaEstrutura.
            fnMontaPagina.sbAdicionaColuna("CODIGO", Color.Black, "ARIAL", 8, 45, 41, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NOMEFANTASIA", Color.Black, "ARIAL", 8, 45, 47, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CNPJCLI", Color.Black, "ARIAL", 8, 45, 53, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("INSCMUNICIPAL", Color.Black, "ARIAL", 8, 45, 59, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            ' Client address values fill Y 106 to 124, below the 94/101 band. Street, complement,
            ' city and postal code are on the left; number, district, country and postal box are
            ' on the right.
            fnMontaPagina.sbAdicionaColuna("ENDERECOCLI", Color.Black, "ARIAL", 8, 45, 106, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("COMPLEMENTO", Color.Black, "ARIAL", 8, 45, 112, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CIDADECLI", Color.Black, "ARIAL", 8, 45, 118, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CEPCLI", Color.Black, "ARIAL", 8, 45, 124, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)

            ' Contact values form a grid under the Y 141 headings: phones at X 3, extensions at X
            ' 45 and e-mails at X 85, on rows Y 147, 153, 159 and 165. The pairing is by row: FONE
            ' with RAMAL, FONE2 with RAMAL2, and so on.
            fnMontaPagina.sbAdicionaColuna("FONE", Color.Black, "ARIAL", 8, 3, 147, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            ' Billing values fill Y 182 to 200, below the 170/177 band. The registration order
            ' here does not follow the rows, so each field's position has to be read from its
            ' coordinates.
            fnMontaPagina.sbAdicionaColuna("CIDADECOB", Color.Black, "ARIAL", 8, 45, 188, FontStyle.Regular, 0, 245, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("ENDCOBRANCA", Color.Black, "ARIAL", 8, 45, 182, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CEPCOB", Color.Black, "ARIAL", 8, 45, 194, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("BANCO", Color.Black, "ARIAL", 8, 45, 200, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("VENDEDOR", Color.Black, "ARIAL", 8, 25, 222, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)

            fnMontaPagina.sbAdicionaColuna("CLASSIFICACAO", Color.Black, "ARIAL", 8, 45, 65, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("PROFISSAO", Color.Black, "ARIAL", 8, 45, 71, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("SITUACAO", Color.Black, "ARIAL", 8, 165, 77, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NATURALIDADE", Color.Black, "ARIAL", 8, 45, 77, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("ESTADOCIVIL", Color.Black, "ARIAL", 8, 45, 83, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            ' OBSERVACAO is placed below its section band at (3, 239), under the 227/234 rules
            ' that enclose its heading.
            fnMontaPagina.sbAdicionaColuna("OBSERVACAO", Color.Black, "ARIAL", 8, 3, 239, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("INSCESTADUAL", Color.Black, "ARIAL", 8, 165, 41, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CTACONTABIL", Color.Black, "ARIAL", 8, 165, 47, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NUMERO", Color.Black, "ARIAL", 8, 165, 106, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("BAIRROCLI", Color.Black, "ARIAL", 8, 165, 112, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("PAISCLI", Color.Black, "ARIAL", 8, 165, 118, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CAIXAPOSTALCLI", Color.Black, "ARIAL", 8, 165, 124, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)

            fnMontaPagina.sbAdicionaColuna("RAMAL2", Color.Black, "ARIAL", 8, 45, 153, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("BAIRROCOB", Color.Black, "ARIAL", 8, 165, 182, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("PAISCOB", Color.Black, "ARIAL", 8, 165, 188, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CAIXAPOSTALCOB", Color.Black, "ARIAL", 8, 165, 194, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("AGENCIA", Color.Black, "ARIAL", 8, 165, 200, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)

            fnMontaPagina.sbAdicionaColuna("REPRESCOMERCIAL", Color.Black, "ARIAL", 8, 135, 222, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NASCIMENTO", Color.Black, "ARIAL", 8, 165, 53, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("ESCOLARIDADE", Color.Black, "ARIAL", 8, 165, 59, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NACIONALIDADE", Color.Black, "ARIAL", 8, 165, 65, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("CANCELAMENTO", Color.Black, "ARIAL", 8, 165, 71, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)

            fnMontaPagina.sbAdicionaColuna("EMAIL", Color.Black, "ARIAL", 8, 85, 147, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("URL", Color.Black, "ARIAL", 8, 100, 165, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("FONE2", Color.Black, "ARIAL", 8, 3, 153, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("FONE3", Color.Black, "ARIAL", 8, 3, 159, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("FONE4", Color.Black, "ARIAL", 8, 3, 165, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("EMAIL2", Color.Black, "ARIAL", 8, 85, 153, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("EMAIL3", Color.Black, "ARIAL", 8, 85, 159, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("RAMAL", Color.Black, "ARIAL", 8, 45, 147, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("RAMAL3", Color.Black, "ARIAL", 8, 45, 159, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("RAMAL4", Color.Black, "ARIAL", 8, 45, 165, FontStyle.Regular, 0, 4, enmAlinVertical.Centro, enmAlinHorizontal.Esquerda, 0)


        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
