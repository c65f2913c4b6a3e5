' Builds the header block of a DANFE page from an authorised NF-e document (nfeProc). The
' constructor sets the block's height and its list of named fields. fnPreencherCampos copies and
' formats values from the XML into those fields and sets the homologation flag. sbAtualizaValores
' then rebuilds the inherited output object at the inherited PosicaoY, adding boxes, fixed labels,
' data columns, an optional logo, a watermark image for homologation and a CODE128C barcode of the
' access key. The calls must run in that order, and the logo set through sbDefineLogotipo or
' sbDefineImagem is only read when the layout is rebuilt.
Imports sa_glo_FuncoesGlobais
Imports Impressao

Friend Class clsBlocoCabecalho : Inherits absBlocoDanfe
    ''' <summary>
    ''' A logo left as Nothing means no logo is drawn. The homologation flag is written by
    ''' fnPreencherCampos and read only by sbAtualizaValores, so the watermark follows the last
    ''' document filled in.
    ''' </summary>
    Private imgImagemLogo As Image, blnHomologacao As Boolean

    Public Sub New()
        Try
            imgImagemLogo = Nothing
            blnHomologacao = False
            ' The field dictionary has to exist before fnPreencherCampos writes into it, so it is
            ' built here rather than on first use.
            sbMontaBloco()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaBloco()
        Try

            'NOME
            strNome = "BlocoCabecalho"
            'ALTURA
            dblAlturaBase = 44
            ' Both heights are 44 because the boxes start at offsets 0, 32 and 38 with 32 + 6 + 6
            ' of stacked rows, so the last row ends at PosicaoY + 44.
            dblAlturaAtual = 44

            ' These keys are the names that fnPreencherCampos writes and sbAtualizaValores reads
            ' through objCampos.Valor. A key renamed here must be renamed at every use, with the
            ' same spelling and case.
            Dim colCampos As New List(Of String)
            'COLUNAS
            colCampos.Add("strNomeEmissor")
            colCampos.Add("strEndereco1Emissor")
            colCampos.Add("strEndereco2Emissor")
            colCampos.Add("strEndereco3Emissor")
            colCampos.Add("strEntradaSaida")
            colCampos.Add("strNumeroNF")
            colCampos.Add("strSerieNF")
            colCampos.Add("strPagina")
            colCampos.Add("strChaveDeAcesso")
            colCampos.Add("strNaturezaDaOperacao")
            colCampos.Add("strProtocolo")
            colCampos.Add("strInscricaoEstEmissor")
            colCampos.Add("strInscricaoEstSubEmissor")
            colCampos.Add("strCNPJEmissor")
            objCampos = New clsDicionario(colCampos)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads objCampos at call time, so it must run after fnPreencherCampos, or the printed values
    ''' are whatever the fields held before.
    ''' </summary>
    Public Overrides Sub sbAtualizaValores()

        Try

            ' A fresh output object on each call means that repeated calls replace the shapes
            ' instead of piling them up. Every position below adds PosicaoY, so the whole header
            ' moves when PosicaoY changes before this call.
            objSaidaBloco = New basDadoPagina

            'Retangulo Principal
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 32, 79, 0, PosicaoY + 0)

            'Retangulo Logomarca *Tamanho Variável
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 32, 33, 79, PosicaoY + 0)

            'Retangulo DANFE
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 32, 88, 112, PosicaoY + 0)

            '(N) E (SÉRIE)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 112, 0, PosicaoY + 32)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 88, 112, PosicaoY + 32)

            'NATUREZA DA OPERAÇÃO
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 57, 0, PosicaoY + 38)
            'INSCRIÇÃO ESTADUAL
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 57, 57, PosicaoY + 38)
            'CNPJ
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 86, 114, PosicaoY + 38)
            'PROTOCOLO
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 8, 96, PosicaoY + 12.5)

            'CONTROLE FISCO
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 6, 86, 113, PosicaoY + 12)

            'TEXTO DANFE
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 10, 95.5, PosicaoY + 3, "DANFE", FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 95.5, PosicaoY + 6, "Documento Auxiliar da", , , , , basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 95.5, PosicaoY + 9.5, "Nota Fiscal Eletrônica", , , , , basAlinhamento.enmAlinHorizontal.Centro)

            'ENTRADA / SAÍDA
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 80, PosicaoY + 14, "0 - Entrada", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            ' The legend explains the tpNF digit that the ENTRADASAIDA column prints at PosicaoY +
            ' 15.5, between these two lines at 14 and 17.
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 80, PosicaoY + 17, "1 - Saída", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'NÚMERO SÉRIE
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 80, PosicaoY + 22, "Nº", FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 80, PosicaoY + 25.5, "SERIE:", FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'DESCRIÇÃO FISCO
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 113, PosicaoY + 1.75, "CONTROLE DO FISCO", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)


            'CHAVES DE ACESSO
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 114, PosicaoY + 13.5, "CHAVE DE ACESSO", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 10, 113, PosicaoY + 21.5, "Consulta de autenticidade no portal nacional da NF-e", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 10, 113, PosicaoY + 25.5, "www.nfe.fazenda.gov.br/portal", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 10, 113, PosicaoY + 30, "Ou no site da Sefaz Autorizadora", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'NATUREZA DA OPERAÇÃO
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 33.75, "NATUREZA DA OPERAÇÃO", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 113, PosicaoY + 33.75, "PROTOCOLO DE AUTORIZAÇÃO DE USO", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'INSCRIÇÃO ESTADUAL
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1, PosicaoY + 39.75, "INSCRIÇÃO ESTADUAL", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 58, PosicaoY + 39.75, "INSCRIÇÃO ESTADUAL DO SUBSTITUTO TRIBUTÁRIO", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 115, PosicaoY + 39.75, "CNPJ", , , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'NOME DO SISTEMA
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 202, 260, "EXEMPLO - Software Modelo          FONE (00) 0000-0000", , 270, , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'BD
            objSaidaBloco.sbAdicionaColuna("ENTRADASAIDA", Color.Black, "TIMES NEW ROMAN", 8, 99, PosicaoY + 15.5, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            ' Each column is declared here with its font and position, and later gets its text
            ' from sbAdicionaValorAColuna through the same name string. The two names must match
            ' exactly, for example "NUMERONF" in both places.
            objSaidaBloco.sbAdicionaColuna("NUMERONF", Color.Black, "TIMES NEW ROMAN", 10, 85, PosicaoY + 22, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaColuna("SERIENF", Color.Black, "TIMES NEW ROMAN", 8, 91, PosicaoY + 25.5, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaColuna("PAGINA", Color.Black, "TIMES NEW ROMAN", 8, 95.5, PosicaoY + 29.5, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaColuna("CHAVEDEACESSO", Color.Black, "TIMES NEW ROMAN", 8, 156, PosicaoY + 16, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaColuna("NATUREZADAOPERACAO", Color.Black, "TIMES NEW ROMAN", 8, 1, PosicaoY + 36.5, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaColuna("PROTOCOLO", Color.Black, "TIMES NEW ROMAN", 8, 156, PosicaoY + 36.5, , , , , basAlinhamento.enmAlinHorizontal.Centro)
            objSaidaBloco.sbAdicionaColuna("INSCRICAOESTEMISSOR", Color.Black, "TIMES NEW ROMAN", 8, 1, PosicaoY + 42.25, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaColuna("INSCRICAOESTSUBEMISSOR", Color.Black, "TIMES NEW ROMAN", 8, 58, PosicaoY + 42.25, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaColuna("CNPJEMISSOR", Color.Black, "TIMES NEW ROMAN", 8, 115, PosicaoY + 42.25, , , , , basAlinhamento.enmAlinHorizontal.Esquerda)

            'LOGOMARCA
            If imgImagemLogo IsNot Nothing Then
                ' Drawn only when a logo was supplied, placed near the top-left of the logo box at
                ' PosicaoY + 2.
                objSaidaBloco.sbAdicionaImagem(imgImagemLogo, 19, 22, 2, PosicaoY + 2)
            End If

            'SEM VALOR FISCAL
            If blnHomologacao = True Then
                ' The watermark's position arguments do not add PosicaoY, unlike the other items
                ' in this block.
                objSaidaBloco.sbAdicionaImagem(My.Resources.SemValorFiscal, 200, 200, 0, 60, 60, False)
            End If

            'NOME DO EMISSOR
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 10, 52, PosicaoY + 9, objCampos.Valor("strNomeEmissor"), FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Centro, 53)

            'ENDEREÇO EMISSOR 1
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 39.5, PosicaoY + 24, objCampos.Valor("strEndereco1Emissor"), , , , , basAlinhamento.enmAlinHorizontal.Centro, 100)
            'ENDEREÇO EMISSOR 2
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 39.5, PosicaoY + 27, objCampos.Valor("strEndereco2Emissor"), , , , , basAlinhamento.enmAlinHorizontal.Centro, 100)
            'ENDEREÇO EMISSOR 3
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 39.5, PosicaoY + 30, objCampos.Valor("strEndereco3Emissor"), , , , , basAlinhamento.enmAlinHorizontal.Centro, 78)

            'ENTRADASAIDA
            objSaidaBloco.sbAdicionaValorAColuna("ENTRADASAIDA", objCampos.Valor("strEntradaSaida"))
            'NUMERONF
            objSaidaBloco.sbAdicionaValorAColuna("NUMERONF", objCampos.Valor("strNumeroNF"))
            'SERIENF
            objSaidaBloco.sbAdicionaValorAColuna("SERIENF", objCampos.Valor("strSerieNF"))
            'PÁGINA
            objSaidaBloco.sbAdicionaValorAColuna("PAGINA", objCampos.Valor("strPagina"))
            'CHAVEDEACESSO
            objSaidaBloco.sbAdicionaValorAColuna("CHAVEDEACESSO", objCampos.Valor("strChaveDeAcesso"))
            'NATUREZADAOPERACAO
            objSaidaBloco.sbAdicionaValorAColuna("NATUREZADAOPERACAO", objCampos.Valor("strNaturezaDaOperacao"))
            'PROTOCOLO
            objSaidaBloco.sbAdicionaValorAColuna("PROTOCOLO", objCampos.Valor("strProtocolo"))
            'INSCRICAOESTEMISSOR
            objSaidaBloco.sbAdicionaValorAColuna("INSCRICAOESTEMISSOR", objCampos.Valor("strInscricaoEstEmissor"))
            'INSCRICAOESTSUBEMISSOR
            objSaidaBloco.sbAdicionaValorAColuna("INSCRICAOESTSUBEMISSOR", objCampos.Valor("strInscricaoEstSubEmissor"))
            'CNPJEMISSOR
            objSaidaBloco.sbAdicionaValorAColuna("CNPJEMISSOR", objCampos.Valor("strCNPJEmissor"))

            'CODIGO DE BARRA
            objSaidaBloco.sbAdicionaCodigoDeBarra(Impressao.basCodigoDeBarra.enmTipoCodigo.CODE128C, objCampos.Valor("strChaveDeAcesso"), 7, 85, 114, PosicaoY + 4, False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only reads the document. The value returned is the same XDocument reference that was passed
    ''' in. The VB XML axis .Value gives Nothing when an element is absent, so the IsNot Nothing
    ''' checks skip missing tags. The unguarded assignments (tpNF, nNF, serie, chNFe, natOp, nProt)
    ''' store Nothing when their tag is missing.
    ''' </summary>
    Public Overloads Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument

        Try

            Dim xmlSaida = p_xmlEntrada

            Dim strEnderecoEmitente As String = ""

            'verifica ambiente de homologação
            blnHomologacao = False
            ' The flag is reset to False first, so an instance reused for a second document does
            ' not keep the first one's homologation state. A tpAmb of " 2 " trims to "2" and turns
            ' it on.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<tpAmb>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<tpAmb>.Value.Trim = "2" Then
                    blnHomologacao = True
                End If
            End If

            'NOME DO EMISSOR
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value IsNot Nothing Then
                objCampos.Valor("strNomeEmissor") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value
            End If

            'ENDEREÇO DO EMITENTE
            'LOGRADOURO + N°
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value.Trim <> "" Then
                    strEnderecoEmitente = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value
                End If
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value.Trim <> "" Then
                    strEnderecoEmitente &= ", " & p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value.Trim
                End If
            End If
            'ENDEREÇO 1
            objCampos.Valor("strEndereco1Emissor") = strEnderecoEmitente
            ' Each of the three address lines is built in the same variable, so it is cleared
            ' before the next one starts.
            strEnderecoEmitente = ""

            'COMPLEMENTO + BAIRRO
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value.Trim <> "" Then
                    ' The " - " separator is added only together with a non-blank complement.
                    ' "Sala 2" and "Centro" give "Sala 2 - Centro", while a missing complement
                    ' gives just "Centro".
                    strEnderecoEmitente = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value.Trim & " - "
                End If
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value.Trim <> "" Then
                    strEnderecoEmitente &= p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value.Trim
                End If
            End If
            'ENDEREÇO 2
            objCampos.Valor("strEndereco2Emissor") = strEnderecoEmitente
            strEnderecoEmitente = ""

            'MUNICIPIO + UF + CEP

            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value.Trim <> "" Then
                    strEnderecoEmitente = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value
                End If
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value.Trim <> "" Then
                    strEnderecoEmitente &= ", " & p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value.Trim.ToUpper
                End If
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<CEP>.Value IsNot Nothing Then
                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<CEP>.Value.Trim <> "" Then
                    strEnderecoEmitente &= " - CEP: " & Globais.fnFormataCEP(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<CEP>.Value.Trim)
                End If
            End If
            ' Unlike the other parts, the phone has no blank check, so the " - FONE/FAX: " label
            ' is added whenever the fone element exists, even if it is empty.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value IsNot Nothing Then
                strEnderecoEmitente &= " - FONE/FAX: " & Globais.fnFormataTelefone(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value.Trim)
            End If
            'ENDEREÇO 3
            objCampos.Valor("strEndereco3Emissor") = strEnderecoEmitente


            'ENTRADA/SAÍDA
            objCampos.Valor("strEntradaSaida") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<tpNF>.Value
            'NÚMERO
            objCampos.Valor("strNumeroNF") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<nNF>.Value
            'SÉRIE
            objCampos.Valor("strSerieNF") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value
            'CHAVE DE ACESSO
            objCampos.Valor("strChaveDeAcesso") = p_xmlEntrada.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value
            'NATUREZA DA OPERAÇÃO
            objCampos.Valor("strNaturezaDaOperacao") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<natOp>.Value
            'PROTOCOLO
            objCampos.Valor("strProtocolo") = p_xmlEntrada.<nfeProc>.<protNFe>.<infProt>.<nProt>.Value

            'INSCRIÇÃO ESTADUAL
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value IsNot Nothing Then
                ' Formatting depends on the issuer's UF. If UF is absent, .Value is Nothing and
                ' .Trim throws, and that exception, like any thrown by the formatter, falls
                ' through to storing the raw IE.
                Try
                    objCampos.Valor("strInscricaoEstEmissor") = Globais.fnFormataInscricaoEstadual(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value, p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value.Trim.ToUpper)
                Catch ex As Exception
                    objCampos.Valor("strInscricaoEstEmissor") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value
                End Try
            End If

            'INSCRIÇÃO ESTADUAL SUB
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IEST>.Value IsNot Nothing Then
                ' IEST is stored raw, without formatting. When the tag is absent, the field keeps
                ' whatever value it already held.
                objCampos.Valor("strInscricaoEstSubEmissor") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<IEST>.Value
            End If

            'CNPJ
            Try
                ' There is no presence check here, so a missing CNPJ reaches the formatter as
                ' Nothing. Any exception from formatting leaves the raw value, possibly Nothing,
                ' in the field.
                objCampos.Valor("strCNPJEmissor") = Globais.fnFormataCPFouCNPJ(p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value)
            Catch ex As Exception
                objCampos.Valor("strCNPJEmissor") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value
            End Try

            ' The caller receives its own document back, unchanged by this method.
            fnPreencherCampos = xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' A path that does not exist clears the logo instead of raising an error. Image.FromFile keeps
    ''' the file open while the image is alive, so the file stays locked after this call.
    ''' </summary>
    Public Sub sbDefineLogotipo(p_strCaminho As String)
        Try

            If System.IO.File.Exists(p_strCaminho) Then
                imgImagemLogo = Image.FromFile(p_strCaminho)
            Else
                imgImagemLogo = Nothing
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stores the caller's image reference as it is, and passing Nothing removes the logo. Either
    ''' change shows only on the next sbAtualizaValores.
    ''' </summary>
    Public Overrides Sub sbDefineImagem(p_imgImagem As Drawing.Image)
        Try

            imgImagemLogo = p_imgImagem

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
