' Builds the DAMDFE printout for a road-cargo MDF-e and sends it through the Impressao library,
' either to a printer or preview, or to a PDF file. The public methods accept either the
' authorised mdfeProc XML or an already filled basDAMDFE; XML input is first flattened into a
' basDAMDFE by fnXmlToMDFE. From there fnMontaImpressao sets up an A4 portrait job.
' fnMontaEstrutura adds the fixed boxes, lines, captions and header values, and fnMontaDados
' spreads the driver rows over pages of five, creating each page with fnMontaPagina and putting
' the barcode and QR code on the first page only. The two class fields carry the print job and the
' printer between the steps of one call, so a single instance cannot serve overlapping calls.
Imports System.Xml.Linq

Public Class negDAMDFE

    ''' <summary>
    ''' Print job returned by fnMontaImpressao. It stays in the field after the call and is replaced
    ''' by the next print or PDF request.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Printer object created at the start of each public print or PDF method and set to Nothing
    ''' after a successful output. If the output throws, it stays set until the next call replaces
    ''' it.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum number of driver rows per page in fnMontaDados; the sixth row on a page opens a new
    ''' page.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 5
    ''' <summary>
    ''' Left and top margins handed to the print configuration in fnMontaImpressao, in the same
    ''' units as the 210 by 297 page size.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5
    ''' <summary>
    ''' Prepares no state; the printer object is created per call by each public method.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Imprime uma DAMDFE de produto
    ''' </summary>
    Public Sub sbImprimir(ByVal p_xmlMDFE As XDocument, ByVal p_blnVisualizar As Boolean)
        ' Parses the XML into a basDAMDFE, builds the job and prints it. p_blnVisualizar becomes
        ' the configuration's Preview flag, and the print dialog flag is set to True on every
        ' path. Any exception raised while parsing or printing reaches the caller.
        Try

            'Instancia a classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'monta a impressão
            objImpressao = fnMontaImpressao(fnXmlToMDFE(p_xmlMDFE), p_blnVisualizar)

            'imprimir
            objNegImpressao.sbImprimir(objImpressao)

            'libera a negImpressao
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same flow as sbImprimir but writes the job to a PDF at p_strCaminho; preview is
    ''' passed as False.
    ''' </summary>
    Public Sub sbGerarPDF(ByVal p_xmlMDFE As XDocument, ByVal p_strCaminho As String)
        Try

            'Instancia a classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'monta a impressão
            objImpressao = fnMontaImpressao(fnXmlToMDFE(p_xmlMDFE), False)

            'imprimir
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            'libera a negImpressao
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Converte o xml na classe que será usada pela dll de danfe
    ''' </summary>
    Private Function fnXmlToMDFE(ByVal p_xmlMDFE As XDocument) As basDAMDFE
        ' Reads the authorised mdfeProc document (MDFe plus protMDFe) into header fields and one
        ' row per driver. When an element is absent, the axis .Value returns Nothing. Only
        ' infAdic, qCTe, qNFe and infANTT are checked before use. Every other element is read
        ' unguarded, for example chMDFe, which formatarChave calls Substring on.
        Try
            Dim DadosMDFE As New basDAMDFE
            ' Company object for the configured company and user; it is used here only to look up
            ' the logo file name.
            Dim negEmpresa As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' Serialises the document and reparses it with the MDF-e namespace URI removed. The
            ' elements then carry no namespace, so unqualified axis names such as <mdfeProc> match
            ' them; without this step every lookup below would return nothing. The caller's
            ' document is not modified.
            Dim varXmlMDFE As XDocument = XDocument.Parse(p_xmlMDFE.ToString().Replace("http://www.portalfiscal.inf.br/mdfe", ""))

            'Cabeçalho 
            DadosMDFE.Cabecalho = New basCabecalhoDAMDFE With {
                .NomeEmpresa = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<xFant>.Value,
                .CNPJ = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<CNPJ>.Value),
                .IE = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<IE>.Value,
                .RNTRC = "",
                .Serie = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<ide>.<serie>.Value,
                .Numero = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<ide>.<nMDF>.Value,
                .Folha = "1/1",
                .DatahoraEmissao = CDate(varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<ide>.<dhEmi>.Value).ToString("dd/MM/yyyy HH:mm:ss"),
                .UFCarreg = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<ide>.<UFIni>.Value,
                .UFDEscarreg = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<ide>.<UFFim>.Value,
                .Tipo = "Modelo Rodoviário de Carga",
                .Peso = sa_glo_FuncoesGlobais.Globais.fnFormataValor(varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<tot>.<qCarga>.Value, 2),
                .Protocolo = varXmlMDFE.<mdfeProc>.<protMDFe>.<infProt>.<nProt>.Value & " - " & CDate(varXmlMDFE.<mdfeProc>.<protMDFe>.<infProt>.<dhRecbto>.Value).ToString("dd/MM/yyyy HH:mm:ss zzz"),
                .Chave = formatarChave(varXmlMDFE.<mdfeProc>.<protMDFe>.<infProt>.<chMDFe>.Value),
                .Responsavel = "",
                .Fornecedor = "",
                .Comprovante = "",
                .QtdCte = 0,
                .QtdNFe = 0,
                .CodigoDeBarras = varXmlMDFE.<mdfeProc>.<protMDFe>.<infProt>.<chMDFe>.Value,
                .QRCode = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFeSupl>.<qrCodMDFe>.Value
                }
            ' Logo path = root of the drive the application starts from, then a fixed folder pair,
            ' then the file name returned for the configured company. For example, an application
            ' started from a folder on C: resolves under C:\ whatever its own folder depth.
            DadosMDFE.Cabecalho.Imagem = IO.Path.Combine(IO.Path.GetPathRoot(Application.StartupPath), "Elroro", "imagem", negEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa))
            ' Starts empty so that the two optional notes below can be appended in order.
            DadosMDFE.Cabecalho.Observacoes = ""

            ' The fiscal note comes first and ends with a line break, then the complementary note
            ' is appended. With both present as "A" and "B" the result is "A", a newline, then
            ' "B"; with only infCpl it is just "B". Each check tests the infAdic parent first.
            If varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.Value IsNot Nothing AndAlso varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.<infAdFisco>.Value IsNot Nothing Then
                DadosMDFE.Cabecalho.Observacoes = DadosMDFE.Cabecalho.Observacoes & varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.<infAdFisco>.Value & vbNewLine
            End If
            If varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.Value IsNot Nothing AndAlso varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.<infCpl>.Value IsNot Nothing Then
                DadosMDFE.Cabecalho.Observacoes = DadosMDFE.Cabecalho.Observacoes & varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infAdic>.<infCpl>.Value
            End If

            ' First address line joins street, number and complement with ", ". A missing xCpl
            ' adds nothing, so the line then ends with a trailing ", ".
            DadosMDFE.Cabecalho.Endereco1 = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<xLgr>.Value & ", "
            DadosMDFE.Cabecalho.Endereco1 = DadosMDFE.Cabecalho.Endereco1 & varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<nro>.Value & ", "
            DadosMDFE.Cabecalho.Endereco1 = DadosMDFE.Cabecalho.Endereco1 & varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<xCpl>.Value

            ' Second address line reads city, " - ", state, then "  CEP.: " and the postal code as
            ' formatted by the global helper.
            DadosMDFE.Cabecalho.Endereco2 = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<xMun>.Value & " - "
            DadosMDFE.Cabecalho.Endereco2 = DadosMDFE.Cabecalho.Endereco2 & varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<UF>.Value & "  CEP.: "
            DadosMDFE.Cabecalho.Endereco2 = DadosMDFE.Cabecalho.Endereco2 & sa_glo_FuncoesGlobais.Globais.fnFormataCEP(varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<emit>.<enderEmit>.<CEP>.Value)

            ' Both totals keep the default 0 set in the header initialiser when the XML omits
            ' them.
            If varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<tot>.<qCTe>.Value IsNot Nothing Then
                DadosMDFE.Cabecalho.QtdCte = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<tot>.<qCTe>.Value
            End If

            If varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<tot>.<qNFe>.Value IsNot Nothing Then
                DadosMDFE.Cabecalho.QtdNFe = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<tot>.<qNFe>.Value
            End If

            ' Adds one row per condutor element under the traction vehicle, in document order.
            ' Placa and RNTRCItem start empty, and only the first row gets them filled below.
            DadosMDFE.Dados = New List(Of basDadosDAMDFE)
            For intCont As Integer = 0 To varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<veicTracao>.<condutor>.Count - 1
                DadosMDFE.Dados.Add(New basDadosDAMDFE With {
                    .Nome = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<veicTracao>.<condutor>(intCont).<xNome>.Value,
                    .CPF = sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<veicTracao>.<condutor>(intCont).<CPF>.Value),
                    .Placa = "",
                    .RNTRCItem = ""
                    })
            Next

            ' First needs at least one condutor. With none it throws, and the whole conversion
            ' fails. Later rows keep an empty plate, so the plate prints only on the first driver
            ' line.
            DadosMDFE.Dados.First.Placa = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<veicTracao>.<placa>.Value

            ' RNTRC is used only when infANTT and its RNTRC child both exist. It then goes to the
            ' first row and to the header's RNTRC field; otherwise the header keeps the empty
            ' string from the initialiser.
            If varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<infANTT>.Value IsNot Nothing AndAlso varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<infANTT>.<RNTRC>.Value IsNot Nothing Then
                DadosMDFE.Dados.First.Placa = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<veicTracao>.<placa>.Value
                DadosMDFE.Dados.First.RNTRCItem = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<infANTT>.<RNTRC>.Value
                DadosMDFE.Cabecalho.RNTRC = varXmlMDFE.<mdfeProc>.<MDFe>.<infMDFe>.<infModal>.<rodo>.<infANTT>.<RNTRC>.Value
            End If

            Return DadosMDFE
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Splits the access key into eleven 4-character groups separated by single spaces, so 44
    ''' characters become 54. A key shorter than 44 characters makes Substring throw, characters
    ''' past the 44th are dropped, and Nothing raises a NullReferenceException.
    ''' </summary>
    Private Function formatarChave(ByVal chave As String) As String
        Return chave.Substring(0, 4) & " " & chave.Substring(4, 4) & " " & chave.Substring(8, 4) & " " & chave.Substring(12, 4) & " " & chave.Substring(16, 4) & " " & chave.Substring(20, 4) & " " & chave.Substring(24, 4) & " " & chave.Substring(28, 4) & " " & chave.Substring(32, 4) & " " & chave.Substring(36, 4) & " " & chave.Substring(40, 4)
    End Function

    ''' <summary>
    ''' Imprime uma DAMDFE de produto
    ''' </summary>
    Public Sub sbImprimir(ByVal p_objDAMDFE As basDAMDFE, _
                          ByVal p_blnVisualizar As Boolean)
        ' Overload for callers that already hold a filled basDAMDFE. It skips the XML step and
        ' otherwise runs the same build-and-print sequence, so any Responsavel, Fornecedor or
        ' Comprovante values the caller set will be printed.
        Try

            'Instancia a classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'monta a impressão
            objImpressao = fnMontaImpressao(p_objDAMDFE, p_blnVisualizar)

            'imprimir
            objNegImpressao.sbImprimir(objImpressao)

            'libera a negImpressao
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' PDF counterpart of the basDAMDFE overload, with preview passed as False.
    ''' </summary>
    Public Sub sbGerarPDF(ByVal p_objDAMDFE As basDAMDFE, ByVal p_strCaminho As String)
        Try

            'Instancia a classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'monta a impressão
            objImpressao = fnMontaImpressao(p_objDAMDFE, False)

            'imprimir
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            'libera a negImpressao
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Combines configuration, fixed layout and page data into one basImpressao. The size of 210
    ''' wide by 297 high in portrait matches A4 in millimetres. The local objImpressao hides the
    ''' class field of the same name; the caller stores the returned object in that field. Structure
    ''' and data both read only from p_objDAMDFE, so their order does not matter.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objDAMDFE As basDAMDFE, ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try

            Dim objImpressao As New Impressao.basImpressao
            With objImpressao.Configuracao
                .Preview = p_blnVisualizar
                .ExibeDialogo = True
                .Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                With .Tamanho
                    .Altura = 297
                    .Largura = 210
                End With
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With
            objImpressao.Estrutura = fnMontaEstrutura(p_objDAMDFE)
            objImpressao.Dados = fnMontaDados(p_objDAMDFE)

            'Retorna o objeto de impressão
            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Adds the content shared by all pages: logo, shaded boxes, divider lines, captions and header
    ''' values. Each sbAdicionaTexto call appends a text element, and the
    ''' Textos.Last.sbAdicionaValor call after it fills that element. The two calls must stay
    ''' paired; a text inserted between them would receive the wrong value.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objDAMDFE As basDAMDFE) As Impressao.basEstrutura

        Try

            'Instancia o objeto
            Dim objEstrutura As New Impressao.basEstrutura

            'logotipo
            objEstrutura.sbAdicionaImagem(p_objDAMDFE.Cabecalho.Imagem, 20, 20, 0, 0, 100, False)

            'Quadro empresa
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"), 0, 12, 45, 0, 30, New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"))
            ' Every box here passes the same colour string twice, once as the first argument and
            ' once as the last.
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"), 0, 12, 13, 46, 30, New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"))


            'Quadro Série
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"), 0, 12, 35, 60, 30, New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"))

            'quadro dados da nota
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"), 0, 12, 17, 96, 30, New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"))
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"), 0, 12, 21, 114, 30, New System.Drawing.ColorConverter().ConvertFromString("#ffc2e3fe"))


            'variáveis das caixas alta
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"), 0, 12, 20, 0, 57, New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"))
            ' Three grey boxes start at 0, 21 and 42, just left of the CTe count, NFe count and
            ' weight texts at 1, 22 and 43 further down.
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"), 0, 12, 20, 21, 57, New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"))
            objEstrutura.sbAdicionaRetangulo(New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"), 0, 12, 35, 42, 57, New System.Drawing.ColorConverter().ConvertFromString("#ffeeeeee"))

            'linhas de divisão
            objEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 0, 112, 77, 112)
            ' Each rule gives two end points with equal second coordinates. The first two split
            ' the line at 112 into a left part ending at 77 and a right part starting at 83,
            ' leaving a gap where the two columns meet.
            objEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 83, 112, 195, 112)
            objEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 0, 157, 90, 157)
            ' Full-width rule from 0 to 195, the same span as the widest text in this layout.
            objEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 0, 189, 195, 189)


            ''textos de dados

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 22, 2, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Sets the value of the text element just added above.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.NomeEmpresa)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 22, 6, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Endereco1)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 22, 10, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Endereco2)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 22, 14, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 31, 14, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.CNPJ)
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 58, 14, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("IE:")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 62, 14, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.IE)
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 86, 14, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RNTRC:")
            ' Prints blank unless fnXmlToMDFE found infANTT with an RNTRC child, or a caller
            ' filled the field.
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 98, 14, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.RNTRC)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 24, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DAMDFE")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 15, 24, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("- Documento Auxiliar de Manifesto Eletrônico de Documentos Fiscais")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 1, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Modelo")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 16, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Série")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 29, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Número")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 1, 38, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Fixed model text; it is not read from the XML.
            objEstrutura.Textos.Last.sbAdicionaValor("58")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 16, 38, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Serie)
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 29, 38, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Numero)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 47, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("FL")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 46, 38, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Prints the sheet text exactly as stored in the header; when built from XML it is
            ' 1/1, and the page count from fnMontaDados does not change it.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Folha)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 61, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Data e Hora de Emissão")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 61, 38, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.DatahoraEmissao)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 97, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("UF Carreg.")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 97, 38, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.UFCarreg)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 115, 33, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("UF Descarreg.")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 115, 38, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.UFDEscarreg)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 50, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Tipo)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 1, 60, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Qtd. CTe")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 1, 65, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' QtdCte and QtdNFe are passed to sbAdicionaValor as they are. When built from XML
            ' they are either the totals from the XML or the initial 0.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.QtdCte)
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 22, 60, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Qtd. NFe")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 22, 65, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.QtdNFe)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 43, 60, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Peso Total (Kg)")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 43, 65, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Peso)

            ' Caption only; no value text is written in this area.
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 50, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Controle do Fisco")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 80, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Protocolo de Autorização")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 85, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Protocolo)


            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 80, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Chave de Acesso")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 85, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Chave holds the spaced form produced by formatarChave, while the unspaced key is
            ' kept in CodigoDeBarras for the barcode.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Chave)
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 90, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("consulte em")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 103, 90, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Fixed consultation address printed as plain text next to "consulte em".
            objEstrutura.Textos.Last.sbAdicionaValor("https://dfe-portal.svrs.rs.gov.br/MDFe/consulta")


            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 100, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Condutor")


            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 100, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Veículo")
            ' Captions for the driver table. Their first coordinates 0, 30, 83 and 120 match the
            ' PLACA, RNTRCITEM, CPF and NOME columns in fnMontaPagina. The captions sit at 108,
            ' just above the data row at 115.
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 108, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Placa")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 30, 108, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RNTRC")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 83, 108, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CPF")
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 120, 108, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nome")

            ' Toll-voucher section. fnXmlToMDFE sets Responsavel, Fornecedor and Comprovante to
            ' empty strings, so from XML only these captions show.
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 145, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Vale Pedágio")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 153, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Responsável")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 30, 153, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Fornecedor")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 60, 153, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nº comprovante")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 185, System.Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Observações")

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 9, 0, 195, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 195, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Observacoes)

            ' Voucher values at 160, under the captions at 153, in the same three columns 0, 30
            ' and 60.
            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 0, 160, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 195, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Responsavel)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 30, 160, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 195, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Fornecedor)

            objEstrutura.sbAdicionaTexto(System.Drawing.Color.Black, "ARIAL", 8, 60, 160, System.Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 195, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDAMDFE.Cabecalho.Comprovante)
            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Turns the driver list into pages. The first page is created before the loop, so even an
    ''' empty list yields one page that still carries the column definitions and the codes.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objDAMDFE As basDAMDFE) As List(Of Impressao.basDadoPagina)

        Try

            'Instancia a lista de dados de página
            Dim objdadosPagina As New List(Of Impressao.basDadoPagina)

            'Instancia a primeira página
            Dim intNumPagina As Integer = 1
            ' Number of rows already placed on the current, last page.
            Dim intLinha As Integer = 0

            'Adiciona primeira página na lista
            objdadosPagina.Add(fnMontaPagina(p_objDAMDFE, intNumPagina))

            ' Example with 7 drivers: rows 0 to 4 fill page 1. At intCont = 5, intLinha has
            ' reached 5, so page 2 is added, the counter resets, and rows 5 and 6 go there. The
            ' page count works out to the row count divided by 5, rounded up, with a minimum of 1.
            For intCont As Integer = 0 To p_objDAMDFE.Dados.Count - 1
                'Caso tenha chegado ao limite de linha, cria uma nova página
                If intLinha >= CONST_IntQtdLinhas Then
                    'Incrementa o contador de páginas
                    intNumPagina = intNumPagina + 1

                    'Adiciona a página na lista
                    objdadosPagina.Add(fnMontaPagina(p_objDAMDFE, intNumPagina))

                    'Zera o contador de linhas
                    intLinha = 0
                End If


                'Dados
                objdadosPagina.Last.sbAdicionaValorAColuna("PLACA", p_objDAMDFE.Dados(intCont).Placa)
                ' Column keys must be spelled exactly as registered in fnMontaPagina for the
                ' values to land in their columns.
                objdadosPagina.Last.sbAdicionaValorAColuna("RNTRCITEM", p_objDAMDFE.Dados(intCont).RNTRCItem)
                objdadosPagina.Last.sbAdicionaValorAColuna("CPF", p_objDAMDFE.Dados(intCont).CPF)
                objdadosPagina.Last.sbAdicionaValorAColuna("NOME", p_objDAMDFE.Dados(intCont).Nome)


                'Contador de linha
                intLinha = intLinha + 1
            Next

            ' The barcode and the QR code are added to the first page only. Trim is called
            ' directly on both fields, so a Nothing value throws. From XML, CodigoDeBarras is the
            ' raw chMDFe value, encoded as Code128 C.
            If p_objDAMDFE.Cabecalho.CodigoDeBarras.Trim <> "" Then
                objdadosPagina.First.sbAdicionaCodigoDeBarra(Impressao.basCodigoDeBarra.enmTipoCodigo.Code128C, p_objDAMDFE.Cabecalho.CodigoDeBarras, 17, 120, 80, 57, False)
            End If

            ' The QR content comes from infMDFeSupl/qrCodMDFe when built from XML and is skipped
            ' only when it trims to an empty string.
            If p_objDAMDFE.Cabecalho.QRCode.Trim <> "" Then
                objdadosPagina.First.sbAdicionaCodigoDeBarra(Impressao.basCodigoDeBarra.enmTipoCodigo.QRCode, p_objDAMDFE.Cabecalho.QRCode, 50, 50, 145, 0, False)
            End If
            'Retorna a lista de dados de página
            Return objdadosPagina

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns a fresh page with four column definitions, all at 115 and at first coordinates 0,
    ''' 30, 83 and 120, under the captions from fnMontaEstrutura. Each page gets its own column set,
    ''' so a page added in fnMontaDados starts with no values.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objDAMDFE As basDAMDFE, ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try
            Dim objPagina As New Impressao.basDadoPagina

            objPagina.sbAdicionaColuna("PLACA", Drawing.Color.Black, "ARIAL", 9, 0, 115, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("RNTRCITEM", Drawing.Color.Black, "ARIAL", 9, 30, 115, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("CPF", Drawing.Color.Black, "ARIAL", 9, 83, 115, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objPagina.sbAdicionaColuna("NOME", Drawing.Color.Black, "ARIAL", 9, 120, 115, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            Return objPagina

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
