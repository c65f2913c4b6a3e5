' Turns a basNotaDP into an A4 print job for a printer, a PDF file or a preview window. Each
' public entry point stores the note type in enmTipoNota, then fnMontaImpressao fills the page
' configuration and calls three builders: the #key substitution table, the header structure and
' the page list. fnMontaDados begins with a first page, wraps each item description, opens
' continuation pages when rows run out and appends the grand total to the last page. The header
' and first-page builders read enmTipoNota to pick logos and a separate RADIO_BRIVIDOR_CLUBE
' layout, so it must be set before they run.
Imports Impressao
Imports sa_glo_FuncoesGlobais

''' <summary>
''' The fields below carry state through a single build. Each entry point overwrites enmTipoNota,
''' objNegImpressao and objImpressao, and fnMontaImpressao resets intQtMaximaLinhas. Two builds
''' interleaved on one instance would therefore read each other's note type and row budget, so calls
''' on one instance have to run one after another.
''' </summary>
Public Class negRelatorioNotaDP

#Region "Variaveis Globais"

    'Objeto da estrutura do documento   
    Dim objImpressao As basImpressao

    ''' <summary>
    ''' Output engine for the current call. Each entry point creates a new one and sets it back to
    ''' Nothing once the job has been handed over and the call returned normally. If an exception is
    ''' raised, the field keeps the reference until the next call replaces it.
    ''' </summary>
    Dim objNegImpressao As NegImprimir
    ''' <summary>
    ''' Note type chosen by the caller. fnMontaImpressao reads it for the left border,
    ''' fnMontaEstrutura for logos and header texts, and fnMontaPrimeiraPagina for box layout and
    ''' labels. That is why every entry point assigns it before calling fnMontaImpressao.
    ''' </summary>
    Dim enmTipoNota As enm_TipoNotaDp

    ''' <summary>
    ''' Row budget of the page fnMontaDados is filling. fnMontaImpressao resets it to 10 for the
    ''' first page, and it is raised to 62 the first time a continuation page opens. Because it is a
    ''' field and not a local, that reset is what stops a second build on the same instance from
    ''' starting its first page with 62 rows.
    ''' </summary>
    Dim intQtMaximaLinhas As Integer

    'variaveis fixas
    Const CONST_IntLimiteDescricao As Integer = 44

    'Posição inicial da impressao
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5

#End Region

#Region "Impressao"

    ''' <summary>
    ''' Builds the job and passes it to NegImprimir.sbImprimir. This is the only entry point whose
    ''' caller decides Configuracao.Preview through p_blnVisualizar; sbGerarPDF and sbVisualizar
    ''' build with False.
    ''' </summary>
    Sub sbImprimir(p_objNotaDP As basNotaDP, p_enmTipo As enm_TipoNotaDp, p_blnVisualizar As Boolean)

        Try

            ' Must come before fnMontaImpressao, because the border, logos, header texts and
            ' first-page layout are all chosen from this value while the job is built.
            enmTipoNota = p_enmTipo
            objNegImpressao = New NegImprimir()
            ' The result is stored in the objImpressao field, so the most recent job stays
            ' reachable on the instance after the call returns.
            objImpressao = fnMontaImpressao(p_objNotaDP, p_blnVisualizar)

            ' Any exception, whether raised while building the job or while printing, reaches the
            ' Catch below and is rethrown to the caller. Nothing is printed unless the whole job
            ' was built first.
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Same build path as sbImprimir with preview off. The finished job goes to
    ''' NegImprimir.sbImprimirPdf together with the path the caller supplied in p_strCaminho.
    ''' </summary>
    Sub sbGerarPDF(p_objNotaDP As basNotaDP, p_enmTipo As enm_TipoNotaDp, p_strCaminho As String)
        Try

            enmTipoNota = p_enmTipo
            objNegImpressao = New NegImprimir()

            objImpressao = fnMontaImpressao(p_objNotaDP, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Builds the job with preview off and shows it in a modal frmVisualizar instead of sending it
    ''' to an engine. ShowDialog blocks until the user closes the form, so the method returns only
    ''' after the window is gone.
    ''' </summary>
    Sub sbVisualizar(p_objNotaDP As basNotaDP, p_enmTipo As enm_TipoNotaDp)

        Try
            enmTipoNota = p_enmTipo
            objNegImpressao = New NegImprimir()

            objImpressao = fnMontaImpressao(p_objNotaDP, False)

            ' The form receives the finished basImpressao through its constructor, so the whole
            ' job, including every page and the totals, must be built before the window opens.
            Dim formVisualizar As frmVisualizar = New frmVisualizar(objImpressao)
            formVisualizar.ShowDialog()
            ' A form shown with ShowDialog is hidden, not disposed, when it closes. This explicit
            ' Dispose is what releases its resources once ShowDialog has returned.
            formVisualizar.Dispose()

            objNegImpressao = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region "Monta Impressao"

    ''' <summary>
    ''' Assembles the complete job in one fixed sequence: page size, borders and flags first, then
    ''' the substitution table, the structure and the page data. p_blnVisualizar only affects
    ''' Preview. ExibeDialogo is set to True whatever the caller passes, so every entry point
    ''' requests it.
    ''' </summary>
    Private Function fnMontaImpressao(p_objNotaDP As basNotaDP, p_blnVisualizar As Boolean) As basImpressao

        Try

            ' This local hides the objImpressao field of the same name. The field changes only
            ' when an entry point assigns the returned value, not while the job is being assembled
            ' here.
            Dim objImpressao = New basImpressao()
            ' First-page row budget. fnMontaDados raises it to 62 when it opens the first
            ' continuation page, so this reset must stay ahead of the fnMontaDados call. Otherwise
            ' a reused instance would start with the old value.
            intQtMaximaLinhas = 10

            objImpressao.Configuracao.Preview = p_blnVisualizar
            objImpressao.Configuracao.ExibeDialogo = True
            objImpressao.Configuracao.Orientacao = 0

            ' Height 297 and width 210 are the A4 sizes in millimetres. The layout below reaches x
            ' 200 and y 285, so with a left border of 5 (or 3) and a top border of 5 the content
            ' ends at 205 and 290, inside the sheet.
            objImpressao.Configuracao.Tamanho.Altura = 297
            objImpressao.Configuracao.Tamanho.Largura = 210

            ' RADIO_BRIVIDOR_CLUBE gets a left border of 3 instead of 5. Its first page adds a
            ' 4-wide column at x 0 for the ANUNCIANTE and CO-RESPONSÁVEL labels, and shifts
            ' the other boxes to start at x 4.
            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then
                objImpressao.Configuracao.BordaEsquerda = 5
            Else
                objImpressao.Configuracao.BordaEsquerda = 3
            End If

            ' The top border is the same 5 for every note type. Only the left border depends on
            ' the type, as set just above.
            objImpressao.Configuracao.BordaSuperior = 5

            ' Maps each #key written into texts to a header value. The structure uses #Endereco
            ' through #InscEstad and #NumFatura, and the first page also writes #NumFatura in its
            ' texts.
            objImpressao.Configuracao.PadroesDeSubstituicao = fnMontaMatrizDeSubstituicao(p_objNotaDP)
            ' fnMontaEstrutura supplies the header elements of the job: logos, issuer block and
            ' title. fnMontaDados supplies the page list with boxes, labels, header values and
            ' item rows.
            objImpressao.Estrutura = fnMontaEstrutura(p_objNotaDP)
            objImpressao.Dados = fnMontaDados(p_objNotaDP)

            Return objImpressao

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Lista que define os valores que substituiram as chaves 
    ''' da estrutura do relatório 
    ''' </summary>
    ''' <returns>matriz de substituição</returns>
    ''' <remarks></remarks>
    Private Function fnMontaMatrizDeSubstituicao(p_objNotaDP As basNotaDP) As basPadroesDeSubstituicao

        Try

            ' Each entry is added empty and then filled through Padrao.Last(). Every Chave/Valor
            ' pair must therefore be set right after its Add, before the next Add moves Last() to
            ' a new entry.
            Dim ObjMatriz As New basPadroesDeSubstituicao

            'EndereçoDePrestador
            ObjMatriz.Padrao.Add(New basPadrao)
            ' Keys are literal tokens that must match the placeholders in fnMontaEstrutura
            ' exactly. For example, the issuer line "#Endereco, #Numero - #Bairro - CEP.: #CEP -
            ' #Cidade - #UF" receives SubsEndereco, SubsNumero, SubsBairro, SubsCEP, SubsCidade
            ' and SubsUF from these first six entries.
            ObjMatriz.Padrao.Last().Chave = "#Endereco"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsEndereco

            'Numero
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#Numero"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsNumero

            'Bairro
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#Bairro"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsBairro

            'CEP
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#CEP"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsCEP

            'Cidade
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#Cidade"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsCidade

            'UF
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#UF"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsUF

            'Fax
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#Fax"
            ' #Fax and #Telefones fill the bold "Fones: #Telefones - Fax: #Fax" line of the issuer
            ' block.
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsFax

            'Telefones
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#Telefones"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsTelefones

            'CNPJ
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#CNPJ"

            ' fnFormataCPFouCNPJ is tried first. If it throws, the Catch stores the unformatted
            ' SubsCNPJ instead, so a number the formatter rejects still prints and does not abort
            ' the job. The #CNPJ entry already exists when this runs, so only its value depends on
            ' the outcome.
            Try
                'formato de cnpj 99.999.999/9999-99
                ObjMatriz.Padrao.Last().Valor = Globais.fnFormataCPFouCNPJ(p_objNotaDP.Cabecalho.SubsCNPJ)

            Catch ex As Exception
                ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsCNPJ
            End Try

            'Inscrição Municipal
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#InscMun"
            ' #InscMun and #InscEstad complete the "C.N.P.J.: #CNPJ - INSC. MUN.: #InscMun - INSC.
            ' ESTAD.: #InscEstad" line of the issuer block.
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsInscMun

            'Inscrição Estadual
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#InscEstad"
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsInscEstad

            'NÚMERO FATURA
            ObjMatriz.Padrao.Add(New basPadrao)
            ObjMatriz.Padrao.Last().Chave = "#NumFatura"
            ' #NumFatura is used in more places than any other key. The structure shows it under
            ' "NÚMERO" for every type. The first page writes it in the receipt strip as "Nº
            ' #NumFatura" for every type, and in the vertical form-control text only for
            ' RADIO_BRIVIDOR_CLUBE.
            ObjMatriz.Padrao.Last().Valor = p_objNotaDP.Cabecalho.SubsNumFatura


            Return ObjMatriz

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Define a estrutura fixa do relatório 
    ''' </summary>
    ''' <returns>Objeto Estrutura</returns>
    ''' <remarks></remarks>
    Private Function fnMontaEstrutura(p_objNotaDP As basNotaDP) As basEstrutura

        Try

            Dim objEstrutura = New basEstrutura()

            ' Each Case adds two images from the project resources, one marked Adicional and one
            ' marked Logo, with numeric arguments that differ per type. Some types draw the same
            ' resource twice; DIARIO_DE_DALRARIA, TV_CLUBE_PARAIBA and TV_QUAVALIA use two
            ' different ones. Only the DIARIO_DE_DALRARIA Adicional image passes False as the last
            ' argument. A type with no Case here gets no images, but the rest of the header is
            ' still built.
            Select Case enmTipoNota
                Case enm_TipoNotaDp.DIARIO_DE_DALRARIA
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.LogoDiarioDeDalraria, 12, 100, 0, 0, 100, False)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.LogoGarneNo, 80, 150, 20, 150, 20, True)
                Case enm_TipoNotaDp.TV_CLUBE
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.logoTVCLUBE, 13, 50, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.logoTVCLUBE, 38, 150, 25, 173.5, 20, True)
                Case enm_TipoNotaDp.TV_CLUBE_PARAIBA
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.TV_Clube_Paraiba_2, 13, 50, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.TV_Clube_Paraiba, 100, 150, 25, 145, 20, True)
                Case enm_TipoNotaDp.ZENDARIA
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_ZENDARIA, 12, 40, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_ZENDARIA, 80, 160, 15, 150, 20, True)
                Case enm_TipoNotaDp.RADIO_QUAVALIA
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_RADIO_QUAVALIA, 14, 32, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_RADIO_QUAVALIA, 60, 110, 45, 160, 20, True)
                Case enm_TipoNotaDp.RADIO_CLUBE
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_Clube_FM, 12, 40, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_Clube_FM, 80, 120, 35, 150, 20, True)
                Case enm_TipoNotaDp.RADIO_CLUBE_PB
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_CLUBE_FM_PB, 12, 33, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_CLUBE_FM_PB, 80, 120, 35, 150, 20, True)
                Case enm_TipoNotaDp.TV_QUAVALIA
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_TvQuavalia2, 13, 45, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_TvQuavalia, 100, 130, 35, 150, 20, True)
                Case enm_TipoNotaDp.RADIO_BRIVIDOR
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_RadioBrividor, 14, 30, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.Logo_RadioBrividor, 120, 180, 10, 150, 20, True)
                Case enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE
                    'Adicional
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_RADIO_BRIVIDOR_CLUBE, 14, 60, 0, 0, 100, True)
                    'Logo
                    objEstrutura.sbAdicionaImagem(My.Resources.LOGO_RADIO_BRIVIDOR_CLUBE, 60, 190, 5, 150, 20, True)
            End Select

            'Razão Social
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 12, 0, 15, FontStyle.Bold, )
            ' Structure texts are created by sbAdicionaTexto, and their content is then set on
            ' Textos.Last() by sbAdicionaValor, so each pair must stay adjacent. The company name
            ' goes at 12 pt bold at y 15. The smaller issuer lines follow 4 units apart, at y 20,
            ' 24, 28 and 32.
            objEstrutura.Textos.Last().sbAdicionaValor(p_objNotaDP.Cabecalho.RazaoSocial)

            'c.n.a.e
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 0, 20, FontStyle.Regular, )
            objEstrutura.Textos.Last().sbAdicionaValor("C.N.A.E:")
            ' The CNAE value is a separate element at x 12, on the same y 20 line as its
            ' "C.N.A.E:" label at x 0.
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 12, 20, FontStyle.Regular, )
            objEstrutura.Textos.Last().sbAdicionaValor(p_objNotaDP.Cabecalho.CNAE)

            'Endereço
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 0, 24, FontStyle.Regular, )
            ' Literal text with #keys. The substitution table replaces them with the Subs* values,
            ' so the whole address prints as one line.
            objEstrutura.Textos.Last().sbAdicionaValor("#Endereco, #Numero - #Bairro - CEP.: #CEP - #Cidade - #UF")

            'Fones - Fax
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 0, 28, FontStyle.Bold, )
            objEstrutura.Textos.Last().sbAdicionaValor("Fones: #Telefones - Fax: #Fax")

            'CNPJ - Inscri
            objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 0, 32, FontStyle.Regular, )
            ' #CNPJ arrives already formatted by fnMontaMatrizDeSubstituicao, or raw if formatting
            ' threw.
            objEstrutura.Textos.Last().sbAdicionaValor("C.N.P.J.: #CNPJ - INSC. MUN.: #InscMun - INSC. ESTAD.: #InscEstad")


            ' This header is used for every type except RADIO_BRIVIDOR_CLUBE: the FATURA DE
            ' VEICULAÇÃO title, the number and copy boxes centred at x 185, and the emission
            ' date.
            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then

                'Fatura
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 14, 200, 0, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                ' Right-aligned at x 200, the right edge of the 200-wide content area. The title
                ' therefore ends flush with the boxes below, whatever its length.
                objEstrutura.Textos.Last().sbAdicionaValor("FATURA DE VEICULAÇÃO")

                'Número
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 185, 8, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                ' "NÚMERO" and #NumFatura are centred on x 185, 5 units apart at y 8 and 13, so
                ' the number sits under its label. The copy labels follow the same pattern at y 24
                ' and 29.
                objEstrutura.Textos.Last().sbAdicionaValor("NÚMERO")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 185, 13, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("#NumFatura")

                'Via
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 185, 24, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("1ª VIA")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 185, 29, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("DESTINATÁRIO")

                'Emissão
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 120, 28, FontStyle.Regular, )
                objEstrutura.Textos.Last().sbAdicionaValor("DATA EMISSÃO:")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 143, 28, FontStyle.Regular, )
                ' The label is at x 120 and the date at x 143, on the y 28 line shared with the
                ' Fones line that starts at x 0. fnFormatarData has no fallback here, so an
                ' exception from it goes to the Catch and aborts the whole build.
                objEstrutura.Textos.Last().sbAdicionaValor(Globais.fnFormatarData(p_objNotaDP.Cabecalho.DataEmissao))

            Else

                ' The RADIO_BRIVIDOR_CLUBE header has a longer title at 12 pt instead of 14,
                ' the number left-aligned at 155 and 175, and three copy destinations listed
                ' at 21, 26 and 31.
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 12, 200, 0, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("NOTA FISCAL FATURA DE SERVIÇOS DE COMUNICAÇÃO")

                'Número
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 155, 8, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("NÚMERO")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 175, 8, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("#NumFatura")

                'Emissão
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 111, 36.5, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("DATA EMISSÃO:")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 134, 36.5, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                ' Emission date at y 36.5 with label at x 111 and value at x 134. This is the same
                ' line that fnMontaPrimeiraPagina uses for NAT. OPERAÇÃO and CFOP inside the
                ' 150-wide period band from y 35 to 41 that only this type gets.
                objEstrutura.Textos.Last().sbAdicionaValor(Globais.fnFormatarData(p_objNotaDP.Cabecalho.DataEmissao))

                'Vias
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 155, 21, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("1ª VIA - DESTINATÁRIO")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 155, 26, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("2ª VIA - FISCO DESTINO")
                objEstrutura.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 155, 31, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objEstrutura.Textos.Last().sbAdicionaValor("3ª VIA - FISCO")

            End If


            Return objEstrutura

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Define o preenchimento do relatório 
    ''' </summary>
    ''' <returns>objeto dados</returns>
    ''' <remarks></remarks>
    Private Function fnMontaDados(p_objNotaDP As basNotaDP) As List(Of Impressao.basDadoPagina)

        Try

            ' One basDadoPagina per printed page. The last element is always the page being
            ' filled, which is why rows and the total are added through ObjDados.Last.
            Dim ObjDados As New List(Of Impressao.basDadoPagina)

            ' Counts the pages created so far. After the loop it decides whether the total row
            ' uses the first-page position or the continuation-page position.
            Dim lngNumeroPagina = 1

            ' Rows already used on the current page. It is reset to 0 whenever a new page opens.
            Dim intContLinhas As Integer = 0

            ' The first page is added before the loop. A note with no items still produces exactly
            ' one complete page, and that page receives the total after the loop.
            ObjDados.Add(fnMontaPrimeiraPagina(p_objNotaDP, lngNumeroPagina))

            'preenchimento das linhas
            For i = 0 To p_objNotaDP.Dados.Count - 1

                ' The description is split with the 44-character limit into the lines it will
                ' occupy. The check below compares this line count with the remaining budget, so
                ' the lines of one item are never divided between two pages.
                Dim lstLinhasDescricao = Globais.fnQuebraTexto(p_objNotaDP.Dados(i).DescricaoProduto, CONST_IntLimiteDescricao).ToList

                'Se a quantidade de linhas ultrapassar o total de linhas da pagina
                'Cria outra página do relatorio    
                If (intContLinhas + lstLinhasDescricao.Count) > intQtMaximaLinhas Then

                    'numero da nova página
                    lngNumeroPagina = lngNumeroPagina + 1

                    'Adiciona nova página
                    ObjDados.Add(fnMontaDemaisPaginas(p_objNotaDP, lngNumeroPagina))

                    ' The new page starts empty, so counting restarts from 0 for the item that
                    ' caused the break.
                    intContLinhas = 0

                    ' Continuation pages use a 62-row budget, against 10 on the first page; their
                    ' item body is 230 tall instead of 40. Example with items of 4, 4 and 4 lines:
                    ' the first two bring the count to 8. For the third, 8 + 4 = 12 > 10, so page
                    ' 2 opens, the count restarts at 0 and ends at 4 of 62. An item with more
                    ' lines than the budget still triggers a new page and is written whole onto
                    ' it.
                    intQtMaximaLinhas = 62

                End If

                For c = 0 To lstLinhasDescricao.Count - 1

                    'a descrição é uma lista de linhas, então é preenchido somente uma string por linha
                    ObjDados.Last.sbAdicionaValorAColuna("DESCRICAOPRODUTO", lstLinhasDescricao(c))

                    If c = 0 Then

                        'o código é preenchido somente na primeira linha
                        ObjDados.Last.sbAdicionaValorAColuna("CODIGOPRODUTO", p_objNotaDP.Dados(i).CodigoProduto)

                    End If

                    'Preenche os totais na última linha
                    If c = lstLinhasDescricao.Count - 1 Then

                        ' Column names must be spelled exactly as declared with sbAdicionaColuna
                        ' in fnMontaPrimeiraPagina and fnMontaDemaisPaginas, because the value is
                        ' attached by name to the current page.
                        ObjDados.Last.sbAdicionaValorAColuna("STPRODUTO", p_objNotaDP.Dados(i).STProduto)
                        ObjDados.Last.sbAdicionaValorAColuna("UNIDADEPRODUTO", p_objNotaDP.Dados(i).UnidadeProduto)
                        ' Quantity and prices arrive as text and are converted with fnToDbl before
                        ' formatting. The quantity call passes an extra argument of 3 that the two
                        ' price calls do not.
                        ObjDados.Last.sbAdicionaValorAColuna("QUANTIDADEPRODUTO", Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Dados(i).QuantidadeProduto), 3, False, False))
                        ObjDados.Last.sbAdicionaValorAColuna("VALORUNITAROPRODUTO", Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Dados(i).ValorUnitaroProduto), False, False))
                        ObjDados.Last.sbAdicionaValorAColuna("VALORTOTALPRODUTO", Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Dados(i).ValorTotalProduto), False, False))

                    End If

                    ' Counts every description line, including lines that also carry the code or
                    ' the values. This is the unit that the page budget is measured in.
                    intContLinhas = intContLinhas + 1


                Next

            Next

            'Inclui os totais na última página
            If lngNumeroPagina = 1 Then
                ' The total goes only onto the last page. With a single page, the total row sits
                ' at y 212.5, straight under the first page's item body (172.5 + 40). Otherwise it
                ' sits at y 274, under the continuation body (44 + 230). The returned page
                ' replaces the last element.
                ObjDados(ObjDados.Count - 1) = fnIncluiTotalPrimeiraPagina(ObjDados.Last, p_objNotaDP)
            Else
                ObjDados(ObjDados.Count - 1) = fnIncluiTotalDemaisPaginas(ObjDados.Last, p_objNotaDP)
            End If

            Return ObjDados

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds the first page: boxes, fixed labels, header values of the note, and the declaration
    ''' of the item columns. Rectangle calls take the colour, a second number, then height, width, x
    ''' and y, and an optional fill. For example (8, 150, 0, 39) is a box 8 tall and 150 wide at x
    ''' 0, y 39. Most rows are divided so that their widths add up to the 200-wide content area.
    ''' </summary>
    Private Function fnMontaPrimeiraPagina(p_objNotaDP As basNotaDP, p_intNumPagina As Integer) As basDadoPagina

        Try

            Dim objDadoPagina As New basDadoPagina

            'Primeiro
            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then
                'Fatura de Veiculacao
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 150, 0, 39)
                ' Together with the 150-wide box before it, this closes the y 39 row at 150 + 50 =
                ' 200. The rows at y 47 (110 + 60 + 30) and y 55 (80 + 40 + 10 + 30 + 40) also sum
                ' to 200, forming the ANUNCIANTE block from y 39 to 63.
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 50, 150, 39)

                'Titulo Anunciante
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 110, 0, 47)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 60, 110, 47)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 30, 170, 47)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 80, 0, 55)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 80, 55)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 10, 120, 55)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 30, 130, 55)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 40, 160, 55)

                'Titulo Corresponsável
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 150, 0, 67)
                ' CO-RESPONSÁVEL repeats the same three rows and widths 28 units lower, at y 67,
                ' 75 and 83. The block ends at y 91, where the FATURA heading is drawn.
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 50, 150, 67)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 110, 0, 75)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 60, 110, 75)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 30, 170, 75)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 80, 0, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 80, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 10, 120, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 30, 130, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 40, 160, 83)
            Else

                'Fatura de Veiculacao
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 146, 4, 41)
                ' For RADIO_BRIVIDOR_CLUBE, every left-hand box starts at x 4 and is 4 narrower
                ' (146, 106, 76), so the right edges are the same as in the other layout. The
                ' ANUNCIANTE rows also move down 2 to y 41, 49 and 57, starting where the 6-tall
                ' period band at y 35 ends.
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 50, 150, 41)

                'Titulo Anunciante
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 106, 4, 49)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 60, 110, 49)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 30, 170, 49)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 76, 4, 57)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 80, 57)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 10, 120, 57)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 30, 130, 57)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 40, 160, 57)

                'Titulo Corresponsável
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 146, 4, 67)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 50, 150, 67)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 106, 4, 75)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 60, 110, 75)

                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 30, 170, 75)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 76, 4, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 80, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 10, 120, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 30, 130, 83)
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0.5, 8, 40, 160, 83)

                'Natureza
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 24, 4, 0, 41)
                ' Each box is 24 tall and 4 wide and spans the three 8-tall rows of its block,
                ' from 41 to 65 and from 67 to 91. It holds the ANUNCIANTE or CO-RESPONSÁVEL label
                ' drawn with the 270 argument.
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 24, 4, 0, 67)

                'Periodo veiculado
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 6, 150, 0, 35)

                'Ref + Cobranca
                objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 35, 25, 175, 222)

            End If

            'Primeiro
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 200, 0, 95)
            'IDENTIFICAÇÃO
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 10, 200, 0, 103)

            'DESTINATÁRIO
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 80, 0, 113)
            ' DESTINATÁRIO area from y 113. Two 80-wide, 4-tall title boxes hold FATURA and
            ' DUPLICATA, centred at x 40 and 120. The 8-tall box at x 160 spans both 4-tall rows
            ' and holds VENCIMENTO, centred at x 180, y 115.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 80, 80, 113)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 160, 113)


            ' Four 40-wide sub-header boxes sit under the titles: VALOR and NÚMERO under FATURA,
            ' and VALOR and Nº DE ORDEM under DUPLICATA. Their labels are centred at x 20, 60, 100
            ' and 140, the middles of the boxes.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 40, 0, 117)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 40, 40, 117)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 40, 80, 117)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 4, 40, 120, 117)

            'Títulos
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 0, 121, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))
            ' Value row at y 121 with five 40-wide boxes. The first, third and fifth are filled
            ' opaque light grey, parsed from the ARGB string #ffd8d8d8. The header values are
            ' written 11 pt bold at the box centres x 20, 60, 100, 140 and 180.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 40, 121)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 80, 121, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 120, 121)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 8, 40, 160, 121, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))

            'Dados
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 14, 30, 0, 129)
            ' VALOR POR EXTENSO row, 14 tall from y 129 to 143. It has a 30-wide label box and a
            ' grey 170-wide box from x 30 for the amount in words, which is written from x 31.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 14, 170, 30, 129, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))

            'Segundo
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 20, 200, 0, 143)

            'Publicações Realizadas Segundo
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 20, 0, 167.5)
            ' Item grid header at y 167.5 with seven columns of widths 20, 80, 10, 15, 20, 27.5
            ' and 27.5. Their edges 20, 100, 110, 125, 145, 172.5 and 200 are the anchors that the
            ' item column declarations use. Continuation pages repeat the same widths.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 80, 20, 167.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 10, 100, 167.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 15, 110, 167.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 20, 125, 167.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 145, 167.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 172.5, 167.5)

            ' Item body, 40 tall, from y 172.5 to 212.5. fnMontaDados allows 10 description rows
            ' here, and fnIncluiTotalPrimeiraPagina places the total row at 212.5 when this is the
            ' only page.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 20, 0, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 80, 20, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 10, 100, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 15, 110, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 20, 125, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 27.5, 145, 172.5)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 40, 27.5, 172.5, 172.5)

            'terceiro
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 35, 110, 0, 222)

            'Quarto
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 35, 90, 110, 222)
            ' Receipt strip below the dashed line at y 259. A 160-wide box at y 265 holds the
            ' acknowledgement sentence, and a 20-tall box at x 160 holds the invoice number. At y
            ' 270 come the 40-wide receipt-date box and the 120-wide signature box; both rows end
            ' at y 285.
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 160, 0, 265)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 20, 40, 160, 265)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 15, 40, 0, 270)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 15, 120, 40, 270)

            'Primeiro
            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then

                ' Section titles are bold and top-aligned at x 0, y 35 and 63. Each field label
                ' sits one unit inside the left edge of its box (x 1, 111, 151, 171, 81, 121, 131,
                ' 161) at the box's top y. The matching values are written 5.5 lower.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 35, "ANUNCIANTE", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Superior)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 39, "NOME/RAZÃO SOCIAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 151, 39, "C.N.P.J / CPF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 47, "ENDEREÇO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 47, "BAIRRO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 171, 47, "CEP", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 55, "MUNICIPIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 81, 55, "FONE / FAX", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 121, 55, "UF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 131, 55, "INSC. MUN.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 161, 55, "INSC. ESTAD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 63, "CO-RESPONSÁVEL", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Superior)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 67, "NOME/RAZÃO SOCIAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 151, 67, "C.N.P.J / CPF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 75, "ENDEREÇO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 75, "BAIRRO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 171, 75, "CEP", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 83, "MUNICIPIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 81, 83, "FONE / FAX", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 121, 83, "UF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 131, 83, "INSC. MUN.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 161, 83, "INSC. ESTAD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            Else

                ' ANUNCIANTE and CO-RESPONSÁVEL are passed the extra 270 argument. They are placed
                ' in the 4-wide column at x 1, at y 64 and 90, inside the ranges 41–65 and 67–91.
                ' Every field label moves to x 5, one unit inside the boxes that now start at x 4.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 1, 64, "ANUNCIANTE", FontStyle.Bold, 270, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 41, "NOME/RAZÃO SOCIAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 151, 41, "C.N.P.J / CPF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 49, "ENDEREÇO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 49, "BAIRRO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 171, 49, "CEP", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 57, "MUNICIPIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 81, 57, "FONE / FAX", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 121, 57, "UF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 131, 57, "INSC. MUN.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 161, 57, "INSC. ESTAD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 6, 1, 90, "CO-RESPONSÁVEL", FontStyle.Bold, 270, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 67, "NOME/RAZÃO SOCIAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 151, 67, "C.N.P.J / CPF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 75, "ENDEREÇO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 75, "BAIRRO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 171, 75, "CEP", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 5, 83, "MUNICIPIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 81, 83, "FONE / FAX", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 121, 83, "UF", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 131, 83, "INSC. MUN.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 161, 83, "INSC. ESTAD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

                ' NAT. OPERAÇÃO and CFOP labels sit on the y 36.5 line inside the period band.
                ' Their values are written further down in this method, at x 27 and 95 on the same
                ' line.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 1, 36.5, "NAT. OPERAÇÃO:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 85, 36.5, "CFOP:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

                ' The date-limit label is at x 151, to the right of the 150-wide period band. Its
                ' value is written at x 183 on the same y 36, with a fallback if formatting fails.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 151, 36, "Data limite p/ emissão", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                ' Form control number placed inside the 25-wide box at x 175 that runs from y 222
                ' to 257. The label is at x 176 and #NumFatura at 16 pt at x 190, both at y 240
                ' with the 270 argument and sngMargemSuperior 30.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 176, 240, "Nº DE CONTROLE DO FORMULÁRIO", FontStyle.Bold, 270, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, sngMargemSuperior:=30)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 16, 190, 240, "#NumFatura", FontStyle.Bold, 270, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, sngMargemSuperior:=30)

                ' A fixed 5-pt text printed only for this type, at x 199.7 and y 143.5, with the
                ' 270 argument and sngMargemSuperior 200. It runs along the right edge of the
                ' 200-wide content area.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 5, 199.7, 143.5, "Gráfica Modelo Ltda. Rua Exemplo, nº 100 - Distrito Industrial - CNPJ 00.000.000/0001-00 - Insc. Est. 0000000-00 - Insc. Mun. 000-00 - Cidade Exemplo(PE) - Nº Cred. Gráfica 000 de 01/01/98 1.000x3 NFF SERV. COMUN. Mod. 21 Série U Num. de 000.001 a 001.000 da AIDF(PE) 0000000000 de 01/01/2014 Nº do protocolo 0000.000000000000-00. Válida para emissão até 01/01/2017.", FontStyle.Regular, 270, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, sngMargemSuperior:=200)
            End If

            ' From here the labels are shared by every type: the FATURA heading at y 91, the
            ' discount row inside the box at y 95, and the billing-address rows at y 104 and 108
            ' inside the 10-tall box at y 103.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 91, "FATURA", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Superior)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 97, "DESCONTO DE:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 72, 97, "ATÉ:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 100, 97, "CONDIÇÕES ESPECIAIS:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 104, "ENDEREÇO DE COBRANÇA:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 108, "MUNICIPIO:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 90, 108, "BAIRRO:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 150, 108, "ESTADO:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 40, 113, "FATURA", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 120, 113, "DUPLICATA", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 20, 117.5, "VALOR", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 60, 117.5, "NÚMERO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 100, 117.5, "VALOR", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 140, 117.5, "Nº DE ORDEM", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 180, 115, "VENCIMENTO", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' Centred at x 15, the middle of the 30-wide label box at y 129. It is the only box
            ' label here that is passed sngMargemSuperior.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 15, 129, "VALOR POR EXTENSO", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, sngMargemSuperior:=20)

            ' Item grid titles are centred on their columns. For example, DESCRIÇÃO is at 60 = (20
            ' + 100) / 2 and UNIDADE at 117.5 = (110 + 125) / 2. Continuation pages reuse the same
            ' x values at y 39.5.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 163.5, "PUBLICAÇÕES REALIZADAS", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 10, 168, "CÓD. PROD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 60, 168, "DESCRIÇÃO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 105, 168, "S.T", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 117.5, 168, "UNIDADE", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 135, 168, "QUANTIDADE", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 158.75, 168, "VALOR UNITÁRIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 186.75, 168, "VALOR TOTAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' Titles the 110-wide box at y 222, where Observacao is written from x 1.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 218, "DADOS ADICIONAIS", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then
                ' Only the tax heading text depends on the type. The base, rate and tax labels
                ' below are the same for all types: x 111, 4 units apart from y 228 to 248. Their
                ' values go at x 136 on the same lines.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 111, 223, "IMPOSTOS A SEREM RETIDOS IN RFB Nº 1.234", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            Else
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 111, 223, "IMPOSTOS A SEREM RETIDOS", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            End If
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 228, "BASE DE CÁLCULO:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 232, "ALÍQUOTA ............:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 236, "PIS/PASEP ............:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 240, "COFINS..................:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 244, "CSLL ......................:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 111, 248, "IR ...........................:", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' A 10-pt run of dashes at y 259 across the page. It lies between the boxes that end
            ' at y 257 and the receipt strip that starts at y 265.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 259, "------------------------------------------------------------------------------------------------------------------------------------------------------------------------", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then

                ' The acknowledgement sentence and the title in the number box name the same
                ' document as the header title for this type, "FATURA DE VEICULAÇÃO".
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 266, "RECONHECEMOS A EXATIDÃO DESTA FATURA DE VEICULAÇÃO INDICADA AO LADO.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 161, 265, "FATURA DE VEICULAÇÃO", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            Else

                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 266, "RECONHECEMOS A EXATIDÃO DESTA NOTA FISCAL FATURA DE SERVIÇOS DE COMUNICAÇÃO INDICADA AO LADO.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                ' The longer title is set at 6 pt instead of 8, with sngMargemSuperior 38, inside
                ' the 40-wide box from x 160. The number line at y 274 stays the same for both
                ' layouts.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 6, 161, 265, "NOTA FISCAL FATURA DE SERVIÇOS DE COMUNICAÇÃO", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, sngMargemSuperior:=38)

            End If
            ' Invoice number in the receipt box for every type. #NumFatura is written literally
            ' here and resolved through the substitution table.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 161, 274, "Nº    #NumFatura", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 270, "DATA DO RECEBIMENTO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 41, 270, "IDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            If enmTipoNota <> enm_TipoNotaDp.RADIO_BRIVIDOR_CLUBE Then
                ' Anunciante values for the other types, 10 pt at y 44.5, 52.5 and 60.5. That is
                ' 5.5 below each label row (39, 47, 55), at the same x as the labels.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 44.5, p_objNotaDP.Cabecalho.RazaoSocialAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                ' fnFormataCPFouCNPJ is tried first. If it throws, the raw CPFCNPJAnunciante is
                ' printed at the same position, so a document number the formatter rejects does
                ' not abort the page. The co-responsável and the Brividor branch use the same
                ' pattern.
                Try
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 44.5, Globais.fnFormataCPFouCNPJ(p_objNotaDP.Cabecalho.CPFCNPJAnunciante), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Catch ex As Exception
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 44.5, p_objNotaDP.Cabecalho.CPFCNPJAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                End Try
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 52.5, p_objNotaDP.Cabecalho.EnderecoAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 111, 52.5, p_objNotaDP.Cabecalho.BairroAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 171, 52.5, p_objNotaDP.Cabecalho.CEPAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 60.5, p_objNotaDP.Cabecalho.MunicipioAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 81, 60.5, p_objNotaDP.Cabecalho.FoneFaxAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 121, 60.5, p_objNotaDP.Cabecalho.UFAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 131, 60.5, p_objNotaDP.Cabecalho.InscMunAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 161, 60.5, p_objNotaDP.Cabecalho.InscEstAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)

                ' Co-responsável values use the same columns 28 lower, at y 72.5, 80.5 and 88.5,
                ' under the labels at 67, 75 and 83.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 72.5, p_objNotaDP.Cabecalho.RazaoSocialCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Try
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 72.5, Globais.fnFormataCPFouCNPJ(p_objNotaDP.Cabecalho.CPFCNPJCoResponsavel), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Catch ex As Exception
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 72.5, p_objNotaDP.Cabecalho.CPFCNPJCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                End Try
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 80.5, p_objNotaDP.Cabecalho.EnderecoCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 111, 80.5, p_objNotaDP.Cabecalho.BairroCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 171, 80.5, p_objNotaDP.Cabecalho.CEPCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 1, 88.5, p_objNotaDP.Cabecalho.MunicipioCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 81, 88.5, p_objNotaDP.Cabecalho.FoneFaxCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 121, 88.5, p_objNotaDP.Cabecalho.UFCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 131, 88.5, p_objNotaDP.Cabecalho.InscMunCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 161, 88.5, p_objNotaDP.Cabecalho.InscEstCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            Else
                ' Brividor values move to x 5 in the left column. The ANUNCIANTE rows drop to y
                ' 46.5, 54.5 and 62.5, following the 2-unit shift of their boxes. The
                ' co-responsável rows keep 72.5, 80.5 and 88.5 because those boxes did not move.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 46.5, p_objNotaDP.Cabecalho.RazaoSocialAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Try
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 46.5, Globais.fnFormataCPFouCNPJ(p_objNotaDP.Cabecalho.CPFCNPJAnunciante), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Catch ex As Exception
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 46.5, p_objNotaDP.Cabecalho.CPFCNPJAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                End Try

                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 54.5, p_objNotaDP.Cabecalho.EnderecoAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 111, 54.5, p_objNotaDP.Cabecalho.BairroAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 171, 54.5, p_objNotaDP.Cabecalho.CEPAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 62.5, p_objNotaDP.Cabecalho.MunicipioAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 81, 62.5, p_objNotaDP.Cabecalho.FoneFaxAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 121, 62.5, p_objNotaDP.Cabecalho.UFAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 131, 62.5, p_objNotaDP.Cabecalho.InscMunAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 161, 62.5, p_objNotaDP.Cabecalho.InscEstAnunciante, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)

                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 72.5, p_objNotaDP.Cabecalho.RazaoSocialCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Try
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 72.5, Globais.fnFormataCPFouCNPJ(p_objNotaDP.Cabecalho.CPFCNPJCoResponsavel), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                Catch ex As Exception
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 151, 72.5, p_objNotaDP.Cabecalho.CPFCNPJCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                End Try
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 80.5, p_objNotaDP.Cabecalho.EnderecoCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 111, 80.5, p_objNotaDP.Cabecalho.BairroCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 171, 80.5, p_objNotaDP.Cabecalho.CEPCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 5, 88.5, p_objNotaDP.Cabecalho.MunicipioCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 81, 88.5, p_objNotaDP.Cabecalho.FoneFaxCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 121, 88.5, p_objNotaDP.Cabecalho.UFCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 131, 88.5, p_objNotaDP.Cabecalho.InscMunCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 161, 88.5, p_objNotaDP.Cabecalho.InscEstCoResponsavel, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)


                Try
                    ' The limit date falls back to the raw DataLimiteEmissao when fnFormatarData
                    ' throws. The emission and due dates elsewhere are formatted without such a
                    ' fallback.
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 183, 36, Globais.fnFormatarData(p_objNotaDP.Cabecalho.DataLimiteEmissao), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                Catch ex As Exception
                    objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 183, 36, p_objNotaDP.Cabecalho.DataLimiteEmissao, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                End Try
                ' CFOP and NaturezaOperacao are written right after their labels on the y 36.5
                ' line, at x 95 and 27.
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 95, 36.5, p_objNotaDP.Cabecalho.CFOP, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 8, 27, 36.5, p_objNotaDP.Cabecalho.NaturezaOperacao, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            End If

            ' Discount and billing values are common to every type and written at 9 pt just after
            ' their labels. For example, "DESCONTO DE:" is at x 1 and its amount at x 22, both on
            ' the row inside the box at y 95.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 22, 96.5, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.Desconto), True, False), FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' The until-date is formatted only when DescontoAte has non-blank text, so an empty
            ' field leaves the slot at x 79 empty. Trim is called on it directly, so it must not
            ' be Nothing.
            If p_objNotaDP.Cabecalho.DescontoAte.Trim() <> "" Then
                objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 79, 96.5, Globais.fnFormatarData(p_objNotaDP.Cabecalho.DescontoAte), FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            End If
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 131, 96.5, p_objNotaDP.Cabecalho.CondicoesEspeciais, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 35, 103.5, p_objNotaDP.Cabecalho.EnderecoCobranca, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 102, 107.5, p_objNotaDP.Cabecalho.BairroCobranca, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 16, 107.5, p_objNotaDP.Cabecalho.MunicipioCobranca, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 162, 107.5, p_objNotaDP.Cabecalho.EstadoCobranca, FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' FATURA and DUPLICATA values sit in the y 121 boxes. Amounts are text converted by
            ' fnToDbl and formatted by fnFormataValorMonetario. The two numbers are printed as
            ' given, and DataVencimento goes through fnFormatarData with no fallback.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 11, 20, 123, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.ValorFatura), True, False), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 11, 60, 123, p_objNotaDP.Cabecalho.NumeroFatura, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 11, 100, 123, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.ValorDuplicata), True, False), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 11, 140, 123, p_objNotaDP.Cabecalho.NumeroOrdem, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 11, 180, 123, Globais.fnFormatarData(p_objNotaDP.Cabecalho.DataVencimento), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' The amount in words and TextoFatura are the long free texts of the page. Each is
            ' passed an sngAlturaMaxima (165 and 198) that the single-line values do not receive.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 31, 134, p_objNotaDP.Cabecalho.ValorPorExtenso, FontStyle.Bold, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, sngAlturaMaxima:=165)

            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 1, 143, p_objNotaDP.Cabecalho.TextoFatura, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, sngAlturaMaxima:=198)

            ' Tax values sit at x 136 on the lines of their labels. The rate is formatted with
            ' False as the second argument, where the amounts use True, and gets "%" appended.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 228, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.BaseCalculo), True, False), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 232, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.Aliquota), False, False) & "%", FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 236, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.PisPasep), True, False), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 240, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.Cofins), True, False), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 244, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.CSLL), True, False), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 136, 248, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.IR), True, False), FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)

            ' Observacao starts at x 1, y 222 in the DADOS ADICIONAIS box, with sngAlturaMaxima
            ' 109.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 1, 222, p_objNotaDP.Cabecalho.Observacao, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, sngAlturaMaxima:=109)

            '**************** DADOS ***************

            objDadoPagina.sbAdicionaColuna("CODIGOPRODUTO", Color.Black, "COURIER NEW", 8, 10, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            ' Each declared name is a target for sbAdicionaValorAColuna in fnMontaDados, starting
            ' at y 173 just below the grid header. Courier New is monospaced, so wrapped lines of
            ' at most 44 characters all have the same width. That text starts at x 21, one unit
            ' inside the 80-wide column from x 20.
            objDadoPagina.sbAdicionaColuna("DESCRICAOPRODUTO", Color.Black, "COURIER NEW", 8, 21, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaColuna("STPRODUTO", Color.Black, "COURIER NEW", 8, 105, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            objDadoPagina.sbAdicionaColuna("UNIDADEPRODUTO", Color.Black, "COURIER NEW", 8, 117.5, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            ' Numbers are right-aligned on their column's right edge (145, 172.5, 200), so the
            ' figures share a right edge. Code, ST and unit are centred on their columns at 10,
            ' 105 and 117.5.
            objDadoPagina.sbAdicionaColuna("QUANTIDADEPRODUTO", Color.Black, "COURIER NEW", 8, 145, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("VALORUNITAROPRODUTO", Color.Black, "COURIER NEW", 8, 172.5, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("VALORTOTALPRODUTO", Color.Black, "COURIER NEW", 8, 200, 173, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

            Return objDadoPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds a continuation page with only the item grid. The header row is at y 39 and the body
    ''' is 230 tall, from y 44 to 274, with the same seven widths and anchors as the first page.
    ''' fnMontaDados gives these pages a 62-row budget, and fnIncluiTotalDemaisPaginas adds the
    ''' total row at y 274 on the last one. No addressee, billing or tax boxes are drawn here.
    ''' </summary>
    Private Function fnMontaDemaisPaginas(p_objNotaDP As basNotaDP, p_intNumPagina As Integer) As basDadoPagina

        Try

            Dim objDadoPagina As New basDadoPagina

            'Publicações Realizadas Segundo
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 20, 0, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 80, 20, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 10, 100, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 15, 110, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 20, 125, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 145, 39)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 172.5, 39)

            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 20, 0, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 80, 20, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 10, 100, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 15, 110, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 20, 125, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 27.5, 145, 44)
            objDadoPagina.sbAdicionaRetangulo(Color.Black, 0, 230, 27.5, 172.5, 44)

            ' Title at y 35 and column labels at y 39.5, at the same x values as on the first
            ' page, half a unit below the top of the header row.
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 0, 35, "PUBLICAÇÕES REALIZADAS", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 10, 39.5, "CÓD. PROD.", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 60, 39.5, "DESCRIÇÃO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 105, 39.5, "S.T", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 117.5, 39.5, "UNIDADE", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 135, 39.5, "QUANTIDADE", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 158.75, 39.5, "VALOR UNITÁRIO", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 7, 186.75, 39.5, "VALOR TOTAL", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            ' Same column names as on the first page, starting at y 44.5 inside the body that
            ' begins at y 44. The names must stay identical for fnMontaDados to fill them.
            objDadoPagina.sbAdicionaColuna("CODIGOPRODUTO", Color.Black, "COURIER NEW", 8, 10, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            objDadoPagina.sbAdicionaColuna("DESCRICAOPRODUTO", Color.Black, "COURIER NEW", 8, 21, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
            objDadoPagina.sbAdicionaColuna("STPRODUTO", Color.Black, "COURIER NEW", 8, 105, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            objDadoPagina.sbAdicionaColuna("UNIDADEPRODUTO", Color.Black, "COURIER NEW", 8, 117.5, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
            objDadoPagina.sbAdicionaColuna("QUANTIDADEPRODUTO", Color.Black, "COURIER NEW", 8, 145, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("VALORUNITAROPRODUTO", Color.Black, "COURIER NEW", 8, 172.5, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("VALORTOTALPRODUTO", Color.Black, "COURIER NEW", 8, 200, 44.5, FontStyle.Regular, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

            Return objDadoPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Adds the total row to a first page that is also the last page. A 172.5-wide box covers the
    ''' columns up to unit price, and a grey 27.5-wide box sits under VALOR TOTAL; both are 5 tall
    ''' from y 212.5. The page is changed in place and returned, so fnMontaDados stores the same
    ''' object back.
    ''' </summary>
    Private Function fnIncluiTotalPrimeiraPagina(p_objPagina As basDadoPagina, p_objNotaDP As basNotaDP) As basDadoPagina

        Try

            p_objPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 172.5, 0, 212.5)
            p_objPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 172.5, 212.5, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))

            ' The label starts at x 142.5 inside the plain box. ValorTotal is right-aligned at x
            ' 200, the same edge as the VALORTOTALPRODUTO column above it.
            p_objPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 142.5, 213, "VALOR TOTAL:", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            p_objPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 200, 212.75, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.ValorTotal), True, False), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            Return p_objPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Same total row for a continuation page, placed at y 274 where the 230-tall body that starts
    ''' at y 44 ends. The label and value keep the x positions of the first-page version, moved to y
    ''' 274.5.
    ''' </summary>
    Private Function fnIncluiTotalDemaisPaginas(p_objPagina As basDadoPagina, p_objNotaDP As basNotaDP) As basDadoPagina

        Try

            p_objPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 172.5, 0, 274)
            p_objPagina.sbAdicionaRetangulo(Color.Black, 0, 5, 27.5, 172.5, 274, CType(New System.Drawing.ColorConverter().ConvertFromString("#ffd8d8d8"), System.Drawing.Color))

            p_objPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 10, 142.5, 274.5, "VALOR TOTAL:", FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)
            p_objPagina.sbAdicionaTexto(Color.Black, "MICROSOFT SANS SERIF", 9, 200, 274.5, Globais.fnFormataValorMonetario(Globais.fnToDbl(p_objNotaDP.Cabecalho.ValorTotal), True, False), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita, enm_AlinVertical:=basAlinhamento.enmAlinVertical.Centro)

            Return p_objPagina

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

End Class
